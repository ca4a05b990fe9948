using System.IO;
using DataLibrary.Utility.Win32;

namespace DataLibrary.UtilityClasses
{
  public class SaverHelper
  {
    /// <summary>
    /// The whole internal buffer is written, so unused capacity past the stream's Length ends up in
    /// the file too.
    /// </summary>
    public static void SaveStreamToFile(MemoryStream memoryStream, string fileName, bool useImpersonation)
    {
      SaveByteArrayToFile(memoryStream.GetBuffer(), fileName, useImpersonation);
    }

    public static void SaveByteArrayToFile(byte[] buffer, string fileName, bool useImpersonation)
    {
      if (useImpersonation)
        Impersonator.Impersonate();
      // An existing file is deleted first, so the new content fully replaces it instead of
      // overlaying a longer old file.
      if (File.Exists(fileName))
        File.Delete(fileName);
      var fileStream = File.Create(fileName);
      fileStream.Write(buffer, 0, buffer.Length);
      fileStream.Close();
      if (useImpersonation)
        Impersonator.UndoImpersonation();
    }
  }
}
