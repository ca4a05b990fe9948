/*
 * Implements the work behind GenericHelper: fixed-width strings, copy-on-resize for one- and
 * two-dimensional arrays, a mean, and finding the last meaningful element of an array or row.
 */
using System;

namespace DataLibrary.Utility
{
	internal class GenericHelperInternal
	{
		/// <summary>
		/// Truncates or pads with spaces to exactly length characters, so "abc" with 5 gives "abc
		/// " and "abcdef" with 3 gives "abc".
		/// </summary>
		internal static string SetLenghtInternal(string stringToProcess, int length)
		{
			if (stringToProcess.Length > length)
			{
				stringToProcess = stringToProcess.Substring(0, length);
			}
			stringToProcess = stringToProcess.PadRight(length, ' ');
			stringToProcess = stringToProcess.PadRight(length);

			return stringToProcess;
		}

		/// <summary>
		/// A null array becomes a new default-filled array, and matching dimensions return the same
		/// instance. Otherwise a new array gets the overlapping top-left block, so shrinking drops
		/// rows and columns and growing leaves defaults.
		/// </summary>
		internal static T[,] Resize2DInternal<T>(T[,] array, int newSize, int newSizeSecond)
		{
			if (newSize < 0)
			{
				throw (new ArgumentOutOfRangeException("newSize", "Argument out of range. Non negative number is required."));
			}
			T[,] oldArray = array;
			if (oldArray == null)
			{
				array = new T[newSize, newSizeSecond];
			}
			else if (oldArray.GetLength(0) != newSize || oldArray.GetLength(1) != newSizeSecond)
			{
				T[,] local0 = new T[newSize, newSizeSecond];
				for (int i = 0; i < Math.Min(oldArray.GetLength(0), local0.GetLength(0)); i++)
				{
					for (int j = 0; j < Math.Min(oldArray.GetLength(1), local0.GetLength(1)); j++)
					{
						local0[i, j] = oldArray[i, j];
					}
				}
				array = local0;
			}
			return array;
		}

		/// <summary>
		/// Follows the same rules as Resize2DInternal in one dimension: the first Math.Min(old,
		/// new) elements are copied.
		/// </summary>
		internal static T[] ResizeInternal<T>(T[] array, int newSize)
		{
			if (newSize < 0)
			{
				throw (new ArgumentOutOfRangeException("newSize", "Argument out of range. Non negative number is required."));
			}
			T[] oldArray = array;
			if (oldArray == null)
			{
				array = new T[newSize];
			}
			else if (oldArray.Length != newSize)
			{
				T[] local0 = new T[newSize];
				for (int i = 0; i < Math.Min(oldArray.Length, local0.Length); i++)
				{
					local0[i] = oldArray[i];
				}
				array = local0;
			}
			return array;
		}

		internal static double MeanInternal(double[] arrayToExamine)
		{
			double total = 0;
			double zero = total;
			foreach (double nextNumber in arrayToExamine)
			{
				total += nextNumber;
			}

			// An empty array sums to zero and so returns 0 here, as does any array whose values
			// cancel out, such as {1, -1}.
			if (Equals(total, zero))
			{
				return 0;
			}
			if (arrayToExamine.Length == 0)
			{
				return Double.MaxValue;
			}
			return total / arrayToExamine.Length;
		}

		/// <summary>
		/// Returns the last element in the row whose text is non-empty, otherwise the row's first
		/// element. nextValue keeps the previous text across null cells, so row {"a", null} counts
		/// index 1 and returns null.
		/// </summary>
		internal static object HighValueInternal(object[,] arrayToExamine, int rowIndex)
		{
			if (arrayToExamine == null)
			{
				return null;
			}
			int lastValid = -1;
			string nextValue = "";

			for (int i = 0; i < arrayToExamine.GetLength(1); i++)
			{
				// Get the next value
				if (arrayToExamine[rowIndex, i] != null)
				{
					nextValue = arrayToExamine[rowIndex, i].ToString();
				}
				if (nextValue.CompareTo("") > 0)
				{
					lastValid = i;
				}
			}
			if (lastValid >= 0)
			{
				return arrayToExamine[rowIndex, lastValid];
			}
			// Length covers the whole array, so a zero-column array returns null here instead of
			// indexing.
			if (arrayToExamine.Length <= 0)
				return null;
			return arrayToExamine[rowIndex, 0];
		}

		/// <summary>
		/// Returns the last positive value in the row, or the first cell when none is positive; the
		/// row needs at least one column.
		/// </summary>
		internal static object HighValueInternal(double[,] arrayToExamine, int rowIndex)
		{
			if (arrayToExamine == null)
			{
				return null;
			}
			int lastValid = -1;
			for (int i = 0; i < arrayToExamine.GetLength(1); i++)
			{
				if (arrayToExamine[rowIndex, i] > 0)
				{
					lastValid = i;
				}
			}
			return lastValid >= 0 ? arrayToExamine[rowIndex, lastValid] : arrayToExamine[rowIndex, 0];
		}

		/// <summary>
		/// Uses the same rule as the two-dimensional object version, with Convert.ToString; an
		/// empty array returns null.
		/// </summary>
		internal static object HighValueInternal(object[] arrayToExamine)
		{
			if (arrayToExamine == null)
			{
				return null;
			}
			int lastValid = -1;
			string nextValue = "";

			for (int i = 0; i < arrayToExamine.Length; i++)
			{
				// Get the next value
				if (arrayToExamine[i] != null)
				{
					nextValue = Convert.ToString(arrayToExamine[i]);
				}
				if (nextValue.CompareTo("") > 0)
				{
					lastValid = i;
				}
			}
			if (lastValid >= 0)
			{
				return arrayToExamine[lastValid];
			}
			return arrayToExamine.Length == 0 ? null : arrayToExamine[0];
		}

		/// <summary>
		/// Returns the last positive value, else the first element, so the array must not be empty.
		/// </summary>
		internal static object HighValueInternal(double[] arrayToExamine)
		{
			if (arrayToExamine == null)
			{
				return null;
			}
			int lastValid = -1;
			for (int i = 0; i < arrayToExamine.Length; i++)
			{
				if (arrayToExamine[i] > 0)
				{
					lastValid = i;
				}
			}
			return lastValid >= 0 ? arrayToExamine[lastValid] : arrayToExamine[0];
		}
	}
}
