using System;
using System.Collections;
using System.IO;
using System.Security.Cryptography;
using System.Text;

namespace DataLibrary.Utility.Checksum
{
    /// <summary>
    /// This class can verify the md5 checksums of a files listed in a md5sum compatible checklist file.
    /// </summary>
    public class Md5Verifier
    {
        /// <summary>
        /// Progress callback that can indicate how much files have been already verified from the checklist file.
        /// </summary>
        /// <param name="file">The full name and path of the checked file.</param>
        /// <param name="status">The Md5VerifyStatus instance that gives the result of the verify progress.</param>
        /// <param name="verified">The total count of the verified files.</param>
        /// <param name="success">Number of the files that are found and the computed and the checklist gives the same checksum.</param>
        /// <param name="corrupt">Number of the files that are found but the computed and the checklist doesn't give the same checksum.</param>
        /// <param name="missing">Number of the files that are NOT found on the filesystem..</param>
        /// <param name="total">The total count of the files in the checklist file.</param>
        public delegate void VerifyProgressHandler(
            string file, Md5VerifyStatus status, int verified, int success, int corrupt, int missing, int total);

        /// <summary>
        /// Called when the verify is done to indicate the end of the process.
        /// </summary>
        /// <param name="ex">An exception that was risen while verifing or NULL.</param>
        public delegate void VerifyDoneHandler(Exception ex);

        #region Internal struct

        /// <summary>
        /// Struct for a checklist record.
        /// </summary>
        private struct FileEntry
        {
            private string m_Checksum;
            private string m_File;

            /// <summary>
            /// This property is for the md5 checksum.
            /// </summary>
            public string Checksum
            {
                get
                {
                    return m_Checksum;
                }
                set
                {
                    m_Checksum = value;
                }
            }

            /// <summary>
            /// This property is for the file name.
            /// </summary>
            public string File
            {
                get
                {
                    return m_File;
                }
                set
                {
                    m_File = value;
                }
            }
        }

        #endregion Internal struct

        #region Public init.

        /// <summary>
        /// Creates a new instance of a Md5Verifier object.
        /// </summary>
        /// <param name="filename"></param>
        /// <param name="useEncoding"></param>
        public Md5Verifier(string filename, Encoding useEncoding)
        {
            FileName = filename;
            CheckEncoding = useEncoding;
        }

        #endregion Public init.

        #region Public properties

        /// <summary>
        /// The name of the checklist file that is to be check.
        /// </summary>
        public string FileName { get; set; }

        /// <summary>
        /// The encoding that is used to read the checklist.
        /// </summary>
        public Encoding CheckEncoding { get; set; }

        /// <summary>
        /// Gets the Md5VerifyStatus instance that holds the data of the verify.
        /// </summary>
        public Md5VerifyStatus Status { get; set; }

        #endregion Public properties

        #region Events

        /// <summary>
        /// Triggered when the progress of the verify changes.
        /// </summary>
        public event VerifyProgressHandler VerifyProgress;

        /// <summary>
        /// Triggered when the verify operation is ended.
        /// </summary>
        public event VerifyDoneHandler VerifyDone;

        private void OnVerifyProgress(
            string file, Md5VerifyStatus status, int verified, int success, int corrupt, int missing, int total)
        {
            // Status is set before the handlers run so they can read the current state from it.
            Status = status;
            if (VerifyProgress != null)
            {
                VerifyProgress(file, status, verified, success, corrupt, missing, total);
            }
        }

        private void OnVerifyDone(Exception ex)
        {
            if (VerifyDone != null)
            {
                VerifyDone(ex);
            }
        }

        #endregion Events

        public static string EvaluateHash(string file)
        {
            var md5 = new MD5CryptoServiceProvider();
            // Throws if the file cannot be opened. The result is 32 lowercase hex digits, the
            // md5sum form.
            FileStream fileStream = File.OpenRead(file);
            byte[] md5hash = md5.ComputeHash(fileStream);
            fileStream.Close();

            // BitConverter.ToString gives "AB-CD-..."; the dashes are removed to get plain hex.
            string md5hashString = BitConverter.ToString(md5hash).Replace("-","");

            return md5hashString.ToLower();
        }

        /// <summary>
        /// True only when the file content has the same MD5 as the ASCII bytes of stringResource. A
        /// missing file returns false without hashing anything.
        /// </summary>
        public static bool CompareFileWithStringByHash(string fileName, string stringResource)
        {
            if (!File.Exists(fileName))
            {
                return false;
            }

            var md5 = new MD5CryptoServiceProvider();
            byte[] md5hash = md5.ComputeHash(Encoding.ASCII.GetBytes(stringResource));

            string md5str = BitConverter.ToString(md5hash).Replace("-", "");
            return md5str.ToLower() == EvaluateHash(fileName);
        }

        /// <summary>
        /// Run the verify. The parent thread will be blocked while verifing.
        /// Using separate thread for this operation is recommended if your program has to do something while verify is in progress.
        /// </summary>
        public void DoVerify()
        {
            TextReader sr;
            string line;
            var entries = new ArrayList();

            // Open the file
            try
            {
                // A checklist that cannot be opened is reported through VerifyDone, not thrown,
                // and no progress event fires.
                sr = new StreamReader(FileName, CheckEncoding);
            }
            catch (Exception ex)
            {
                OnVerifyDone(ex);
                return;
            }

            // Read lines from the checklist file
            while ((line = sr.ReadLine()) != null)
                if (line.Length >= 35)
                {
                    // md5sum lines hold 32 hex digits, a two-character separator, then the path.
                    // Shorter lines are skipped. The checksum is compared as written, so uppercase
                    // digits in the checklist count as Bad.
                    var entry = new FileEntry {Checksum = line.Substring(0, 32), File = line.Substring(34)};
                    entries.Add(entry);
                }
            sr.Close();

            // Set the current path to the same path where the checklist file is. 
            try
            {
                // Checklist paths are resolved against the checklist's own folder. This changes
                // the process-wide current directory and leaves it changed.
                DirectoryInfo chkDir = new FileInfo(FileName).Directory;
                if (chkDir != null)
                    Environment.CurrentDirectory = chkDir.FullName;
            }
            catch (Exception ex)
            {
                OnVerifyDone(ex);
                return;
            }

            int verifiedCount = 0;
            int ok = 0;
            int bad = 0;
            int missing = 0;

            // This first event, with status None and the total count, fires even for an empty
            // checklist.
            OnVerifyProgress("", Md5VerifyStatus.None, verifiedCount, ok, bad, missing, entries.Count);

            // An empty checklist ends with VerifyDone(null) right after that first event.
            if (entries.Count < 1)
            {
                OnVerifyDone(null);
                return;
            }

            // One MD5 instance is reused, since HashAlgorithm.ComputeHash resets its state after
            // each call.
            var md5 = new MD5CryptoServiceProvider();

            for (int i = 0; i < entries.Count; i++)
            {
                var fe = (FileEntry) entries[i];

                // The Verifying event carries the counts from before this file.
                OnVerifyProgress(fe.File, Md5VerifyStatus.Verifying, verifiedCount, ok, bad, missing, entries.Count);

                // File.Exists also returns false for paths that cannot be accessed, so those are
                // counted as missing.
                if (File.Exists(fe.File))
                {
                    try
                    {
                        FileStream file = File.OpenRead(fe.File);
                        byte[] hash = md5.ComputeHash(file);
                        file.Close();
                        if (BitConverter.ToString(hash).Replace("-", "").ToLower() == fe.Checksum)
                        {
                            verifiedCount++;
                            ok++;
                            OnVerifyProgress(
                                fe.File, Md5VerifyStatus.Ok, verifiedCount, ok, bad, missing, entries.Count);
                        }
                        else
                        {
                            bad++;
                            verifiedCount++;
                            OnVerifyProgress(
                                fe.File, Md5VerifyStatus.Bad, verifiedCount, ok, bad, missing, entries.Count);
                        }
                    }
                    catch
                    {
                        // Read failures are counted as corrupt with status Error. verifiedCount
                        // always equals ok + bad + missing.
                        verifiedCount++;
                        bad++;
                        OnVerifyProgress(
                            fe.File, Md5VerifyStatus.Error, verifiedCount, ok, bad, missing, entries.Count);
                    }
                }
                else
                {
                    verifiedCount++;
                    missing++;
                    OnVerifyProgress(
                        fe.File, Md5VerifyStatus.FileNotFound, verifiedCount, ok, bad, missing, entries.Count);
                }
            }
            // Exceptions raised inside the loop never reach this handler; it always gets null.
            OnVerifyDone(null);
        }
    }
}
