/*
 * Copies one array into another of equal rank while keeping elements at the same logical indices.
 * One-dimensional arrays are copied as a flat prefix. Multi-dimensional arrays are copied row by
 * row along the last dimension, which is the only dimension whose size may differ between source
 * and destination.
 */
using System;

namespace DataLibrary.Utility.Array
{
    internal class ArrayRedim
    {
        public static global::System.Array CopyArray(global::System.Array sourceArray, global::System.Array destinationArray)
        {
            return CopyArrayInternal(sourceArray, destinationArray);
        }

        internal static global::System.Array CopyArrayInternal(global::System.Array sourceArray,
                                                                        global::System.Array destinationArray)
        {
            if (sourceArray != null)
            {
                int length = sourceArray.Length;
                // Returning here on an empty source also means the row-count division further down
                // never sees a zero row length.
                if (length == 0)
                {
                    return destinationArray;
                }
                if (destinationArray.Rank != sourceArray.Rank)
                {
                    throw new InvalidCastException(StringResource.GetString("Array Rank Mismatch"));
                }
                for (int n = destinationArray.Rank - 2, i = 0; i <= n; i++)
                {
                    if (destinationArray.GetUpperBound(i) != sourceArray.GetUpperBound(i))
                    {
                        throw new ArrayTypeMismatchException(StringResource.GetString("Array Type Mismatch"));
                    }
                }
                if (length > destinationArray.Length)
                {
                    length = destinationArray.Length;
                }
                if (sourceArray.Rank > 1)
                {
                    int rank = sourceArray.Rank;
                    // Elements sit in row-major order, so row j starts at j times the row length.
                    // For a 2x3 source and a 2x5 destination, copyLength is 3, and row 1 copies
                    // source offsets 3..5 to destination offsets 5..7.
                    int sourceRowLength = sourceArray.GetLength(rank - 1);
                    int destinationRowLength = destinationArray.GetLength(rank - 1);
                    // A destination whose rows have zero length has nowhere to put elements, so
                    // nothing is copied.
                    if (destinationRowLength != 0)
                    {
                        int copyLength = Math.Min(sourceRowLength, destinationRowLength);
                        int lastRow = (sourceArray.Length/sourceRowLength) - 1;
                        for (int j = 0; j <= lastRow; j++)
                        {
                            global::System.Array.Copy(sourceArray, j*sourceRowLength, destinationArray, j*destinationRowLength, copyLength);
                        }
                    }
                    return destinationArray;
                }
                global::System.Array.Copy(sourceArray, destinationArray, length);
            }
            return destinationArray;
        }
    }
}
