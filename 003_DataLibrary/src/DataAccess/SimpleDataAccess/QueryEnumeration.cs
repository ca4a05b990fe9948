/*
 * Declares two CLS-compliant enums: a default position of none, first or last, and a
 * rows-or-columns choice.
 */
namespace DataLibrary.DataAccess.SimpleDataAccess
{
    [System.CLSCompliant(true)]
    public enum DefaultPosition
    {
        None,
        First,
        Last
    }
    [System.CLSCompliant(true)]
    public enum RowsCols
    {
        Rows = 1,
        Columns = 2
    }
}
