/*
 * Keeps a directory's log files under a configured count and creates empty log files, reporting
 * failures to the global logger.
 */
using System;
using System.IO;
using CoreLibrary.Logging;
using CoreLibrary.Interfaces.Arguments;
using CoreLibrary.Model;

namespace AppUtilities
{
    class LogFileMaintenance
    {
        public static int GetMaxFileCount()
        {
            // The limit comes from the argument getter; when no value is stored, 10 is written
            // back and returned, and with no getter at all 10 is returned.
            var count = GlobalVariables.GetArgumentGetter?.Invoke()?.GetIntegerFromArguments(App.Text.StringTable.GetText18());
            if (!count.HasValue)
            {
                GlobalVariables.GetArgumentGetter?.Invoke()?.SetIntegerFromArguments(App.Text.StringTable.GetText18(), 10);
            }
            return count ?? 10;
        }

        public static void SetMaxFileCount(int count)
        {
            GlobalVariables.GetArgumentGetter?.Invoke()?.SetIntegerFromArguments(App.Text.StringTable.GetText18(), count);
        }

        public static void DeleteOldFiles(IArgumentGetterBase argumentGetter, string directory, string searchPattern)
        {
            if (directory != null)
            {
                int maxFiles = GetMaxFileCount();

                var files = Directory.GetFiles(directory, searchPattern);
                // Files are sorted by name only when some must go; with 13 files and a limit of
                // 10, the first 3 in sort order are deleted.
                if (files.Length > maxFiles)
                {
                    Array.Sort(files);
                }

                for (int index = 0; index < files.Length - GetMaxFileCount(); index++)
                {
                    File.Delete(files[index]);
                }
            }
        }

        public static void CreateLogFile(string path)
        {
            FileStream stream = null;
            try
            {
                // FileMode.Create truncates an existing file and the stream is closed at once,
                // leaving an empty file; a failure goes to the global logger's Fatal with the path
                // appended.
                stream = new FileStream(path, FileMode.Create);
            }
            catch (Exception ex)
            {
                LoggerFactory.Instance.GetGlobalLogger().Fatal(ex, App.Text.StringTable.GetText19() + path);
            }
            finally
            {
                stream?.Close();
            }
        }
    }
}
