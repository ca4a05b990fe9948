/*
 * Declares a predicate delegate that takes any object and returns a bool.
 */
namespace DataLibrary.Synchronization
{
    public delegate bool CheckIfNeededDelegate(object objectPar);
}
