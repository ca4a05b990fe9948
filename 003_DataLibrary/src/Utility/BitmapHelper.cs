using System.Drawing;
using DataLibrary.UtilityClasses;
using System.IO;

namespace DataLibrary.Utility
{
    /// <summary>
    /// This class is used to perform different operation on bitmaps.
    /// </summary>
    public class BitmapHelper
    {
        /// <summary>
        /// Specifies a transparent color, makes it transparent, and saves the file on disk.
        /// </summary>
        /// <param name="bitmap">The bitmap.</param>
        /// <param name="transparentColor">Color of the transparent.</param>
        /// <param name="fileName">Name of the file.</param>
        public static void MakeTransparentAndSaveToDisk(Bitmap bitmap, Color transparentColor, string fileName)
        {
            bitmap.MakeTransparent(transparentColor);
            // The PNG is written to a memory stream first. It is closed before being handed to the
            // saver, so the saver must read a closed MemoryStream, which still allows ToArray.
            MemoryStream memStream = new MemoryStream();
            bitmap.Save(memStream, System.Drawing.Imaging.ImageFormat.Png);
            memStream.Close();
            SaverHelper.SaveStreamToFile(memStream, fileName, false);
        }

        /// <summary>
        /// Safely returns an Image without locking the file.
        /// </summary>
        /// <param name="path"></param>
        /// <returns></returns>
        public static Image SafeImageFromFile(string path)
        {
            // Copying the image into a new Bitmap lets both the stream and the source image be
            // disposed, so the file is not left locked.
            using (FileStream stream = new FileStream(path, FileMode.Open, FileAccess.Read))
            using (Image image = Image.FromStream(stream))
                return new Bitmap(image);
        }
    }
}
