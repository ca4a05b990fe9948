using System;
using System.Text.RegularExpressions;

namespace DataLibrary.Utility
{
	public class GuidParser
	{
		/// <summary>
		/// Converts the string representation of a guid to its Guid equivalent and returns
		/// a value that indicates whether the conversion succeeded. It eleiminates the
		/// abnormalities thrown when null or empty string are passed.
		/// </summary>
		/// <param name="s">A string containing a guid to convert.</param>
		/// <param name="result">If the conversion succeeded, contains the Guid equivalent of s</param>
		/// <returns>Success of failure of the conversion</returns>
		/// <exception cref="ArgumentNullException"/>
		public static bool TryParse(string s, out Guid result)
		{
			// Unlike the summary suggests, null throws; an empty string returns false.
			if (s == null)
				throw new ArgumentNullException("s");

			// Accepts 32 hex digits, the hyphenated form in optional braces or parentheses, and
			// the {0x..,{...}} form. A string that matches but is malformed returns false.
			Regex format =
				new Regex(

					"^[A-Fa-f0-9]{32}$|^({|\\()?[A-Fa-f0-9]{8}-([A-Fa-f0-9]{4}-){3}[A-Fa-f0-9]{12}(}|\\))?$|^({)?[0xA-Fa-f0-9]{3,10}(, {0,1}[0xA-Fa-f0-9]{3,6}){2}, {0,1}({)([0xA-Fa-f0-9]{3,4}, {0,1}){7}[0xA-Fa-f0-9]{3,4}(}})$");
			Match match = format.Match(s);
			if (match.Success)
			{
				try
				{
					result = new Guid(s);
					return true;
				}
				catch (FormatException)
				{
				}
			}
			result = Guid.Empty;
			return false;
		}
	}
}
