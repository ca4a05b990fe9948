namespace ServiceLibrary.Utility
{
    /// <summary>
    /// Instead of:
    /// if (e.KeyPressed == Key.ESC || e.KeyPressed == Key.F10 || e.KeyPressed == Key.TAB)
    /// You can use:
    /// if (InHelper.Contains(e.KeyPressed, Key.ESC, Key.F10, Key.TAB))
    /// </summary>
    public class InHelper<TT>
    {
        /// <summary>
        /// Returns true on an exact match first, then retries each candidate with IComparable and
        /// Equals; a null array gives false.
        /// </summary>
        public static bool Contains(TT value, params TT[] arrayWithValues)
        {
            if (arrayWithValues == null)
            {
                return false;
            }
            if (System.Array.IndexOf(arrayWithValues, value) >= 0)
            {
                return true;
            }

            foreach (TT arrayWithValue in arrayWithValues)
            {
                // Null candidates and types without IComparable are skipped instead of failing the
                // cast below.
                if (arrayWithValue == null ||
                    arrayWithValue.GetType().GetInterface("System.IComparable") == null)
                {
                    continue;
                }
                
                // Skipped when value itself is null or does not implement IComparable.
                if (value is System.IComparable && ((System.IComparable)value).CompareTo(arrayWithValue) == 0)
                {
                    return true;
                }
                
                if (arrayWithValue.Equals(value))
                {
                    return true;
                }
            }
            return false;
        }
    }
}
