/*
 * Mostly thin forwards to DataLibrary.Utility.StringExtender, plus its own logic for session token
 * substitution, prefix extraction and fixed-length prefixes. PrefixFromName either cuts a name
 * that already has a prefix shape or hands off to PrefixFromNameInternal. That method shortens the
 * name through NameSuggester, keeps consonants before vowels in each word, and then pads or trims
 * the result to the target length.
 */
using System;
using System.Text;
using DataLibrary.WebForms;

namespace DataLibrary.StringHelpers
{
  public class StringHelper
  {
    public static string ReplaceDiacritics(string source)
    {
      return DataLibrary.Utility.StringExtender.ReplaceDiacritics(source);
    }

    public static string ReplaceDollarDollarWithSessionValue(string stringToPatch)
    {
      // Each $key$ token is replaced by the session value under key, cast to string, and every
      // copy of that token is replaced at once; a missing value removes the token. With
      // Session["Lang"] set to "en", docs/$Lang$/a becomes docs/en/a. Every $ needs a closing $,
      // otherwise the Substring length goes negative and throws.
      while(stringToPatch.IndexOf("$", StringComparison.Ordinal) >= 0)
      {
        string valueToLookFor = stringToPatch.Substring(stringToPatch.IndexOf("$", StringComparison.Ordinal) + 1, stringToPatch.IndexOf("$",
                                                                                                                                         stringToPatch.IndexOf("$", StringComparison.Ordinal) + 1, StringComparison.Ordinal) -
                                                                                                                                       stringToPatch.IndexOf("$", StringComparison.Ordinal) - 1);
        stringToPatch = stringToPatch.Replace("$" + valueToLookFor + "$", (string)HttpContextInternal.Session[valueToLookFor]);
      }
      return stringToPatch;
    }

    public static string ExtractPrefix(string fieldTableName)
    {
      // Keeps everything up to and including the first '_', so Cst_Name gives Cst_; without an
      // underscore IndexOf returns -1 and the result is empty.
      fieldTableName = fieldTableName.Substring(0, fieldTableName.IndexOf('_') + 1);
      return fieldTableName;
    }

    public static string RemoveStringDelimiters(string textToProcess)
    {
      return DataLibrary.Utility.StringExtender.RemoveStringDelimitersInternal(textToProcess);
    }

    public static string[] Split(string textToFind, string splitString)
    {
      return DataLibrary.Utility.StringExtender.Split(textToFind, splitString);
    }

    public static string CleanString(string name)
    {
      return DataLibrary.Utility.StringExtender.CleanString(name);
    }

    public static string DivideCamelCase(string source)
    {
      return DataLibrary.Utility.StringExtender.DivideCamelCase(source);
    }

    public static string PrefixFromName(string name, int targetLength)
    {
      // Padding with '_' makes index targetLength valid. With target 3, Cst_Name and Ab (padded to
      // Ab__) both have '_' there and give Cst and Ab_.
      name = name.PadRight(targetLength + 1, '_');
      if (name[targetLength] == '_')
        return name.Substring(0, targetLength);

      return PrefixFromNameInternal(name, targetLength);
    }

    internal static string PrefixFromNameInternal(string name, int targetLength)
    {
      name = NameSuggester.SuggestNameCamelCase(name, 3);
      string[] nameTmp = SplitCamelCase(name);
      // num is the letter budget for each word after the first, at least 1, and the first word
      // gets what is left of targetLength. For the words Customer and Order with target 3, num is
      // 1. Customer gives C and s before hitting its budget of 2, Order gives r, and they join to
      // Csr.
      int num = Math.Max(nameTmp.Length / targetLength, 1);
      if (nameTmp.Length > 1)
      {
        for (int i = 0; i < nameTmp.Length; i++)
        {
          int currnum = 0;
          string currstr = "";
          for (int j = 0; j < nameTmp[i].Length; j++)
          {
            string ucName = nameTmp[i].ToUpper();
            // Any character outside A, E, I, O and U counts as a consonant, including Y and
            // digits.
            if (ucName[j] != 'A' && ucName[j] != 'E' && ucName[j] != 'I' && ucName[j] != 'O' && ucName[j] != 'U')
            {
              int maxLenght = (i == 0 ? targetLength - (num * (nameTmp.Length - 1)) : num);
              if (currnum >= maxLenght)
                break;
              currstr += nameTmp[i][j];
              currnum++;
            }
          }
          for (int j = 0; j < nameTmp[i].Length; j++)
          {
            string ucName = nameTmp[i].ToUpper();
            if (ucName[j] == 'A' || ucName[j] == 'E' || ucName[j] == 'I' || ucName[j] == 'O' || ucName[j] == 'U')
            {
              int maxLenght = (i == 0 ? targetLength - (num * (nameTmp.Length - 1)) : num);
              if (currnum >= maxLenght)
                break;
              currstr += nameTmp[i][j];
              currnum++;
            }
          }
          nameTmp[i] = currstr;
        }
      }
      name = string.Join("", nameTmp);
      // Short results are padded with A. Longer ones keep consonants in order up to targetLength
      // and then fill with vowels, so Orders with target 3 keeps r, d, r.
      if (name.Length < targetLength)
        name = name.PadRight(targetLength, 'A');
      if (name.Length == targetLength)
        return UpperCaseFirstLetter(name);
      //   if the name we've picked has more than the required length
      string ucName1 = name.ToUpper();
      string outputName = "";
      for (int i = 0; i <= ucName1.Length - 1; i++)
      {
        if (ucName1[i] != 'A' && ucName1[i] != 'E' && ucName1[i] != 'I' && ucName1[i] != 'O' && ucName1[i] != 'U')
        {
          outputName += name[i];
          if (outputName.Length == targetLength)
            return UpperCaseFirstLetter(outputName);
        }
      }
      for (int i = 0; i <= ucName1.Length - 1; i++)
      {
        if (ucName1[i] == 'A' || ucName1[i] == 'E' || ucName1[i] == 'I' || ucName1[i] == 'O' || ucName1[i] == 'U')
        {
          outputName += name[i];
          if (outputName.Length == targetLength)
            return UpperCaseFirstLetter(outputName);
        }
      }
      return UpperCaseFirstLetter(outputName);
    }

    public static string GetFieldDescription(string tableFieldName, bool skipUntilUnderScore)
    {
      string outputname = tableFieldName;
      if (skipUntilUnderScore && outputname.Contains("_"))
      {
        outputname = outputname.Substring(outputname.IndexOf('_') + 1);
      }
      outputname = DivideCamelCase(outputname);
      return outputname;
    }

    public static string ReplaceUsingRegularExpression(string sourceString, string regularExpression, string replaceWith)
    {
      return DataLibrary.Utility.StringExtender.ReplaceUsingRegularExpression(sourceString, regularExpression, replaceWith);
    }

    public static string[] SplitCamelCase(string source)
    {
      return DataLibrary.Utility.StringExtender.SplitCamelCase(source);
    }

    public static string[] ToCamelCase(string[] stringsToConvert)
    {
      for (int i = 0; i < stringsToConvert.Length; i++)
      {
        // Converts in place: the caller's array is changed and the same array is returned.
        stringsToConvert[i] = ToCamelCase(stringsToConvert[i]);
      }
      return stringsToConvert;
    }

    public static string ToCamelCase(string stringToConvert)
    {
      return DataLibrary.Utility.StringExtender.ToCamelCase(stringToConvert);
    }

    public static string UpperCaseFirstLetter(string stringValue)
    {
     return DataLibrary.Utility.StringExtender.UpperCaseFirstLetter(stringValue);
    }

    public static string GetStringFromByteArray(byte[] response)
    {
      string sourceCode = null;
      if (response != null)
      {
        sourceCode = Encoding.UTF8.GetString(response);
      }
      return sourceCode;
    }
  }
}
