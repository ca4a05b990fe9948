using System;
using ConfigurationLibrary.Arguments;
using ConfigurationLibrary.Interfaces.Utility;
using CoreLibrary.Interfaces.Arguments;
using Resources;

namespace ConfigurationAdapters
{
    /// <summary>
    ///     HTTP Utility
    /// </summary>
    internal class HttpUrlDecoder : IHttpUtility
    {
        /// <inheritdoc />
        /// <summary>
        ///     Urls the decode.
        /// </summary>
        /// <param name="value">The value.</param>
        /// <param name="encoding">The encoding.</param>
        /// <returns>String.</returns>
        public string UrlDecode(string value, System.Text.Encoding encoding)
        {
            if (value == null) return null;

            var count = value.Length;
            var helper = new DecodingCharBuffer(count, encoding);

            // go through the string's chars collapsing %XX and
            // appending each char as char, with exception of %XX
            // constructs that are appended as bytes

            for (var pos = 0; pos < count; pos++)
            {
                var ch = value[pos];

                if (ch == '+')
                    ch = ' ';
                else if ((ch == '%') && (pos < count - 2))
                {
                    if ((value[pos + 1] == 'u') && (pos < count - 5))
                    {
                        var h1 = HexDigitValue(value[pos + 2]);
                        var h2 = HexDigitValue(value[pos + 3]);
                        var h3 = HexDigitValue(value[pos + 4]);
                        var h4 = HexDigitValue(value[pos + 5]);

                        if ((h1 >= 0) && (h2 >= 0) && (h3 >= 0) && (h4 >= 0))
                        {
                            // valid 4 hex chars
                            ch = (char) ((h1 << 12) | (h2 << 8) | (h3 << 4) | h4);
                            pos += 5;
                            // only add as char 
                            helper.AppendChar(ch);
                            continue;
                        }
                    }
                    else
                    {
                        int h1 = HexDigitValue(value[pos + 1]), h2 = HexDigitValue(value[pos + 2]);

                        if ((h1 >= 0) && (h2 >= 0))
                        {
                            // valid 2 hex chars
                            var b = (byte) ((h1 << 4) | h2);
                            pos += 2;

                            // don't add as char
                            helper.AppendByte(b);
                            continue;
                        }
                    }
                }

                if ((ch & 0xFF80) == 0)
                    helper.AppendByte((byte) ch);
                else
                    helper.AppendChar(ch);
            }

            bool.TryParse(
                ((IArgumentGetterBase) ArgumentGetter.Instance)[StringLookup.GetString10()],
                out var doubleSurrogate);
            return ReplaceInvalidSurrogates(helper.GetString(), doubleSurrogate);
        }

        /// <summary>
        ///     Coverts the char.
        /// </summary>
        /// <param name="c">The c.</param>
        /// <returns>System.Int32.</returns>
        public static int HexDigitValue(char c)
        {
            if ((c >= '0') && (c <= '9')) return c - '0';

            if ((c >= 'a') && (c <= 'f')) return (c - 'a') + 10;

            if ((c >= 'A') && (c <= 'F')) return (c - 'A') + 10;

            return -1;
        }

        /// <summary>
        ///     Processes the specified string.
        /// </summary>
        /// <param name="dataString">The data string.</param>
        /// <param name="doubleSurrogate">if set to <c>true</c> [allow double surrogate].</param>
        /// <returns>System.String.</returns>
        internal static string ReplaceInvalidSurrogates(string dataString, bool doubleSurrogate)
        {
            // Already valid Unicode
            if (doubleSurrogate || string.IsNullOrEmpty(dataString))
                return dataString;

            // Find the first lone surrogate 
            var index = -1;
            for (var deepRunning = 0; deepRunning < dataString.Length; deepRunning++)
                if (char.IsSurrogate(dataString[deepRunning]))
                {
                    index = deepRunning;
                    break;
                }

            // If no issues found, just return the string...
            if (index < 0)
                return dataString;

            // At this point, there are issues... we have to do a full scan and replace any...  
            var lChars = dataString.ToCharArray();
            for (var deepRunning = index; deepRunning < lChars.Length; deepRunning++)
            {
                var lChar = lChars[deepRunning];
                if (char.IsLowSurrogate(lChar))
                {
                    // Low surrogate without preceding High surrogate, change to the replacement character
                    lChars[deepRunning] = '\uFFFD';
                }
                else if (char.IsHighSurrogate(lChar))
                {
                    // High surrogate, see if next char is Low surrogate
                    if ((deepRunning + 1 < lChars.Length) && char.IsLowSurrogate(lChars[deepRunning + 1]))
                    {
                        // Valid surrogate pair, skip Low surrogate
                        deepRunning++;
                    }
                    else
                    {
                        // High surrogate without following Low surrogate, change to the replacement character
                        lChars[deepRunning] = '\uFFFD';
                    }
                }
            }

            return new string(lChars);
        }
    }
}
