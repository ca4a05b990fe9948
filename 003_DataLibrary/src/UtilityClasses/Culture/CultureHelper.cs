/*
 * Resolves culture names to ones the runtime knows, and region info from them.
 */
using System.Globalization;
using System.Threading;

namespace DataLibrary.UtilityClasses.Culture
{
  public class CultureHelper
  {
    public static string GetCultureName(string cultureName)
    {
      var founded = false;
      // The match is exact and case-sensitive against each culture's Name.
      foreach (CultureInfo cultureInfo in CultureInfo.GetCultures(CultureTypes.AllCultures))
      {
        if (cultureInfo.Name == cultureName)
        {
          founded = true;
          break;
        }
      }
      // Unknown names fall back to their first two letters, so fr-XX tries fr, and finally to
      // en-GB.
      if (!founded)
      {
        if (cultureName.Length > 2)
          return GetCultureName(cultureName.Substring(0, 2));
        return "en-GB";
      }
      return cultureName;
    }

    public static RegionInfo GetRegionInfo(string cultureName)
    {
      cultureName = GetCultureName(cultureName);
      // Two-letter neutral results give null rather than a region.
      if (cultureName.Length <= 2)
        return null;
      return new RegionInfo(new CultureInfo(cultureName).LCID);
    }

    public static RegionInfo GetRegionInfo(CultureInfo currentUiCulture)
    {
      return new RegionInfo(currentUiCulture.LCID);
    }

    public static CultureInfo GetCurrentUiCulture()
    {
      return Thread.CurrentThread.CurrentUICulture;
    }
  }
}
