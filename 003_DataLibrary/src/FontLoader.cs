using System.Collections.Generic;
using System.Drawing;
using System.Drawing.Text;

namespace DataLibrary
{
    /// <summary>
    /// Loads fonts from files into private collections so they need not be installed in Windows.
    /// </summary>
    public class FontLoader
    {
        private static readonly List<PrivateFontCollection> loadedCollections = new List<PrivateFontCollection>();
        /// <summary>
        /// Loads a font definition from file, returns its font family as well
        /// as the loaded font definition file, so that the font file can be later disposed by the caller.
        /// 
        /// Can be used to load fonts in memory rather than installing them in windows.
        /// 
        /// Make sure to dispose of the Font definition (PrivateFontCollection fdc).
        /// </summary>
        /// <returns></returns>
        public static FontFamily LoadFontFamily(string fileName, out PrivateFontCollection fontCollection)
        {
            fontCollection = new PrivateFontCollection();
            fontCollection.AddFontFile(fileName);
            // Only the first family in the file is returned; a file with several families loses
            // the rest.
            return fontCollection.Families[0];
        }

        /// <summary>
        /// Loads the font from specified file if it has not been already loaded.
        /// If the font has already been loaded, it uses the given family and creates a new font object without a reference to the fdc object.
        /// </summary>
        /// <param name="fontFileName"></param>
        /// <param name="size"></param>
        /// <param name="fontStyle"></param>
        /// <param name="family"></param>
        /// <returns></returns>
        public static Font GetFont(string fontFileName, float size, FontStyle fontStyle, ref FontFamily family)
        {
            // A non-null family is reused, so the file name is read only on the first call for
            // each cached family.
            if (family == null)
            {
                PrivateFontCollection fontCollection;
                // This collection is kept referenced so it stays alive while the family remains
                // in use.
                family = LoadFontFamily(fontFileName, out fontCollection);
                lock (loadedCollections)
                {
                    loadedCollections.Add(fontCollection);
                }
            }

            return new Font(family, size, fontStyle);
        }
    }
}
