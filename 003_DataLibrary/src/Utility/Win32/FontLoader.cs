using System.Drawing;
using System.Drawing.Text;
using System.IO;
using System.Reflection;
using System.Runtime.InteropServices;
using DataLibrary.EmbeddedResources;

namespace DataLibrary.Utility.Win32
{
    /// <summary>
    /// Loads fonts dinamically
    /// </summary>
    public class FontLoader
    {
        /// <summary>
        /// Loads the font from resource.
        /// </summary>
        /// <param name="assembly">The assembly.</param>
        /// <param name="resourceName">Name of the resource.</param>
        /// <param name="size">The size.</param>
        /// <returns></returns>
        public static Font LoadFontFromResource(Assembly assembly, string resourceName, int size)
        {
            // Only the first family in the collection is used, at regular style; size is in
            // points.
            PrivateFontCollection myfonts = GetFontCollection(assembly, resourceName);
            return new Font(myfonts.Families[0], size, FontStyle.Regular);
        }

        /// <summary>
        /// Gets the font collection.
        /// </summary>
        /// <param name="assembly">The assembly.</param>
        /// <param name="resourceName">Name of the resource.</param>
        /// <returns></returns>
        private static PrivateFontCollection GetFontCollection(Assembly assembly, string resourceName)
        {
            PrivateFontCollection fontCollection = new PrivateFontCollection();
            ResourcesHelper.LoadedAssembly = assembly;
            MemoryStream memoryStream = new MemoryStream();
            // The resource is copied into memory, and GetBuffer still works after Close.
            ResourcesHelper.SaveResource(resourceName, memoryStream);
            memoryStream.Close();
            // GetBuffer returns the whole internal buffer, which can be longer than the written
            // data, and that full length is passed on.
            byte[] fontBytesBuffer = memoryStream.GetBuffer();
            unsafe
            {
                // The data is copied to unmanaged memory that stays valid for the collection's lifetime.
                {
                    System.IntPtr pMemoryFont = Marshal.AllocCoTaskMem(fontBytesBuffer.Length);
                    Marshal.Copy(fontBytesBuffer, 0, pMemoryFont, fontBytesBuffer.Length);
                    fontCollection.AddMemoryFont(pMemoryFont, fontBytesBuffer.Length);
                }
            }
            return fontCollection;
        }
    }
}
