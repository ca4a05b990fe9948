using System;

namespace DataLibrary.Mail
{
    public class EmailCleaner
    {
        public static string CleanEmailEddress(string emailToClear, out string emailDomain, out string emailName)
        {
            emailDomain = GetEmailDomain(emailToClear);
            string tempName;
            // tempName gets the local part, such as "Info", and emailName gets the display text
            // before it, such as "Team A".
            emailName = GetEmailName(emailToClear, out tempName);

            if (emailDomain == null)
            {
                // Without an '@' the input comes back unchanged, though emailName is still filled.
                return emailToClear;
            }

            return (tempName + "@" + emailDomain).ToLower();
        }

        public static string GetEmailName(string emailToClear, out string atPrefix)
        {
            atPrefix = null;
            string[] toSplit = emailToClear.Split('@');
            bool found = false;
            string returnValue = toSplit[0];
            // Scanning backwards finds the last opening bracket or space before '@', so "\"Team
            // A\" <Info" splits into the name "Team A" and the prefix "Info".
            for (int i = returnValue.Length - 1; i >= 0; i--)
            {
                if (returnValue[i] == '(' || returnValue[i] == '<' || returnValue[i] == '[' ||
                    returnValue[i] == '{' || returnValue[i] == ' ')
                {
                    atPrefix = returnValue.Substring(i + 1).Trim();
                    returnValue = returnValue.Substring(0, i).Replace("\"", "").Trim();
                    found = true;
                    break;
                }
            }
            if (!found)
            {
                // With no delimiter, the whole local part is the prefix and the display name is
                // empty.
                atPrefix = returnValue;
                returnValue = "";
            }

            return returnValue;
        }

        public static string GetEmailDomain(string emailToClear)
        {
            string[] toSplit = emailToClear.Split('@');

            if (toSplit.Length == 1)
            {
                return null;
            }
            
            // Only the segment right after the first '@' is used, and any later '@' segments are
            // dropped.
            string returnValue = toSplit[1];

            // Cuts at the first closing bracket, space or ';', so "Host.org>; x" becomes
            // "Host.org".
            for (int i = 0; i < returnValue.Length; i++)
            {
                if (returnValue[i] == ';' ||
                    returnValue[i] == ' ' ||
                    returnValue[i] == '>' ||
                    returnValue[i] == ')' ||
                    returnValue[i] == ']' ||
                    returnValue[i] == '}'
                    )
                {
                    returnValue = returnValue.Substring(0, i);
                    break;
                }
            }
            return returnValue;    
        }
    }
}
