/*
 * Turns a password into the Base64 form of its HMAC-SHA1, keyed with the password's own UTF-16
 * bytes. The output depends only on the password, so equal passwords give equal strings.
 */
using System;

namespace DataLibrary.PasswordGenerator
{
    public class PasswordEncoder
    {
        public static string EncodePassword(string password)
        {
            string outPass;
            byte[] emsg;

            System.Security.Cryptography.HMACSHA1 HmSha1 = new System.Security.Cryptography.HMACSHA1();
            HmSha1.Key = System.Text.Encoding.Unicode.GetBytes(password);
            emsg = HmSha1.ComputeHash(System.Text.Encoding.Unicode.GetBytes(password));
            outPass = System.Convert.ToBase64String(emsg);

            return outPass;

        }
    }
}
