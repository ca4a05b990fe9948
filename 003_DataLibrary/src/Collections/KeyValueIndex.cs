/*
 * Declares an empty internal class with no members.
 */
namespace DataLibrary.Collections
{
    class KeyValueIndex
    {
    }
}
