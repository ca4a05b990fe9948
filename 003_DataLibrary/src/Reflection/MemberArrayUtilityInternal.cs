/*
 * Copies the non-null entries of an untyped ArrayList into a typed array. It makes two passes so
 * the array is sized exactly: the first counts non-null items, and the second casts them and packs
 * them in their original order.
 */
using System;
using System.Collections;


namespace DataLibrary.Reflection
{
    internal class MemberArrayUtilityInternal
    {
        internal static T[] AllocateMemberArray<T>(ArrayList sourceArrayList)
        {
            return AllocateMemberArrayInternal<T>(sourceArrayList);
        }

        internal static T[] AllocateMemberArrayInternal<T>(ArrayList sourceArrayList)
        {
            // A null list gives null rather than an empty array, while a list holding only nulls
            // gives an empty array.
            if (sourceArrayList == null) return null;

            var memberCount = 0;

            foreach (object tmpObject in sourceArrayList)
            {
                if (tmpObject != null)
                    memberCount++;
            }

            var tmpTs = new T[memberCount];
            // targetIndex advances only on non-null items, so for [a, null, b] the result is [a,
            // b] with length 2; an item that is not a T makes the cast throw InvalidCastException.
            var targetIndex = 0;

            for (int tmpLoopInt = 0; (tmpLoopInt < sourceArrayList.Count); tmpLoopInt++)
            {
                if (sourceArrayList[tmpLoopInt] != null)
                    tmpTs[targetIndex++] = (T)sourceArrayList[tmpLoopInt];
            }

            return tmpTs;
        }
    }
}
