/*
 * Encrypts, decrypts, hashes and overwrites files and strings for the Crypto object that owns it.
 * It hashes passwords through Crypto and reports progress and completion through Crypto's
 * OnCryptoProgress and OnCryptoCompleted. Encrypted output starts with a 256-character ASCII
 * header. The first 127 characters hold a space-padded Base64 password check. The next 127 hold
 * the space-padded Base64 IV, and the last two hold an algorithm code from "01" to "04". The
 * encrypt and decrypt methods must keep this layout and these codes in step. The file loops read
 * fixed-size chunks, update one CryptoEventArgs, and stop early when its Cancel flag is set after
 * a progress call.
 */
using System;
using System.Security.Cryptography;
using System.IO;

using DataLibrary.HelperClasses;
using DataLibrary.Utility;

namespace DataLibrary.Crypt
{
    /// <summary>
    /// Holds the work behind Crypto's public operations; every instance method relies on the Crypto
    /// passed to the constructor.
    /// </summary>
    class CryptoInternal
    {
        /// <summary>
        /// Owning Crypto, used for password hashing and for raising progress and completion events;
        /// it must not be null before any instance method runs.
        /// </summary>
        internal Crypto m_Crypto;


        internal CryptoInternal(Crypto crypto)
        {
            m_Crypto = crypto;
        }


        /// <summary>
        /// Decrypts a file written by EncryptFileInternal. It reads the 256-byte header, picks the
        /// algorithm from its code, checks the password against the header and streams the rest
        /// through a decryptor into outFile. It returns the buffer size actually used.
        /// </summary>
        internal int DecryptFileInternal(string inFile, string outFile, string password, int bufferSize)
        {
            SymmetricAlgorithm provider = null;
            FileStream outStream;
            long bytesDone = 0;
            byte[] fileBeginning = new byte[256];

            // A bufferSize of zero means the default of 256, measured in KiB by the expressions
            // below.
            if (bufferSize == 0)
                bufferSize = 256;

            if (string.IsNullOrEmpty(inFile))
                throw new ArgumentNullException(StringResource.GetString("inFile"), StringResource.GetString("'inFile' should not be Nothing (null in C#) or String.Empty."));

            if (string.IsNullOrEmpty(outFile))
                throw new ArgumentNullException(StringResource.GetString("outFile"), StringResource.GetString("'outFile' should not be Nothing (null in C#) or String.Empty."));

            if (string.IsNullOrEmpty(password))
                throw new ArgumentNullException(StringResource.GetString("password"), StringResource.GetString("'password' should not be Nothing (null in C#) or String.Empty."));

            // The input is opened before the arguments it depends on are used; if the output
            // cannot be created, the catch below closes this stream before rethrowing.
            FileStream inStream = new FileStream(inFile, FileMode.Open, FileAccess.Read, FileShare.None, (bufferSize * 1024) - 1);

            try
            {
                outStream = new FileStream(outFile, FileMode.Create, FileAccess.Write, FileShare.None, (bufferSize * 1024) - 1);
            }
            catch (Exception x)
            {
                inStream.Close();
                throw ExceptionThrower.CreateException("Error in DecriptFile", x);
            }


            // The chunk buffer holds bufferSize * 1024 bytes, because the -1 and +1 cancel; with
            // the default of 256 that is 262144 bytes.
            byte[] buffer = new byte[(bufferSize * 1024) - 1 + 1];

            CryptoEventArgs e = new CryptoEventArgs
            {
                StartTimeInternal = DateTime.Now
            };

            long bytesTotal = inStream.Length;
            e.BytesTotalInternal = bytesTotal;

            // The header bytes count toward bytesDone, so the loop below stops once the whole
            // file, header included, has been read.
            bytesDone += inStream.Read(fileBeginning, 0, fileBeginning.Length);
            string fileBeginningString = System.Text.Encoding.ASCII.GetString(fileBeginning);
            // The last two characters of the 256-character header are the algorithm code that the
            // encrypt methods append.
            string end = fileBeginningString.Substring(fileBeginningString.Length - 2);

            switch (end)
            {
                case "01":
                    provider = new DESCryptoServiceProvider();
                    break;
                case "02":
                    provider = new RC2CryptoServiceProvider();
                    break;
                case "03":
                    provider = new TripleDESCryptoServiceProvider();
                    break;
                case "04":
                    provider = new RijndaelManaged();
                    break;
                // An unknown code closes both streams and disposes the event args before throwing,
                // so no handles stay open.
                default:
                    inStream.Close();
                    outStream.Close();
                    e.Dispose();
                    throw new ArgumentException(StringResource.GetString("The file format is not recognized."));
            }

            if (provider != null)
            {
                // The key length is the provider's largest legal key size in bytes, so Rijndael
                // gets 256 / 8 = 32 bytes; this must match the encrypt side.
                byte[] key = new byte[(provider.LegalKeySizes[0].MaxSize / 8) - 1 + 1];
                provider.BlockSize = provider.LegalBlockSizes[0].MaxSize;

                byte[] hashedBytes = m_Crypto.HashStringToByteArray(password);
                // The key is the leading key.Length bytes of the password hash, so the hash must
                // be at least that long or Array.Copy throws.
                Array.Copy(hashedBytes, key, key.Length);

                provider.Key = key;
                // The IV is read from characters 127 to 253, where the encrypt side stored its
                // padded Base64 form; Trim removes the padding.
                provider.IV = Convert.FromBase64String(fileBeginningString.Substring(127, 127).Trim());
                // The stored check value is recomputed from the password hash and the stored IV; a
                // mismatch is reported as a wrong password before any data is decrypted.
                if (fileBeginningString.Substring(0, 127).Trim() != m_Crypto.HashStringToBase64String(Convert.ToBase64String(hashedBytes) + Convert.ToBase64String(provider.IV)))
                {
                    inStream.Close();
                    outStream.Close();
                    e.Dispose();
                    provider.Clear();
                    throw new ArgumentException(StringResource.GetString("The password specified is invalid."));
                }
            }

            if (provider != null)
            {
                CryptoStream CryptStream = new CryptoStream(outStream, provider.CreateDecryptor(), CryptoStreamMode.Write);

                // Each chunk is written to the CryptoStream, and then a progress event is raised
                // with the updated byte count and time.
                while (bytesDone < bytesTotal)
                {
                    int bytesWritten = inStream.Read(buffer, 0, buffer.Length);
                    bytesDone += bytesWritten;

                    e.BytesDoneInternal = bytesDone;

                    CryptStream.Write(buffer, 0, bytesWritten);

                    e.EndTimeInternal = DateTime.Now;

                    m_Crypto.OnCryptoProgress(e);

                    // After cancellation the loop stops, but the final block is still flushed and
                    // the streams closed, so outFile ends up holding only the data decrypted so
                    // far.
                    if (e.Cancel)
                        break;
                }

                CryptStream.FlushFinalBlock();

                CryptStream.Close();
                CryptStream.Clear();
            }

            outStream.Close();
            inStream.Close();

            if (provider != null)
                provider.Clear();

            e.EndTimeInternal = DateTime.Now;
            m_Crypto.OnCryptoCompleted(e);
            e.Dispose();

            // Returns the buffer size actually used, so a caller passing 0 gets 256 back.
            return bufferSize;
        }


        /// <summary>
        /// Decrypts a string made by EncryptStringToBase64StringInternal. The string is the
        /// 256-character header followed by Base64 ciphertext, and the plaintext is decoded as
        /// UTF-8.
        /// </summary>
        internal string DecryptStringFromBase64StringInternal(string value, string password)
        {
            SymmetricAlgorithm provider = null;

            if (string.IsNullOrEmpty(value))
                throw new ArgumentNullException(StringResource.GetString("value"), StringResource.GetString("'value' should not be Nothing (null in C#) or String.Empty."));

            if (string.IsNullOrEmpty(password))
                throw new ArgumentNullException(StringResource.GetString("password"), StringResource.GetString("'password' should not be Nothing (null in C#) or String.Empty."));

            // The algorithm code sits at characters 254 and 255; a value shorter than 256
            // characters makes Substring throw.
            string end = value.Substring(254, 2);

            switch (end)
            {
                case "01":
                    provider = new DESCryptoServiceProvider();
                    break;
                case "02":
                    provider = new RC2CryptoServiceProvider();
                    break;
                case "03":
                    provider = new TripleDESCryptoServiceProvider();
                    break;
                case "04":
                    provider = new RijndaelManaged();
                    break;
                // An unrecognized code leaves provider null, so, unlike the file version, the
                // method returns null instead of throwing.
                default:
                    break;
            }

            if (provider != null)
            {
                byte[] key = new byte[(provider.LegalKeySizes[0].MaxSize / 8) - 1 + 1];
                provider.BlockSize = provider.LegalBlockSizes[0].MaxSize;

                byte[] hashedBytes = m_Crypto.HashStringToByteArray(password);
                Array.Copy(hashedBytes, key, key.Length);

                provider.Key = key;
                // Same header layout as the file format: the padded IV at 127..253 and the padded
                // check value at 0..126.
                provider.IV = Convert.FromBase64String(value.Substring(127, 127).Trim());
                if (value.Substring(0, 127).Trim() != m_Crypto.HashStringToBase64String(Convert.ToBase64String(hashedBytes) + Convert.ToBase64String(provider.IV)))
                {
                    provider.Clear();
                    throw new ArgumentException(StringResource.GetString("The password specified is invalid."));
                }
            }

            MemoryStream outStream;
            outStream = new MemoryStream();
            outStream.SetLength(0);
            
            if (provider != null)
            {
                CryptoStream CryptStream = new CryptoStream(outStream, provider.CreateDecryptor(), CryptoStreamMode.Write);
                // Everything after the header is Base64 ciphertext; it is decoded and written in
                // one call.
                CryptStream.Write(Convert.FromBase64String(value.Substring(256)), 0, Convert.FromBase64String(value.Substring(256)).Length);
                CryptStream.FlushFinalBlock();
                // FlushFinalBlock must run before the memory stream is read, or the last block and
                // its padding would be missing.
                string result = System.Text.Encoding.UTF8.GetString(outStream.ToArray());
                outStream.Close();
                CryptStream.Clear();
                provider.Clear();
                return result;
            }
            return null;
        }


        /// <summary>
        /// Encrypts inFile into outFile using the header layout above. When the caller's provider
        /// is null it is replaced through the ref parameter by a new RijndaelManaged. The default
        /// buffer size also flows back through bufferSize. The provider is cleared at the end
        /// either way.
        /// </summary>
        internal void EncryptFileInternal(string inFile, string outFile, string password, ref SymmetricAlgorithm provider, ref int bufferSize)
        {
            FileStream outStream;
            long bytesDone = 0;

            if (bufferSize == 0)
                bufferSize = 256;

            if (string.IsNullOrEmpty(inFile))
                throw new ArgumentNullException(StringResource.GetString("inFile"), StringResource.GetString("'inFile' should not be Nothing (null in C#) or String.Empty."));

            if (string.IsNullOrEmpty(outFile))
                throw new ArgumentNullException(StringResource.GetString("outFile"), StringResource.GetString("'outFile' should not be Nothing (null in C#) or String.Empty."));

            if (string.IsNullOrEmpty(password))
                throw new ArgumentNullException(StringResource.GetString("password"), StringResource.GetString("'password' should not be Nothing (null in C#) or String.Empty."));

            FileStream inStream = new FileStream(inFile, FileMode.Open, FileAccess.Read, FileShare.None, (bufferSize * 1024) - 1);

            try
            {
                outStream = new FileStream(outFile, FileMode.Create, FileAccess.Write, FileShare.None, (bufferSize * 1024) - 1);
            }
            catch (Exception x)
            {
                inStream.Close();
                throw ExceptionThrower.CreateException("Error in EncryptFile", x);
            }


            // Because provider is passed by ref, the caller sees the RijndaelManaged created here.
            if (provider == null)
                provider = new RijndaelManaged();

            byte[] key = new byte[(provider.LegalKeySizes[0].MaxSize / 8) - 1 + 1];
            byte[] buffer = new byte[(bufferSize * 1024) - 1 + 1];

            CryptoEventArgs e = new CryptoEventArgs
            {
                StartTimeInternal = DateTime.Now
            };

            provider.BlockSize = provider.LegalBlockSizes[0].MaxSize;
            
            byte[] hashedBytes = m_Crypto.HashStringToByteArray(password);
            Array.Copy(hashedBytes, key, key.Length);
            
            provider.Key = key;
            // A fresh IV is generated for every call and stored in the header, which is why
            // decryption reads it from there.
            provider.GenerateIV();

            // Builds the first 254 header characters, the check value and the IV, each padded with
            // spaces to 127; this works because both Base64 strings fit within 127 characters.
            string fileBeginning = m_Crypto.HashStringToBase64String(Convert.ToBase64String(hashedBytes) + Convert.ToBase64String(provider.IV)).PadRight(127) + Convert.ToBase64String(provider.IV).PadRight(127);
            // Only these four provider types get a code, and the decrypt methods recognize exactly
            // these four.
            if (provider is DESCryptoServiceProvider)
                fileBeginning += "01";
            else if (provider is RC2CryptoServiceProvider)
                fileBeginning += "02";
            else if (provider is TripleDESCryptoServiceProvider)
                fileBeginning += "03";
            else if (provider is RijndaelManaged)
                fileBeginning += "04";

            long bytesTotal = inStream.Length;
            e.BytesTotalInternal = bytesTotal;

            // The header is written as plain ASCII directly to outStream before the CryptoStream
            // wraps it, so it is not encrypted.
            outStream.Write(System.Text.Encoding.ASCII.GetBytes(fileBeginning), 0, fileBeginning.Length);

            CryptoStream CryptStream = new CryptoStream(outStream, provider.CreateEncryptor(), CryptoStreamMode.Write);
            
            while (bytesDone < bytesTotal)
            {
                int bytesWritten = inStream.Read(buffer, 0, buffer.Length);
                bytesDone += bytesWritten;
                
                e.BytesDoneInternal = bytesDone;

                CryptStream.Write(buffer, 0, bytesWritten);
                
                e.EndTimeInternal = DateTime.Now;

                m_Crypto.OnCryptoProgress(e);
                
                if (e.Cancel)
                    break;
            }
            
            // After cancellation the partial data is still finalized with padding.
            CryptStream.FlushFinalBlock();
            
            CryptStream.Close();
            CryptStream.Clear();

            outStream.Close();
            inStream.Close();
            provider.Clear();

            e.EndTimeInternal = DateTime.Now;
            m_Crypto.OnCryptoCompleted(e);
            e.Dispose();
        }


        /// <summary>
        /// Encrypts a string's UTF-8 bytes and returns the 256-character header followed by the
        /// Base64 ciphertext. The provider defaults and flows back through ref the same way as in
        /// EncryptFileInternal.
        /// </summary>
        internal string EncryptStringToBase64StringInternal(string value, string password, ref SymmetricAlgorithm provider)
        {
            if (string.IsNullOrEmpty(value))
                throw new ArgumentNullException(StringResource.GetString("value"), StringResource.GetString("'value' should not be Nothing (null in C#) or String.Empty."));

            if (string.IsNullOrEmpty(password))
                throw new ArgumentNullException(StringResource.GetString("password"), StringResource.GetString("'password' should not be Nothing (null in C#) or String.Empty."));

            if (provider == null)
                provider = new RijndaelManaged();
            
            byte[] key = new byte[(provider.LegalKeySizes[0].MaxSize / 8) - 1 + 1];
            provider.BlockSize = provider.LegalBlockSizes[0].MaxSize;

            byte[] hashedBytes = m_Crypto.HashStringToByteArray(password);
            Array.Copy(hashedBytes, key, key.Length);

            provider.Key = key;
            provider.GenerateIV();

            string beginning = m_Crypto.HashStringToBase64String(Convert.ToBase64String(hashedBytes) + Convert.ToBase64String(provider.IV)).PadRight(127) + Convert.ToBase64String(provider.IV).PadRight(127);
            if (provider is DESCryptoServiceProvider)
                beginning += "01";
            else if (provider is RC2CryptoServiceProvider)
                beginning += "02";
            else if (provider is TripleDESCryptoServiceProvider)
                beginning += "03";
            else if (provider is RijndaelManaged)
                beginning += "04";
            
            MemoryStream outStream =new MemoryStream();
            outStream.SetLength(0);

            CryptoStream CryptStream = new CryptoStream(outStream, provider.CreateEncryptor(), CryptoStreamMode.Write);
            
            // The whole string is encrypted in one Write, followed by FlushFinalBlock before the
            // bytes are read back.
            CryptStream.Write(System.Text.Encoding.UTF8.GetBytes(value), 0, System.Text.Encoding.UTF8.GetBytes(value).Length);
            CryptStream.FlushFinalBlock();

            // The header is prepended as text, so DecryptStringFromBase64StringInternal can split
            // it off at character 256.
            string result = beginning + Convert.ToBase64String(outStream.ToArray());

            outStream.Close();
            CryptStream.Clear();
            provider.Clear();

            return result;
        }


        /// <summary>
        /// Hashes a file in chunks and returns the hash as Base64, or null if cancelled. A null
        /// provider becomes SHA512Managed, and a zero bufferSize becomes 256; both flow back to the
        /// caller through ref.
        /// </summary>
        internal string HashFileToBase64StringInternal(string file, ref HashAlgorithm provider, ref int bufferSize)
        {
            string result = null;
            long bytesDone = 0;

            if (bufferSize == 0)
                bufferSize = 256;

            if (string.IsNullOrEmpty(file))
                throw new ArgumentNullException(StringResource.GetString("file"), StringResource.GetString("'file' should not be Nothing (null in C#) or String.Empty."));
            
            FileStream inStream = new FileStream(file, FileMode.Open, FileAccess.Read, FileShare.None, (bufferSize * 1024) - 1);

            if (provider == null)
                provider = new SHA512Managed();
            
            byte[] buffer = new byte[(bufferSize * 1024) - 1 + 1];
            // buffer2 only receives TransformBlock's copy of the input; the hash is read from
            // provider.Hash.
            byte[] buffer2 = new byte[(bufferSize * 1024) - 1 + 1];

            CryptoEventArgs e = new CryptoEventArgs
            {
                StartTimeInternal = DateTime.Now
            };

            long bytesTotal = inStream.Length;
            e.BytesTotalInternal = bytesTotal;

            while (bytesDone < bytesTotal)
            {
                int bytesWritten = inStream.Read(buffer, 0, buffer.Length);
                bytesDone += bytesWritten;

                e.BytesDoneInternal = bytesDone;

                // Every chunk is fed with TransformBlock except the one that brings bytesDone up
                // to bytesTotal, which goes through TransformFinalBlock so that provider.Hash
                // becomes available.
                if (bytesDone != bytesTotal)
                    provider.TransformBlock(buffer, 0, bytesWritten, buffer2, 0);
                else
                    provider.TransformFinalBlock(buffer, 0, bytesWritten);

                e.EndTimeInternal = DateTime.Now;

                m_Crypto.OnCryptoProgress(e);

                if (e.Cancel)
                    break;
            }

            // An empty file never enters the loop, so an empty final block is needed to produce
            // the hash of zero bytes.
            if (bytesTotal == 0)
                provider.TransformFinalBlock(buffer, 0, 0);

            inStream.Close();

            // After cancellation TransformFinalBlock may never have run, so the hash is not read
            // and null is returned.
            if (!e.Cancel)
                result = Convert.ToBase64String(provider.Hash);

            provider.Clear();

            e.EndTimeInternal = DateTime.Now;
            m_Crypto.OnCryptoCompleted(e);
            e.Dispose();

            return result;
        }


        /// <summary>
        /// Hashes the ASCII bytes of value and returns the result as Base64. It is static and
        /// defaults to SHA512Managed when provider is null, and the provider is cleared after one
        /// use.
        /// </summary>
        internal static string HashStringToBase64StringInternal(string value, ref HashAlgorithm provider)
        {
            if (string.IsNullOrEmpty(value))
                throw new ArgumentNullException(StringResource.GetString("value"), StringResource.GetString("'value' should not be Nothing (null in C#) or String.Empty."));

            if (provider == null)
                provider = new SHA512Managed();

            // ASCII encoding turns every non-ASCII character into '?', so strings differing only
            // in such characters hash the same.
            byte[] b = System.Text.Encoding.ASCII.GetBytes(value);

            b = provider.ComputeHash(b);

            provider.Clear();

            return Convert.ToBase64String(b);
        }


        /// <summary>
        /// Overwrites a file's whole length with random bytes and, if deleteFile is set and the run
        /// was not cancelled, deletes it afterwards. It returns the buffer size used.
        /// </summary>
        internal int OverwriteFileInternal(string file, int bufferSize, bool deleteFile)
        {
            FileStream outStream;
            long bytesDone = 0;
            Files files = null;

            if (bufferSize == 0)
                bufferSize = 256;

            if (string.IsNullOrEmpty(file))
                throw new ArgumentNullException(StringResource.GetString("file"), StringResource.GetString("'file' should not be Nothing (null in C#) or String.Empty."));

            // For deletion the file is opened through Files.OpenFileForSecureOverwrite, which uses
            // a write-through handle. Otherwise a normal FileStream is opened with bufferSize as
            // its buffer, not multiplied by 1024.
            if (deleteFile)
            {
                files = new Files();
                outStream = files.OpenFileForSecureOverwrite(file);
            }
            else
                outStream = new FileStream(file, FileMode.Open, FileAccess.Write, FileShare.None, bufferSize);

            // A null stream from Files is turned into an IOException here.
            if (outStream == null)
            {
                throw new IOException(StringResource.GetString("The file could not be opened for overwriting."));
            }

            RandomNumberGenerator rnd = RandomNumberGenerator.Create();
            byte[] buffer = new byte[(bufferSize * 1024) - 1 + 1];

            CryptoEventArgs e = new CryptoEventArgs
            {
                StartTimeInternal = DateTime.Now
            };

            long bytesTotal = outStream.Length;
            e.BytesTotalInternal = bytesTotal;

            while (bytesDone < bytesTotal)
            {
                // The last chunk is shrunk to the bytes left, so nothing is written past the end;
                // with a 300000-byte file and a 262144-byte buffer, the second pass writes 37856
                // bytes.
                if (bytesTotal - bytesDone < buffer.Length)
                    buffer = new byte[Convert.ToInt32(bytesTotal - bytesDone - 1) + 1];

                rnd.GetBytes(buffer);
                outStream.Write(buffer, 0, buffer.Length);
                bytesDone += buffer.Length;

                e.BytesDoneInternal = bytesDone;

                e.EndTimeInternal = DateTime.Now;

                m_Crypto.OnCryptoProgress(e);

                if (e.Cancel)
                    break;
            }

            outStream.Close();

            if (files != null)
                files.Dispose();

            // The stream and the Files handle are closed before File.Delete runs; a cancelled
            // overwrite leaves the partly overwritten file in place.
            if (deleteFile && !e.Cancel)
                System.IO.File.Delete(file);

            e.EndTimeInternal = DateTime.Now;
            m_Crypto.OnCryptoCompleted(e);
            e.Dispose();

            // Returns the buffer size actually used, 256 when 0 was passed.
            return bufferSize;
        }


        /// <summary>
        /// Same as HashStringToBase64StringInternal but returns the raw hash bytes; Crypto's
        /// HashStringToByteArray supplies the key material used by the encrypt and decrypt methods.
        /// </summary>
        internal static byte[] HashStringToByteArrayInternal(string value, ref HashAlgorithm provider)
        {
            if (string.IsNullOrEmpty(value))
                throw new ArgumentNullException(StringResource.GetString("value"), StringResource.GetString("'value' should not be Nothing (null in C#) or String.Empty."));

            if (provider == null)
                provider = new SHA512Managed();
            
            byte[] b = System.Text.Encoding.ASCII.GetBytes(value);

            b = provider.ComputeHash(b);

            provider.Clear();

            return b;
        }
    }
}
