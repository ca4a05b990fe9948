using System.Security.Cryptography;
using System.Text;

namespace DataLibrary.Utility.Checksum
{
    public sealed class HashCalculator
    {
        /// <summary>
        /// Hashes the UTF-16LE bytes of the string, e.g. "A" becomes bytes 0x41 0x00. It returns 32
        /// uppercase hex digits, unlike the lowercase digits Md5Verifier produces.
        /// </summary>
        public static string GetMd5Sum(string stringToHash)
        {
            // First we need to convert the string into bytes, which
            // means using a text encoder.
            Encoder enc = Encoding.Unicode.GetEncoder();

            // Create a buffer large enough to hold the string
            var unicodeText = new byte[stringToHash.Length * 2];
            // Each char is one UTF-16 code unit of two bytes, so Length * 2 is exactly enough.
            enc.GetBytes(stringToHash.ToCharArray(), 0, stringToHash.Length, unicodeText, 0, true);
            // Now that we have a byte array we can ask the CSP to hash it
            var md5 = new MD5CryptoServiceProvider();
            byte[] result = md5.ComputeHash(unicodeText);

            // Build the final string by converting each byte
            // into hex and appending it to a StringBuilder
            var sb = new StringBuilder();
            for (int i = 0; i < result.Length; i++)
            {
                sb.Append(result[i].ToString("X2"));
            }

            // And return it
            return sb.ToString();
        }
    }
}
