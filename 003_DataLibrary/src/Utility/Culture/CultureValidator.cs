/*
 * Returns true only when the name matches, case-sensitively, the Name of a specific culture
 * reported by the runtime, so neutral language-only names return false.
 */
using System.Globalization;

namespace DataLibrary.Utility.Culture
{
    public class CultureValidator
    {
        public static bool IsValidCultureName(string cultureName)
        {
            CultureInfo[] cultures = CultureInfo.GetCultures(CultureTypes.SpecificCultures);
            foreach (CultureInfo culture in cultures)
            {
                if (culture.Name == cultureName)
                {
                    return true;
                }
            }
            return false;
        }
    }
}
