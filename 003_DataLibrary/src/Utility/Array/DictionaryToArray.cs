/*
 * Flattens an OrderedDictionary's keys or values into object arrays sized to its Count. Each
 * method fills the slots by enumerating Keys or Values in sequence, so the arrays follow the
 * dictionary's insertion order.
 */
using System;
using System.Collections.Specialized;

namespace DataLibrary.Utility.Array
{
    public class DictionaryToArray
    {
        public static object[] DictionaryKeysToArray(OrderedDictionary dictionary)
        {
            var objArray = new object[dictionary.Count];
            int i = 0;
            foreach (object key in dictionary.Keys)
            {
                objArray[i] = key;
                i++;
            }
            return objArray;
        }

        public static object[] DictionaryKeysToUpperCaseArray(OrderedDictionary dictionary)
        {
            var objArray = new object[dictionary.Count];
            int i = 0;
            foreach (object key in dictionary.Keys)
            {
                // Each key is converted to text and upper-cased using the current culture's rules,
                // so the result holds strings rather than the original key objects.
                objArray[i] = key.ToString().ToUpper();
                i++;
            }
            return objArray;
        }

        public static object[] DictionaryValuesToArray(OrderedDictionary dictionary)
        {
            var objArray = new object[dictionary.Count];
            int i = 0;
            foreach (object value in dictionary.Values)
            {
                objArray[i] = value;
                i++;
            }
            return objArray;
        }
    }
}
