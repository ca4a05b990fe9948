/*
 * Builds short identifier names from phrases and from prefixed table or field names. The settings
 * for whether to prefix, the prefix length, the id suffix and the names to exclude are kept in
 * HttpContextInternal.Session, and each getter writes its default there on first read. GetPrefix
 * derives a prefix from one name. GetTableOrFieldName strips that prefix from another name and
 * rebuilds it, and SuggestName shortens a phrase to a word budget through BuildSuggestion.
 */
using System;
using System.Collections.Generic;
using DataLibrary.Reflection;
using DataLibrary.Utility;
using DataLibrary.WebForms;

namespace DataLibrary.StringHelpers
{
  public class NameSuggester
  {
    public static bool UsePrefix
    {
      get
      {
        if (HttpContextInternal.Session["UsePrefix"] == null)
        {
          HttpContextInternal.Session["UsePrefix"] = true;
        }
        return (bool)HttpContextInternal.Session["UsePrefix"];
      }
      set
      {
        HttpContextInternal.Session["UsePrefix"] = value;
      }
    }

    public static int PrefixLenght
    {
      get
      {
        if (HttpContextInternal.Session["PrefixLenght"] == null)
        {
          HttpContextInternal.Session["PrefixLenght"] = 3;
        }
        return (int)HttpContextInternal.Session["PrefixLenght"];
      }
      set
      {
        HttpContextInternal.Session["PrefixLenght"] = value;
      }
    }

    public static string IdSuffix
    {
      get
      {
        if (HttpContextInternal.Session["IdSuffix"] == null)
        {
          HttpContextInternal.Session["IdSuffix"] = "Id";
        }
        return (string)HttpContextInternal.Session["IdSuffix"];
      }
      set
      {
        HttpContextInternal.Session["IdSuffix"] = value;
      }
    }

    public static List<string> NamesToExcludeInPrefixes
    {
      get
      {
        if (HttpContextInternal.Session["NamesToExcludeInPrefixes"] == null)
        {
          HttpContextInternal.Session["NamesToExcludeInPrefixes"] = new List<string>();
        }
        return (List<string>)HttpContextInternal.Session["NamesToExcludeInPrefixes"];
      }
    }

    public static string RemoveNamesToExcludeToEnd(string name)
    {
      // Suffixes are checked in list order in a single pass, so a name ending in two listed
      // suffixes loses both only when the outer one comes first in the list.
      for (int i = 0; i < NamesToExcludeInPrefixes.Count; i++)
      {
        if (name.EndsWith(NamesToExcludeInPrefixes[i]))
          name = name.Substring(0, name.Length - NamesToExcludeInPrefixes[i].Length);
      }
      return name;
    }

    /// <summary>
    /// Keeps the first and last word and the longest wordNums-2 middle words; a negative wordNums
    /// keeps every word. Example with Customer, Order, Detail, Line and wordNums 3: with the first
    /// and last slots nulled the sorted lengths are 0,0,5,6, the first three become int.MinValue,
    /// and only the length-6 word is appended, giving CustomerDetailLine. Kept words are appended
    /// shortest first, and each is nulled in tmps so equal lengths pick distinct words.
    /// </summary>
    private static string BuildSuggestion(int wordNums, out string returnVal, string[] tmps)
    {
      returnVal = tmps[0];
      if (wordNums < 0)
        wordNums = int.MaxValue;
      tmps[0] = null;
      string last = null;
      if (tmps.Length > 1)
      {
        last = tmps[tmps.Length - 1];
        tmps[tmps.Length - 1] = null;
      }
      if (tmps.Length <= wordNums - 2)
        return returnVal + string.Join("", tmps) + last;
      var lenghts = new int[tmps.Length];
      for (int i = 0; i < tmps.Length; i++)
      {
        lenghts[i] = tmps[i] != null ? tmps[i].Length : 0;
      }
      Array.Sort(lenghts);
      for (int i = 0; i < (lenghts.Length - wordNums + 2); i++)
      {
        lenghts[i] = int.MinValue;
      }
      foreach (int length in lenghts)
      {
        for (int i = 0; i < tmps.Length; i++)
        {
          if (tmps[i] != null && tmps[i].Length == length)
          {
            returnVal = returnVal + tmps[i];
            tmps[i] = null;
            break;
          }
        }
      }
      return returnVal + last;
    }

    public static string SuggestName(string originalPhrase, int wordNums)
    {
      string returnVal;
      string[] tmps = StringHelper.ToCamelCase(originalPhrase.Split(' '));
      return BuildSuggestion(wordNums, out returnVal, tmps);
    }

    public static string SuggestNameCamelCase(string originalPhrase, int wordNums)
    {
      originalPhrase = string.Join(" ", StringHelper.SplitCamelCase(originalPhrase));
      return SuggestName(originalPhrase, wordNums);
    }

    public static string GetTableOrFieldName(string nameForPrefix, string name)
    {
      string prefix = GetPrefix(nameForPrefix);
      // Stripping happens only when UsePrefix is on; the name is then rebuilt with no word limit
      // and the prefix put back in front.
      if (UsePrefix && name.StartsWith(prefix))
      {
        // Removes the prefix, e.g. "Cst_" from "Cst_Name", leaving "Name".
        name = name.Substring(prefix.Length);
      }
      return prefix + SuggestNameCamelCase(name, -1);
    }

    public static string GetPrefix(string nameForPrefix)
    {
      for (int i = 0; i < NamesToExcludeInPrefixes.Count; i++)
      {
        nameForPrefix = nameForPrefix.Replace(NamesToExcludeInPrefixes[i], "");
      }
      string prefix = "";
      if (UsePrefix)
      {
        // With PrefixLenght 3, Cs_Name has its underscore at index 2, so Cs_ is reused; otherwise
        // a derived prefix plus '_' is built, one character longer.
        if (nameForPrefix.IndexOf('_') == PrefixLenght - 1)
        {
          prefix = nameForPrefix.Substring(0, PrefixLenght);
        }
        else
        {
          prefix = StringHelper.PrefixFromName(nameForPrefix, PrefixLenght) + '_';
        }
      }
      return prefix;
    }
  }
}
