using System.Runtime.InteropServices;
using System.Text;

namespace UtilityLibrary
{
    /// <summary>
    /// See http://www.codeproject.com/KB/cs/ManagedToNative_String.aspx
    /// </summary>
    public class Utf8Utility
    {
        #region UTF-8

        /// <summary>
        /// Converts a .Net UTF-8 string to a C++ string.
        /// </summary>
        /// <param name="managedString">A .Net string.</param>
        /// <returns></returns>
        public static System.IntPtr NativeUtf8FromString(string managedString)
        {
            // One extra byte is left at zero as the terminating NUL that native code expects.
            var buffer = new byte[Encoding.UTF8.GetByteCount(managedString) + 1];
            Encoding.UTF8.GetBytes(managedString, 0, managedString.Length, buffer, 0);

            // The caller owns this HGlobal block and must release it with Marshal.FreeHGlobal.
            var nativeUtf8 = Marshal.AllocHGlobal(buffer.Length);
            Marshal.Copy(buffer, 0, nativeUtf8, buffer.Length);

            return nativeUtf8;
        }

        /// <summary>
        /// Converts a UTF-8 C++ string to .Net string object.
        /// </summary>
        /// <param name="nativeUtf8">A C++ style UTF-8 string.</param>
        /// <returns></returns>
        public static string StringFromNativeUtf8(System.IntPtr nativeUtf8)
        {
            // Scans for the NUL terminator, so the pointer must reference a zero-terminated
            // buffer; a string "ab" ends after 2 bytes.
            var length = 0;

            while (Marshal.ReadByte(nativeUtf8, length) != 0)
            {
                length++;
            }

            var buffer = new byte[length];
            Marshal.Copy(nativeUtf8, buffer, 0, buffer.Length);

            return Encoding.UTF8.GetString(buffer);
        }
        #endregion // UTF-8

        #region Non-UTF-8

        /// <summary>
        /// Converts a .Net string to a C or C++ ASCII string.
        /// </summary>
        /// <param name="managedString">A .Net string.</param>
        /// <returns></returns>
        public static System.IntPtr NativeSingleByteFromString(string managedString)
        {
            // Characters outside ASCII are written as '?', and the extra zero byte terminates the
            // string.
            var buffer = new byte[Encoding.ASCII.GetByteCount(managedString) + 1];
            Encoding.ASCII.GetBytes(managedString, 0, managedString.Length, buffer, 0);

            // Caller must free this block with Marshal.FreeHGlobal.
            var nativeAscii = Marshal.AllocHGlobal(buffer.Length);
            Marshal.Copy(buffer, 0, nativeAscii, buffer.Length);

            return nativeAscii;
        }

        /// <summary>
        /// Converts a ASCII C++ string to .Net string object.
        /// </summary>
        /// <param name="nativeAscii">A C or C++ style string.</param>
        /// <returns></returns>
        public static string StringFromNativeSingleByte(System.IntPtr nativeAscii)
        {
            // Reads up to the first zero byte; bytes above 127 decode as '?'.
            var length = 0;

            while (Marshal.ReadByte(nativeAscii, length) != 0)
            {
                length++;
            }

            var buffer = new byte[length];
            Marshal.Copy(nativeAscii, buffer, 0, buffer.Length);

            return Encoding.ASCII.GetString(buffer);
        }
        #endregion
    }
}
