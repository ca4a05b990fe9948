using System;
using System.IO;
using System.Security.Cryptography;
using System.Text;
using System.Xml;
using DataLibrary.Exceptions;

namespace DataLibrary.UtilityLibrary
{
    /*
     * This class verifies the RSA encrypted data with SHA1 hashing
     * with the support of a public key file.
     * I need three methods:
     * 
     * VerifySignature - to verify the signature
     * ReadKey - to read the public key file
     * ReadFile - to read the data file/same as a method used in the TxtLicensing class
     * 
     */
    class SecurityManager
    {
        //Classes used
        private static RSACryptoServiceProvider _rsa;
        private string _expStr = "";

        private string _modStr = "";
        /// <summary>
        /// Both _rsa and _publicKey are static, so each new instance replaces the key for all
        /// existing instances.
        /// </summary>
        private static string _publicKey;

        private RSAParameters _rsaKeyInfo;

        public SecurityManager()
        {
            // The key path is fixed. Any problem reading it makes the constructor throw
            // DataLibraryException.
            _publicKey = @"c:\netpublic.key";

            _rsaKeyInfo = new RSAParameters();
            _rsa = new RSACryptoServiceProvider();
            ReadKey();
        }

        //Methods
        
        /// <summary>
        /// This method is for reading the key from public key file
        /// </summary>
        private void ReadKey()
        {
            try
            {
                // The file is XML with Modulus and Exponent elements holding Base64 text; the
                // extra Read moves from the start tag onto its text node.
                var textReaderKeyFile = new XmlTextReader(_publicKey);
                textReaderKeyFile.XmlResolver = null;
                while (textReaderKeyFile.Read())
                {
                    if (textReaderKeyFile.NodeType == XmlNodeType.Element)
                    {
                        if (textReaderKeyFile.Name == "Modulus")
                        {
                            textReaderKeyFile.Read();
                            _modStr = textReaderKeyFile.Value;
                        }
                        else if (textReaderKeyFile.Name == "Exponent")
                        {
                            textReaderKeyFile.Read();
                            _expStr = textReaderKeyFile.Value;
                        }
                    }
                }

                // This throw is also caught below, so callers always see the "Invalid Public Key."
                // message.
                if (_modStr.Equals("") || _expStr.Equals(""))
                    throw new DataLibraryException("Invalid public key");

                _rsaKeyInfo.Modulus = Convert.FromBase64String(_modStr);
                _rsaKeyInfo.Exponent = Convert.FromBase64String(_expStr);
                _rsa.ImportParameters(_rsaKeyInfo);
            }
            catch (Exception)
            {
                throw new DataLibraryException("Invalid Public Key.");
            }
        }


        /// <summary>
        /// Verifies if the Signature is correct
        /// </summary>
        /// <param name="signature">Base 64 String to put</param>
        /// <param name="signedData">Base64 encrypted string</param>
        /// <returns></returns>
        public bool VerifySignature(string signature, string signedData)
        {
            // Base64 decoding happens outside the try, so malformed input throws FormatException
            // instead of returning false.
            byte[] signatureBytes = Convert.FromBase64String(signature);
            return VerifySignature(signatureBytes, signedData);

        }

        public bool VerifySignature(byte[] signature, string signedData)
        {

            byte[] originalData = Convert.FromBase64String(signedData);
            
            try
            {
                // The signature is checked against the Base64-decoded bytes of signedData using
                // SHA1. Any exception from the check counts as a failed verification.
                bool verified = _rsa.VerifyData(originalData, "SHA1", signature);
                if (verified)
                {
                    return true;
                }
                //failed
                return false;
            }
            catch (Exception ex)
            {
                Console.WriteLine(ex.Message);
                //failed
                return false;
            }

        }

        public static string DecryptData(string encrypted)
        {
            // Only Base64 decoding followed by text conversion with the windows-1256 code page; no
            // key is involved.
            return Encoding.GetEncoding("windows-1256").GetString(Convert.FromBase64String(encrypted));
        }


        /// <summary>
        /// Reads the License file
        /// </summary>
        /// <param name="file">File name</param>
        /// <returns>string with file contents</returns>
        public string ReadFile(String file)
        {
            string text = "";
            try
            {
                // Lines are joined with no separator, so line breaks are lost. The method returns
                // null, not an empty string, when the file cannot be read.
                using (var sr = new StreamReader(file))
                {
                    String line;
                    while ((line = sr.ReadLine()) != null)
                    {
                        text = text + line;
                    }
                    return text;
                }
            }
            catch (Exception e)
            {
                Console.WriteLine("The file could not be read:");
                Console.WriteLine(e.Message);
            }

            return null;
        }
    }
}
