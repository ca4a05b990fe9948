// Stand-in for the MimeTypeMap package (not served): MimeTypes.MimeTypeMap.GetMimeType gives the
// MIME type of a file extension, handing the lookup on to the served MimeTypesMap.
using System;

namespace MimeTypes
{
    public static class MimeTypeMap
    {
        public static string GetMimeType(string extension)
        {
            if (extension == null)
                throw new ArgumentNullException(nameof(extension));
            return HeyRed.Mime.MimeTypesMap.GetMimeType(extension.StartsWith(".") ? "file" + extension : "file." + extension);
        }
    }
}
