using System;
using System.Security.Cryptography;

namespace DataLibrary.Crypt
{
    /// <summary>
    /// Provides cryptographic methods for encrypting, decrypting, hashing, and overwriting files and strings.
    /// </summary>
    public class Crypto : IDisposable
    {
        private readonly CryptoInternal m_Cryptointernal;

        /// <summary>
        /// Initializes a new instance of the <see cref="Crypto"/> class.
        /// </summary>
        public Crypto()
        {
            m_Cryptointernal = new CryptoInternal(this);
        }

        public delegate void CryptoCompletedEventHandler(object sender, CryptoEventArgs e);

        public delegate void CryptoProgressEventHandler(object sender, CryptoEventArgs e);

        /// <summary>
        /// Event fired when an encryption, decryption, or overwrite operation has completed.
        /// </summary>
        public event CryptoCompletedEventHandler CryptoCompleted;

        internal void OnCryptoCompleted(CryptoEventArgs e)
        {
            if (CryptoCompleted != null)
                CryptoCompleted(this, e);
        }

        /// <summary>
        /// Event fired when each chunk of a file is encrypted, decrypted, overwritten, or hashed. 
        /// </summary>
        public event CryptoProgressEventHandler CryptoProgress;

        internal void OnCryptoProgress(CryptoEventArgs e)
        {
            if (CryptoProgress != null)
                CryptoProgress(this, e);
        }

        /// <summary>
        /// Decrypts a file using the given password.
        /// </summary>
        /// <param name="inFile">The full file path of the input file to decrypt.</param>
        /// <param name="outFile">The full file path of the output file after decryption.</param>
        /// <param name="password">The password to use for decryption.</param>
        public void DecryptFile(string inFile, string outFile, string password)
        {
            DecryptFile(inFile, outFile, password, 0);
        }

        /// <summary>
        /// Decrypts a file using the given password.
        /// </summary>
        /// <param name="inFile">The full file path of the input file to decrypt.</param>
        /// <param name="outFile">The full file path of the output file after decryption.</param>
        /// <param name="password">The password to use for decryption.</param>
        /// <param name="bufferSize">The amount of data to read, decrypt, and write at a given time from and to disk.</param> 
        public void DecryptFile(string inFile, string outFile, string password, int bufferSize)
        {
            m_Cryptointernal.DecryptFileInternal(inFile, outFile, password, bufferSize);
        }

        /// <summary>
        /// Decrypts a Base64-encoded string using the given password.
        /// </summary>
        /// <param name="value">The Base64-encoded string to decrypt.</param>
        /// <param name="password">The password to use for decryption.</param>
        public string DecryptStringFromBase64String(string value, string password)
        {
            return m_Cryptointernal.DecryptStringFromBase64StringInternal(value, password);
        }

        /// <summary>
        /// Releases all resources used by the <see cref="Crypto"/> object.
        /// </summary>
        public void Dispose()
        {
            Dispose(true);
            GC.SuppressFinalize(this);
        }

        protected virtual void Dispose(bool disposing)
        {

        }

        /// <summary>
        /// Encrypts a file using the given password.
        /// </summary>
        /// <param name="inFile">The full file path of the input file to encrypt.</param>
        /// <param name="outFile">The full file path of the output file after encryption.</param>
        /// <param name="password">The password to use for encryption. The password is also used for decryption.</param>
        public void EncryptFile(string inFile, string outFile, string password)
        {
            EncryptFile(inFile, outFile, password, null, 0);
        }

        /// <summary>
        /// Encrypts a file using the given password.
        /// </summary>
        /// <param name="inFile">The full file path of the input file to encrypt.</param>
        /// <param name="outFile">The full file path of the output file after encryption.</param>
        /// <param name="password">The password to use for encryption. The password is also used for decryption.</param> 
        /// <param name="provider">The algorithm provider to use for encryption, such as <see cref="RijndaelManaged"/>, <see cref="AesManaged"/>, and <see cref="TripleDES"/>.</param>
        public void EncryptFile(string inFile, string outFile, string password, SymmetricAlgorithm provider)
        {
            EncryptFile(inFile, outFile, password, provider, 0);
        }

        /// <summary>
        /// Encrypts a file using the given password.
        /// </summary>
        /// <param name="inFile">The full file path of the input file to encrypt.</param>
        /// <param name="outFile">The full file path of the output file after encryption.</param>
        /// <param name="password">The password to use for encryption. The password is also used for decryption.</param>
        /// <param name="provider">The algorithm provider to use for encryption, such as <see cref="RijndaelManaged"/>, <see cref="AesManaged"/>, and <see cref="TripleDES"/>.</param>
        /// <param name="bufferSize">The amount of data to read, encrypt, and write at a given time from and to disk.</param>
        public void EncryptFile(string inFile, string outFile, string password, SymmetricAlgorithm provider, int bufferSize)
        {
            m_Cryptointernal.EncryptFileInternal(inFile, outFile, password, ref provider, ref bufferSize);
        }

        /// <summary>
        /// Encrypts a string using the given password.
        /// </summary>
        /// <param name="value">The string to encrypt.</param>
        /// <param name="password">The password to use for encryption. The password is also used for decryption.</param>        
        public string EncryptStringToBase64String(string value, string password)
        {
            return EncryptStringToBase64String(value, password, null);
        }

        /// <summary>
        /// Encrypts a string using the given password.
        /// </summary>
        /// <param name="value">The string to encrypt.</param>
        /// <param name="password">The password to use for encryption. The password is also used for decryption.</param>   
        /// <param name="provider">The algorithm provider to use for encryption, such as <see cref="RijndaelManaged"/>, <see cref="AesManaged"/>, and <see cref="TripleDES"/>.</param>
        public string EncryptStringToBase64String(string value, string password, SymmetricAlgorithm provider)
        {
            return m_Cryptointernal.EncryptStringToBase64StringInternal(value, password, ref provider);
        }

        ~Crypto()
        {
            Dispose(false);
        }

        /// <summary>
        /// Returns a string serving as a hashed version of a file.
        /// </summary>
        /// <param name="file">The full file path of the file to hash.</param>        
        public string HashFileToBase64String(string file)
        {
            return HashFileToBase64String(file, null, 0);
        }

        /// <summary>
        /// Returns a string serving as a hashed version of a file.
        /// </summary>
        /// <param name="file">The full file path of the file to hash.</param>
        /// <param name="provider">The algorithm to use when hashing.</param>
        public string HashFileToBase64String(string file, HashAlgorithm provider)
        {
            return HashFileToBase64String(file, provider, 0);
        }

        /// <summary>
        /// Returns a string serving as a hashed version of a file.
        /// </summary>
        /// <param name="file">The full file path of the file to hash.</param>
        /// <param name="provider">The algorithm to use when hashing.</param>
        /// <param name="bufferSize">The amount of data to read and hash at a given time from disk.</param> 
        public string HashFileToBase64String(string file, HashAlgorithm provider, int bufferSize)
        {
            return m_Cryptointernal.HashFileToBase64StringInternal(file, ref provider, ref bufferSize);
        }

        /// <summary>
        /// Hashes a string.
        /// </summary>
        /// <param name="value">The string to hash</param>
        public string HashStringToBase64String(string value)
        {
            return HashStringToBase64String(value, null);
        }

        /// <summary>
        /// Hashes a string.
        /// </summary>
        /// <param name="value">The string to hash</param>
        /// <param name="provider">The algorithm to use when hashing.</param>
        public string HashStringToBase64String(string value, HashAlgorithm provider)
        {
            return CryptoInternal.HashStringToBase64StringInternal(value, ref provider);
        }

        public byte[] HashStringToByteArray(string value)
        {
            return HashStringToByteArray(value, null);
        }

        public byte[] HashStringToByteArray(string value, HashAlgorithm provider)
        {
            return CryptoInternal.HashStringToByteArrayInternal(value, ref provider);
        }

        /// <summary>
        /// Overwrites a file and then deletes it.
        /// </summary>
        /// <param name="file">The full file path of the file to overwrite.</param>        
        public void OverwriteFile(string file)
        {
            OverwriteFile(file, 0, true);
        }

        /// <summary>
        /// Overwrites a file.
        /// </summary>
        /// <param name="file">The full file path of the file to overwrite.</param>
        /// <param name="deleteFile">True to delete the file after overwrite is complete; otherwise, false.</param>
        public void OverwriteFile(string file, bool deleteFile)
        {
            OverwriteFile(file, 0, deleteFile);
        }

        /// <summary>
        /// Overwrites a file and then deletes it.
        /// </summary>
        /// <param name="file">The full file path of the file to overwrite.</param>        
        /// <param name="bufferSize">The amount of data to read and write at a given time from and to disk.</param>
        public void OverwriteFile(string file, int bufferSize)
        {
            OverwriteFile(file, bufferSize, true);
        }

        /// <summary>
        /// Overwrites a file.
        /// </summary>
        /// <param name="file">The full file path of the file to overwrite.</param>        
        /// <param name="bufferSize">The amount of data to read and write at a given time from and to disk.</param>
        /// <param name="deleteFile">True to delete the file after overwrite is complete; otherwise, false.</param>
        public void OverwriteFile(string file, int bufferSize, bool deleteFile)
        {            
                m_Cryptointernal.OverwriteFileInternal(file, bufferSize, deleteFile);
        }
    }

    public class CryptoEventArgs : IDisposable
    {
        /// <summary>
        /// The number of bytes completed of the process: encryption, decryption, overriding, or hashing.
        /// </summary>
        public long BytesDone { get; private set; }

        internal long BytesDoneInternal
        {
            set
            {
                BytesDone = value;
            }
        }

        /// <summary>
        /// The amount data processed per second in bytes.
        /// </summary>
        public double BytesPerSecond
        {
            get
            {
                return BytesDone / EndTime.Subtract(StartTime).TotalSeconds;
            }
        }

        /// <summary>
        /// The total number of bytes to process.
        /// </summary>
        public long BytesTotal { get; private set; }

        internal long BytesTotalInternal
        {
            set
            {
                BytesTotal = value;
            }
        }

        /// <summary>
        /// Gets or sets a value indicating whether the process should be cancelled.
        /// </summary>
        public bool Cancel { get; set; }

        /// <summary>
        /// The date and time when the process ended.
        /// </summary>
        public DateTime EndTime { get; private set; }

        internal DateTime EndTimeInternal
        {
            set
            {
                EndTime = value;
            }
        }

        /// <summary>
        /// The percentage of the process completed.
        /// </summary>
        public double PercentageDone
        {
            get
            {
                return (double)BytesDone / (double)BytesTotal * (double)100;
            }
        }

        /// <summary>
        /// The date and time when the process started.
        /// </summary>
        public DateTime StartTime { get; private set; }

        internal DateTime StartTimeInternal
        {
            set
            {
                StartTime = value;
            }
        }

        /// <summary>
        /// The amount of time that has to pass before the process is completed.
        /// </summary>
        public TimeSpan TimeLeft
        {
            get
            {
                return TimeSpan.FromSeconds((BytesTotal - BytesDone) / BytesPerSecond);
            }
        }

        public void Dispose()
        {
            Dispose(true);
            GC.SuppressFinalize(this);
        }

        protected virtual void Dispose(bool disposing)
        {

        }

        ~CryptoEventArgs()
        {
            Dispose(false);
        }
    }
}
