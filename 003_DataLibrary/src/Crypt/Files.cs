using System;
using System.Runtime.InteropServices;
using System.Diagnostics.CodeAnalysis;
using System.IO;
using Microsoft.Win32.SafeHandles;

namespace DataLibrary.Crypt
{
    /// <summary>
    /// Wrapper for several VISTA file functions. Specific to this class is the ability to open a file with write access
    /// that can be overwritten without the possibility that Microsoft's VOLUME SHADOW COPY SERVICE will keep a copy.
    /// </summary>
    /// <remarks>
    /// This class is needed to overwrite file, since microsoft's encrypted filesystem (EFS) 
    /// will never overwrite encrypted files in place. Instead EFS writes encrypted clusters to another place and only deletes the original
    /// clusters afterwards. This makes FileStream.Write for overwriting see the original clusters, which are filled randomly. Therefore
    /// we cannot use FileStream.Write for overwriting
    /// See: http://support.microsoft.com/kb/231485
    /// </remarks>
    public class Files : IDisposable
    {
        #region VISTA FILE APIs

        private SafeFileHandle m_OpenHandle;

        #region CloseHandle

        /// <summary>
        /// This function must be used to close the file.
        /// </summary>
        /// <param name="hObject">Handle of the file.</param>
        /// <returns>Returns 1 on success. On every other return, the file was not closed</returns>
        [DllImport("Kernel32.dll")]
        public static extern Int32 CloseHandle(IntPtr hObject);

        #endregion
        

        #region CreateFile

        /// <summary>
        /// Wrapper for Windows API Call CreateFile.
        /// See: http://msdn.microsoft.com/en-us/library/aa363858(v=VS.85).aspx
        /// </summary>
        [DllImport("Kernel32.dll", CharSet = CharSet.Unicode)]
        private static extern IntPtr CreateFile(string lpFileName, FileAccess dwDesiredAccess,
            FileShare dwShareMode, Int32 lpSecurityAttributes, CreationDisposition dwCreationDisposition, FlagsAndAttributes dwFlagsAndAttributes, Int32 hTemplateFile);


        #region Enumerations

        /// <summary>
        /// Specifies the device or file to be created or opened.
        /// </summary>
        /// <remarks>
        /// http://msdn.microsoft.com/en-us/library/aa363858(v=VS.85).aspx
        /// </remarks>
        public enum CreationDisposition : int
        {
            /// <summary>
            /// Creates a new file. The function fails if a specified file exists.
            /// </summary>
            CreateNew = 1,

            /// <summary>
            /// Creates a new file, always. If a file exists, the function overwrites the file, clears the existing attributes, 
            /// combines the specified file attributes, and flags with FILE_ATTRIBUTE_ARCHIVE, but does not set the security 
            /// descriptor that the SECURITY_ATTRIBUTES structure specifies.
            /// </summary>
            CreateAlways = 2,

            /// <summary>
            /// Opens a file or device, only if it exists. If the specified file or device does not exist, the function fails.
            /// </summary>
            OpenExisting = 3,

            /// <summary>
            /// Opens a file, always.
            /// </summary>
            OpenAlways = 4,

            /// <summary>
            /// Opens a file and truncates it so that its size is zero bytes, only if it exists. 
            /// If the specified file does not exist, the function fails.
            /// </summary>
            TruncateExisting = 5
        }


        /// <summary>
        /// The amount of access to the file this function should have.
        /// </summary>
        /// <remarks>
        /// http://msdn.microsoft.com/en-us/library/aa363858(VS.85).aspx
        /// </remarks>
        [SuppressMessage("Microsoft.Design", "CA1028:EnumStorageShouldBeInt32", Justification="Taken from WinAPI")]
        public enum FileAccess : uint
        {
            /// <summary>
            /// Read Access
            /// </summary>
            GenericRead = 0x80000000,

            /// <summary>
            /// Write Access
            /// </summary>
            GenericWrite = 0x40000000,

            /// <summary>
            /// Execute Access
            /// </summary>
            GenericExecute = 0x20000000,

            /// <summary>
            /// All Access
            /// </summary>
            GenericAll = 0x10000000
        }


        /// <summary>
        /// An attribute of the file to get.
        /// </summary>
        /// <remarks>
        /// http://msdn.microsoft.com/en-us/library/aa363858(VS.85).aspx
        /// </remarks>
        [SuppressMessage("Microsoft.Design", "CA1028:EnumStorageShouldBeInt32", Justification="Taken from WinAPI")]
        public enum FlagsAndAttributes : uint
        {
            /// <summary>
            /// The file is being opened or created for backup or restore operation. 
            /// </summary>
            FileFlagBackupSemantics = 0x2000000,

            /// <summary>
            /// The file is to be deleted immediately after all of its handles are closed. 
            /// </summary>
            FileFlagDeleteOnClose = 0x4000000,

            /// <summary>
            /// The file or device is being opened with no system caching for data reads and writes. 
            /// </summary>
            FileFlagNoBuffering = 0x20000000,

            /// <summary>
            /// The file data is requested, but it should continue to be located in remote storage. 
            /// </summary>
            FileFlagOpenNoRecall = 0x100000,

            /// <summary>
            /// Normal reparse point processing will not occur. 
            /// </summary>
            FileFlagOpenReparsePoint = 0x200000,

            /// <summary>
            /// The file or device is being opened or created for asynchronous I/O. 
            /// </summary>
            FileFlagOverlapped = 0x40000000,

            /// <summary>
            /// Access will occur according to POSIX rules. 
            /// </summary>
            FileFlagPosixSemantics = 0x1000000,

            /// <summary>
            /// The file is to be accessed randomly. 
            /// </summary>
            FileFlagRandomAccess = 0x10000000,

            /// <summary>
            /// The file is to be accessed sequentially from beginning to end. 
            /// </summary>
            FileFlagSequentialScan = 0x8000000,

            /// <summary>
            /// Write operations will not go through any intermediate cache. 
            /// </summary>
            FileFlagWriteThrough = 0x80000000
        }


        /// <summary>
        /// The sharing mode of an object, which can be read, write, both, or none.
        /// </summary>
        /// <remarks>
        /// http://msdn.microsoft.com/en-us/library/aa363858(VS.85).aspx
        /// </remarks>
        [Flags()]
        [SuppressMessage("Microsoft.Naming", "CA1008:EnumsShouldHaveZeroValue", Justification="Linux Style")]
        public enum FileShare : int
        {
            /// <summary>
            /// Enables subsequent open operations on an object to request delete access. 
            /// </summary>
            FileShareDelete = 0x4,

            /// <summary>
            /// Enables subsequent open operations on an object to request read access. 
            /// </summary>
            FileShareRead = 0x1,

            /// <summary>
            /// Enables subsequent open operations on an object to request write access. 
            /// </summary>
            FileShareWrite = 0x2
        }

        #endregion

        #endregion

        #endregion

        /// <summary>
        /// Default Constructor
        /// </summary>
        internal Files()
        {
        }


        /// <summary>
        /// See http://msdn.microsoft.com/en-us/library/bb385324(v=VS.100).aspx
        /// </summary>
        public void Dispose()
        {
            Dispose(true);
            GC.SuppressFinalize(this);
        }

        /// <summary>
        /// See http://msdn.microsoft.com/en-us/library/bb385324(v=VS.100).aspx
        /// </summary>
        /// <param name="disposing">true when called from Dispose, false when called from the destructor.</param>
        protected virtual void Dispose(bool disposing)
        {
            // The finalizer leaves the handle alone: a stream still in use shares it, and the
            // handle releases itself once unreachable.
            if (disposing && m_OpenHandle != null && !m_OpenHandle.Equals(IntPtr.Zero))
            {
                m_OpenHandle.Close();
                m_OpenHandle = null;
            }
        }

        /// <summary>
        /// Default Destructor
        /// </summary>
        ~Files()
        {
            Dispose(false);
        }

        /// <summary>
        /// Opens a file for overwriting without EFS touching the file. This function is needed since
        /// Microsoft's EFS will not overwrite files, but copy files and adjust the links to the file. This would
        /// result in non overwritten remnants of encrypted data, which is not desirable.
        /// </summary>
        /// <remarks>
        /// This method will open the file given in <c>path</c> using FILE_FLAG_WRITE_THROUGH and GENERIC_WRITE.
        /// </remarks>
        public FileStream OpenFileForSecureOverwrite(string path)
        {
            //Open the file to get maximum control and to make sure we write to the actual file itself.
            if (m_OpenHandle != null && !m_OpenHandle.Equals(IntPtr.Zero))
            {
                m_OpenHandle.Close();
                m_OpenHandle = null;
            }

            m_OpenHandle = new SafeFileHandle(CreateFile(path, 
                FileAccess.GenericWrite, FileShare.FileShareRead | FileShare.FileShareWrite, 0,
                CreationDisposition.OpenExisting,FlagsAndAttributes.FileFlagWriteThrough,
                0), true);
            if (m_OpenHandle == null)
                return null;

            FileStream fileStream = new FileStream(m_OpenHandle,System.IO.FileAccess.ReadWrite);
            return fileStream;
        }
    }
}
