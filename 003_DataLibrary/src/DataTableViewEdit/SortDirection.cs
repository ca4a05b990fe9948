/*
 * Declares a two-value sort direction, with Ascending as the default value 0.
 */
namespace DataLibrary.DataTableViewEdit
{
    public enum SortDirection
    {
        Ascending,
        Descending
    }
}
