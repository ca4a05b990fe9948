/*
 * Returns dictionary or Hashtable entries as a new list sorted by value and leaves the source
 * untouched; descending multiplies each comparison by -1. The generic overload uses the value's
 * CompareTo. The Hashtable overloads cast keys and values to string and compare ordinally, and one
 * of them orders by length first. List.Sort is not stable, so entries with equal values may come
 * back in any order.
 */
using System.Collections;
using System.Collections.Generic;
using System.Linq;

namespace DataLibrary.Utility
{
	public static class DictionarySorter
	{
		public static List<KeyValuePair<T, Q>> SortDictionaryByValue<T, Q>(this Dictionary<T, Q> aDictionary, bool descending = false) where Q : System.IComparable
		{
			List<KeyValuePair<T, Q>> l = aDictionary.ToList();
			l.Sort(delegate(KeyValuePair<T, Q> pair1, KeyValuePair<T, Q> pair2)
				{
					return (descending ? -1 : 1) * pair1.Value.CompareTo(pair2.Value);
				});
			return l;
		}

		/// <summary>
		/// Every key and value must be a string, or the cast throws InvalidCastException.
		/// </summary>
		public static List<KeyValuePair<string, string>> SortDictionaryByValue(this Hashtable aDictionary, bool descending = false)
		{
			List<KeyValuePair<string, string>> l = new List<KeyValuePair<string, string>>();
			foreach (string key in aDictionary.Keys)
			{
				l.Add(new KeyValuePair<string, string>(key, (string) aDictionary[key]));
			}
			l.Sort(delegate(KeyValuePair<string, string> pair1, KeyValuePair<string, string> pair2)
				{
					return (descending ? -1 : 1) * string.Compare(pair1.Value, pair2.Value, System.StringComparison.Ordinal);
				});
			return l;
		}

		public static List<KeyValuePair<string, string>> SortDictionaryByLenghtThenValue(this Hashtable aDictionary, bool descending = false)
		{
			List<KeyValuePair<string, string>> l = new List<KeyValuePair<string, string>>();
			foreach (string key in aDictionary.Keys)
			{
				l.Add(new KeyValuePair<string, string>(key, (string) aDictionary[key]));
			}
			l.Sort(delegate(KeyValuePair<string, string> pair1, KeyValuePair<string, string> pair2)
				{
					// Shorter values sort first, and the ordinal value comparison only breaks
					// ties; ascending, "b", "aa", "c" come out as "b", "c", "aa".
					int result = (descending ? -1 : 1) * (pair1.Value.Length > pair2.Value.Length ? 1 : (pair2.Value.Length > pair1.Value.Length ? -1 : 0));
					if (result == 0)
					{
						result = (descending ? -1 : 1) * string.Compare(pair1.Value, pair2.Value, System.StringComparison.Ordinal);
					}
					return result;
				});
			return l;
		}
	}
}
