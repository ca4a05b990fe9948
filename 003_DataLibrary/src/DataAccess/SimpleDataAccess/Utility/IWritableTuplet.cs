/*
 * Declares one- and two-item tuple interfaces whose items can be written as well as read, unlike
 * System.Tuple's.
 */
namespace DataLibrary.DataAccess.SimpleDataAccess.Utility
{
    public interface IWritableTuplet<TFirstType>
    {
        TFirstType Item1 { get; set; }
    }
    public interface IWritableTuplet<TFirstType, TSecondType>
    {
        TFirstType Item1 { get; set; }
        TSecondType Item2 { get; set; }
    }
}
