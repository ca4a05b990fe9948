using System.IO;
using DataLibrary.Utility.Win32;

namespace DataLibrary.UtilityClasses
{
  public class SaverHelper
  {
    /// <summary>
    /// Only the stream's content up to its Length is written; unused capacity of the internal
    /// buffer does not end up in the file.
    /// </summary>
    public static void SaveStreamToFile(MemoryStream memoryStream, string fileName, bool useImpersonation)
    {
      SaveByteArrayToFile(memoryStream.ToArray(), fileName, useImpersonation);
    }

    public static void SaveByteArrayToFile(byte[] buffer, string fileName, bool useImpersonation)
    {
      if (useImpersonation)
        Impersonator.Impersonate();
      try
      {
        // An existing file is deleted first, so the new content fully replaces it instead of
        // overlaying a longer old file.
        if (File.Exists(fileName))
          File.Delete(fileName);
        var fileStream = File.Create(fileName);
        fileStream.Write(buffer, 0, buffer.Length);
        fileStream.Close();
      }
      finally
      {
        if (useImpersonation)
          Impersonator.UndoImpersonation();
      }
    }
  }
}
