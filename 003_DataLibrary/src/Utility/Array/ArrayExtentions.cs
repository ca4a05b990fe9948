/*
 * Resizes an array of any rank into a new array with the same element type and copies over the
 * region that both arrays share. ResizeArray works out how much of each dimension to copy.
 * CopyArray then recurses through every index combination in that region, sharing one position
 * array across all levels.
 */
using System;

namespace DataLibrary.Utility.Array
{
    public static class ArrayExtentions
    {
        public static global::System.Array ResizeArray(this global::System.Array arr, params int[] newSizes)
        {
            if (newSizes.Length != arr.Rank)
                throw new ArgumentException(
                    "arr must have the same number of dimensions as there are elements in newSizes", "newSizes");

            global::System.Type t = arr.GetType().GetElementType();
            if (t != null)
            {
                global::System.Array retVal = global::System.Array.CreateInstance(t, newSizes);

                // Each dimension copies only the smaller of its old and new length. For example, a
                // 2x3 array resized to 3x2 copies the 2x2 block at [0..1,0..1], and every other
                // element keeps the element type's default.
                var sizesToCopy = new int[newSizes.Length];
                for (int i = 0; i < sizesToCopy.Length; i++)
                    sizesToCopy[i] = Math.Min(newSizes[i], arr.GetLength(i));
                var positions = new int[sizesToCopy.Length];
                CopyArray(arr, retVal, sizesToCopy, positions, 0);
                return retVal;
            }
            return null;
        }

        private static void CopyArray(
            global::System.Array arr, global::System.Array temp, int[] sizesToCopy, int[] currentPositions, int dimmension)
        {
            if (arr.Rank - 1 == dimmension)
            {
                for (int i = 0; i < sizesToCopy[dimmension]; i++)
                {
                    // Deeper levels overwrite their own slot of the shared position array on each
                    // pass, so the full index is complete when the last dimension copies an
                    // element.
                    currentPositions[dimmension] = i;
                    temp.SetValue(arr.GetValue(currentPositions), currentPositions);
                }
            }
            else
            {
                for (int i = 0; i < sizesToCopy[dimmension]; i++)
                {
                    currentPositions[dimmension] = i;
                    CopyArray(arr, temp, sizesToCopy, currentPositions, dimmension + 1);
                }
            }
        }
    }
}
