/*
 * Static helpers for dates, arrays and strings; most forward to GenericHelperInternal, and the ref
 * overloads replace the caller's variable with the returned array or string.
 */
using System;

namespace DataLibrary.Utility
{
	public class GenericHelper
	{
		/// <summary>
		/// Takes the day from date and the hours, minutes and seconds from time; milliseconds are
		/// dropped and Kind becomes Unspecified.
		/// </summary>
		public static DateTime Compose(DateTime date, DateTime time)
		{
			return new DateTime(date.Year, date.Month, date.Day, time.Hour, time.Minute, time.Second);
		}

		public static int High(System.Array arrayToExemine)
		{
			// Last valid index of the last dimension: 4 for int[3, 5], and -1 when that dimension
			// is empty.
			return arrayToExemine.GetLength(arrayToExemine.Rank - 1) - 1;
		}

		public static object HighValue(object[] arrayToExamine)
		{
			return GenericHelperInternal.HighValueInternal(arrayToExamine);
		}

		public static object HighValue(double[,] arrayToExamine, int rowIndex)
		{
			return GenericHelperInternal.HighValueInternal(arrayToExamine, rowIndex);
		}

		public static object HighValue(object[,] arrayToExamine, int rowIndex)
		{
			return GenericHelperInternal.HighValueInternal(arrayToExamine, rowIndex);
		}

		public static int HourSpan(DateTime sourceDate, DateTime otherDate)
		{
			// Gives only the Hours component of the difference, not total hours: 26 hours apart
			// gives 2, and a negative difference gives a negative value.
			return sourceDate.Subtract(otherDate).Hours;
		}

		public static TimeSpan HourSpanTimeSpan(DateTime sourceDate, DateTime otherDate)
		{
			return sourceDate.Subtract(otherDate);
		}

		public static double Mean(double[] arrayToExamine)
		{
			return GenericHelperInternal.MeanInternal(arrayToExamine);
		}

		public static void Resize<T>(ref T[] array, int newSize)
		{
			array = GenericHelperInternal.ResizeInternal<T>(array, newSize);
		}

		public static void Resize2D<T>(ref T[,] array, int newSize, int newSizeSecond)
		{
			array = GenericHelperInternal.Resize2DInternal(array, newSize, newSizeSecond);
		}

		public static void SetLength(ref string stringToProcess, int length)
		{
			stringToProcess = GenericHelperInternal.SetLenghtInternal(stringToProcess, length);
		}

		public static void SetLength(ref double[] arrayToProcess, int length)
		{
			Resize(ref arrayToProcess, length);
		}

		public static void SetLength(ref string[] arrayToProcess, int length)
		{
			Resize(ref arrayToProcess, length);
		}

		public static void SetLength(ref double[,] arrayToProcess, int length, int secondDimensionLenght)
		{
			Resize2D(ref arrayToProcess, length, secondDimensionLenght);
		}

		public static void SetLength(ref string[,] arrayToProcess, int length, int secondDimensionLenght)
		{
			Resize2D(ref arrayToProcess, length, secondDimensionLenght);
		}

		public static string GetValueFromHtml(string responseData, string prefix, string subbix)
		{
			// A missing prefix or suffix throws instead of returning empty.
			int start = responseData.IndexOf(prefix);
			if (start < 0)
				throw new ArgumentOutOfRangeException("prefix");
			string value = responseData.Substring(start + prefix.Length);
			value = value.Substring(0, value.IndexOf(subbix));
			return value;
		}
	}
}
