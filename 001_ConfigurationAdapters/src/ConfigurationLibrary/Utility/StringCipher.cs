using System;
using System.IO;
using System.Security.Cryptography;
using Resources;

namespace ConfigurationLibrary.Utility
{
    /// <summary>
    ///     String Cipher.
    /// </summary>
    public class StringCipher
    {
        /// <summary>
        ///     Decrypts the specified data.
        /// </summary>
        /// <param name="data">The data.</param>
        /// <param name="key">The key.</param>
        /// <returns>System.String.</returns>
        public string Decrypt(string data, string key)
        {
            string result = null;
            var keyBytes = getRijndaelKeyBytesVector(key);
            try
            {
                result = decrypt(data, keyBytes[0], keyBytes[1]);
            }
            catch (CryptographicException)
            {
            }
            catch (ArgumentNullException)
            {
            }

            return result;
        }

        /// <summary>
        ///     Encrypts the specified data.
        /// </summary>
        /// <param name="data">The data.</param>
        /// <param name="key">The key.</param>
        /// <returns>System.String.</returns>
        public string Encrypt(string data, string key)
        {
            string result = null;
            var keyBytes = getRijndaelKeyBytesVector(key);
            try
            {
                result = encrypt(data, keyBytes[0], keyBytes[1]);
            }
            catch (CryptographicException)
            {
            }
            catch (ArgumentNullException)
            {
            }

            return result;
        }

        private byte[][] getRijndaelKeyBytesVector(string key)
        {
            var kniVector = new byte[2][];

            //Preparing utils
            var encoding = System.Text.Encoding.UTF8;
            var sha = new SHA256CryptoServiceProvider();

            //Preparing key material
            var keyMaterial = encoding.GetBytes(key);
            var initializationVector = encoding.GetBytes(key);

            //Hashing key and initialization vector
            var initializationVectorHash = sha.ComputeHash(initializationVector);
            var keyHash = sha.ComputeHash(keyMaterial);

            Array.Resize(ref initializationVectorHash, 16);

            kniVector[0] = keyHash;
            kniVector[1] = initializationVectorHash;

            return kniVector;
        }

        /// <summary>
        ///     It decrypts the specified encrypted string.
        /// </summary>
        /// <param name="dataString">The encrypted string.</param>
        /// <param name="aesKeyBytes">The aes key bytes.</param>
        /// <param name="aesIvBytes">The aes initialization vector bytes.</param>
        /// <returns>System.String.</returns>
        /// <exception cref="System.ArgumentNullException">null</exception>
        private static string decrypt(string dataString, byte[] aesKeyBytes, byte[] aesIvBytes)
        {
            // Check arguments.
            var cipherTextBytes = Convert.FromBase64String(dataString);
            if (cipherTextBytes == null || cipherTextBytes.Length == 0)
                throw new ArgumentNullException(StringLookup.GetString00());
            if (aesKeyBytes == null || aesKeyBytes.Length == 0)
                throw new ArgumentNullException(StringLookup.GetString01());
            if (aesIvBytes == null || aesIvBytes.Length == 0)
                throw new ArgumentNullException(StringLookup.GetString02());

            // Declare the string used to hold
            // the decrypted text.
            string plainTextString = null;

            // Create an Aes object
            // with the specified key and IV.
            using (var aesAlg = Aes.Create())
            {
                aesAlg.Key = aesKeyBytes;
                aesAlg.IV = aesIvBytes;

                // Create a decrytor to perform the stream transform.
                var backwardsTransform = aesAlg.CreateDecryptor(aesAlg.Key, aesAlg.IV);

                // Create the streams used for decryption.
                using (var msDecrypt = new MemoryStream(cipherTextBytes))
                {
                    using (var csDecrypt = new CryptoStream(msDecrypt, backwardsTransform, CryptoStreamMode.Read))
                    {
                        using (var srDecrypt = new StreamReader(csDecrypt))

                        {
                            // Read the decrypted bytes from the decrypting stream and place
                            // them in a string.
                            plainTextString = srDecrypt.ReadToEnd();
                        }
                    }
                }
            }

            return plainTextString;
        }

        /// <summary>
        ///     This function is used to perform an encrypted value using Aes.
        /// </summary>
        /// <param name="plainText">The plain text.</param>
        /// <param name="aesKeyBytes">The aes key bytes.</param>
        /// <param name="aesIvBytes">The aes initialization vector bytes.</param>
        /// <returns>System.String.</returns>
        /// <exception cref="System.ArgumentNullException">
        /// </exception>
        private static string encrypt(string plainText, byte[] aesKeyBytes, byte[] aesIvBytes)
        {
            if (plainText == null || plainText.Length <= 0)
                throw new ArgumentNullException(StringLookup.GetString03());
            if (aesKeyBytes == null || aesKeyBytes.Length == 0)
                throw new ArgumentNullException(StringLookup.GetString01());
            if (aesIvBytes == null || aesIvBytes.Length == 0)
                throw new ArgumentNullException(StringLookup.GetString02());
            byte[] encryptedBytes;
            using (var aesAlg = new AesManaged())
            {
                aesAlg.Key = aesKeyBytes;
                aesAlg.IV = aesIvBytes;

                // Create an encryptor to perform the stream transform.
                var lEncryptor = aesAlg.CreateEncryptor(aesAlg.Key, aesAlg.IV);

                // Create the streams used for encryption.
                using (var msEncrypt = new MemoryStream())
                {
                    using (var csEncrypt = new CryptoStream(msEncrypt, lEncryptor, CryptoStreamMode.Write))
                    {
                        using (var swEncrypt = new StreamWriter(csEncrypt))

                        {
                            swEncrypt.Write(plainText);
                        }

                        encryptedBytes = msEncrypt.ToArray();
                    }
                }
            }

            return Convert.ToBase64String(encryptedBytes);
        }
    }
}
