/*
 * Deletes a directory tree children first, so a child that cannot be deleted is logged on its own
 * while its siblings are still attempted; a missing directory is ignored.
 */
using System.IO;
using CoreLibrary.Interfaces.Logging;
using CoreLibrary.Logging;

namespace DataLibrary.Utility
{
	public class DirectoryDeleter
	{
	    private static readonly ILogger Log = LoggerFactory.Instance.GetLogger();

		public static void RecursiveDelete(string baseDir)
		{
			RecursiveDelete(new DirectoryInfo(baseDir));
		}

		public static void RecursiveDelete(DirectoryInfo baseDir)
		{
			if (!baseDir.Exists)
				return;

			foreach (var dir in baseDir.EnumerateDirectories())
			{
				RecursiveDelete(dir);
			}
			// Errors are logged and swallowed, so the caller never sees a failure.
			try
			{
				baseDir.Delete(true);
			}
			catch (System.Exception ex)
			{
				Log.Error(ExceptionLogger.GetExceptionMessage(System.Reflection.MethodBase.GetCurrentMethod()) + " - " + ex);
			}
		}
	}
}
