/*
 * Maps a file name to a MIME type string by looking only at its last four characters, lowercased.
 * Anything unrecognised falls back to application/octet-stream.
 */
using System;

namespace DataLibrary.Utility.Data
{
    public class MimeHelper
    {
        /// <summary>
        /// Mengembalikan string MIME Tipe berdasarkan extension file yang di cantumkan
        /// </summary>
        /// <param name="strFileName"></param>
        /// <returns></returns>
        public static string ArrangeMimeTipe(string strFileName)
        {
            if (strFileName == null)
            {
                strFileName = string.Empty;
            }
            // Names shorter than four characters, including a null name, get an empty key and so
            // return the octet-stream default. A name such as "report.PDF" gives ".pdf", which has
            // no case below and also falls back.
            var fileExtention = strFileName.Length >= 4
                                    ? strFileName.Substring(strFileName.Length - 4).ToLower()
                                    : string.Empty;
            // A three-letter extension such as .js leaves one extra character in the
            // four-character suffix, so "app.js" yields "p.js", which is normalised to ".js" here.
            if (fileExtention.EndsWith(".js"))
            {
                fileExtention = ".js";
            }
            switch (fileExtention)
            {
                case ".asf":
                    return "video/x-ms-asf";
                case ".avi":
                    return "video/avi";
                case ".doc":
                    return "application/msword";
                case ".zip":
                    return "application/zip";
                case ".xls":
                    return "application/vnd.ms-excel";
                case ".gif":
                    return "image/gif";
                case ".jpg":
                // Four-letter extensions are matched without their dot, so any name ending in
                // jpeg, mpeg or html matches these cases.
                case "jpeg":
                    return "image/jpeg";
                case ".wav":
                    return "audio/wav";
                case ".mp3":
                    return "audio/mpeg3";
                case ".mpg":
                case "mpeg":
                    return "video/mpeg";
                case ".rtf":
                    return "application/rtf";
                case ".htm":
                case "html":
                    return "text/html";
                case ".txt":
                    return "text/plain";
                case ".asp":
                    return "text/asp";
                case ".js":
                    return "text/javascript";
                case ".csv":
                    return "text/csv";
                default:
                    return "application/octet-stream";
            }
        }
    }
}
