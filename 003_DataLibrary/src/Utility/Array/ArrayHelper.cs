/*
 * Small generic array helpers: wrapping params values into an array, testing membership, and
 * copying element by element up to the shorter length.
 */
using DataLibrary.DataAccess.Utility;

namespace DataLibrary.Utility.Array
{
    public class ArrayHelper<T>
    {
        public static T[] AllocateArray(params T[] values)
        {
            return values;
        }

        public static bool ArrayContains(T[] sourceArray, T fieldName)
        {
            for (int i = 0; i < sourceArray.Length; i++)
            {
                // Equality here is whatever DbConvertUtility.Compare reports as 0 for type T, not
                // T's own Equals.
                if (DbConvertUtility.Compare(typeof (T), sourceArray[i], fieldName) == 0)
                {
                    return true;
                }
            }
            return false;
        }

        public static T[] CopyArray(T[] sourceArray, T[] destinationArray)
        {
            if ((sourceArray == null) || (destinationArray == null))
            {
                return null;
            }
            // Copying stops at the shorter length, so any extra destination slots keep their old
            // values.
            for (int i = 0; i < System.Math.Min(sourceArray.Length, destinationArray.Length); i++)
            {
                destinationArray[i] = sourceArray[i];
            }
            return destinationArray;
        }
    }
}
