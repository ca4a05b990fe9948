using System.Security.Cryptography;


namespace DataLibrary.ObjectDumper
{
	public class Encryptor
	{ 
        #region Methods
        /// <summary>
        /// to decrypt a string
        /// </summary>
        /// <param name="stringToDecrypt">text to decrypt</param>
        /// <returns>decrypted string</returns>
        public static string Decrypt(string stringToDecrypt)
        {
            return EncryptorInternal.DecryptInternal(stringToDecrypt);
        }

        /// <summary>
        /// to decrypt a string
        /// </summary>
        /// <param name="stringToDecrypt">text to decrypt</param>
        /// <returns>decrypted string</returns>
        public static byte[] DecryptAsByte(string stringToDecrypt)
        {
            return EncryptorInternal.DecryptAsByteInternal(stringToDecrypt);
        }

        /// <summary>
        /// to encrypt a string
        /// </summary>
        /// <param name="stringToEncrypt">text to encrypt</param>
        /// <returns>encrypted string</returns>
        public static string Encrypt(string stringToEncrypt)
        {
            return EncryptorInternal.EncryptInternal(stringToEncrypt);

        }

        /// <summary>
        /// to encrypt a string
        /// </summary>
        /// <param name="stringToEncrypt">text to encrypt</param>
        /// <returns>encrypted string</returns>
        public static byte[] EncryptAsByte(string stringToEncrypt)
        {
            return EncryptorInternal.EncryptAsByteInternal(stringToEncrypt);
            
        }
        /// <summary>
        /// to hash a string
        /// </summary>
        /// <param name="s">string to hash</param>
        /// <returns>hashed string</returns>
        public static string HashStr(string s)
        {
            return EncryptorInternal.HashStrInternal(s);
        }
        #endregion
        #region Props
        /// <summary>
        /// Encrytor class encryption key
        /// </summary>
        public static byte[] key
        {
            get
            {
                if (WebForms.HttpContextInternal.Session["EncKey"] == null)
                {
                    WebForms.HttpContextInternal.Session["EncKey"] = new byte[] { 1, 2, 3, 4, 5, 6, 7, 8 };
                }
                return (byte[])WebForms.HttpContextInternal.Session["EncKey"];
            }
            set { WebForms.HttpContextInternal.Session["EncKey"] = value; }
        }
        #endregion        
    }
}
