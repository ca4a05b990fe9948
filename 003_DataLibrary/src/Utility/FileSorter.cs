/*
 * Sorts files under a root into date-named folders, renames yyyyMMdd folders to yyyy-MM-dd,
 * rewrites timestamps and prunes empty directories. PutFilesInRightDirectory and
 * PatchDirectoryNames both funnel into MoveFilesToTargetPath. That method takes a date from the
 * file name or its timestamps and finds or creates a matching top-level folder. It then uses
 * EnsureNotExistance to pick a free name or drop a same-size duplicate. Paths are split and built
 * with a backslash, so they must use that separator.
 */
using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Text.RegularExpressions;
using DataLibrary.DataAccess.Utility;

namespace DataLibrary.Utility
{
	public class FileSorter
	{
		/// <summary>
		/// Works bottom-up: each subdirectory is cleared of empty children before its own emptiness
		/// is checked, and rootPath itself is removed when nothing is left in it.
		/// </summary>
		public static void DeleteEmptyDirectories(string rootPath)
		{
			List<string> paths = new List<string>(Directory.GetDirectories(rootPath, "*", SearchOption.TopDirectoryOnly));
			for (int i = 0; i < paths.Count; i++)
			{
				string path = paths[i];
				foreach (string subPath in Directory.GetDirectories(path, "*", SearchOption.TopDirectoryOnly))
				{
					// The recursive call may already have deleted subPath, hence the Exists check
					// before the emptiness test.
					DeleteEmptyDirectories(subPath);
					if (Directory.Exists(subPath) && Directory.GetFiles(subPath).Length == 0 &&
						Directory.GetDirectories(subPath, "*", SearchOption.TopDirectoryOnly).Length == 0)
					{
						Directory.Delete(subPath);
					}
				}
				if (Directory.GetFiles(path).Length == 0 &&
						Directory.GetDirectories(path, "*", SearchOption.TopDirectoryOnly).Length == 0)
				{
					Directory.Delete(path);
				}
			}
			if (Directory.GetFiles(rootPath).Length == 0 &&
						Directory.GetDirectories(rootPath, "*", SearchOption.TopDirectoryOnly).Length == 0)
			{
				Directory.Delete(rootPath);
			}
		}

		public static void PutFilesInRightDirectory(string rootPath, AskConfirmDelegate askConfirm)
		{
			// The directory list is taken once, before any move, with the root first; folders
			// created during the run are not revisited, and emptied source folders stay.
			List<string> paths = new List<string>(Directory.GetDirectories(rootPath, "*", SearchOption.AllDirectories));
			paths.Insert(0, rootPath);
			for (int i = 0; i < paths.Count; i++)
			{
				MoveFilesToTargetPath(rootPath, paths[i], null, askConfirm);
			}
		}

		public static void TouchFilesInDirectory(string rootPath, AskConfirmDelegate askConfirm, DateTime date, int daysToLookBack, int range)
		{
			List<string> paths = new List<string>(Directory.GetDirectories(rootPath, "*", SearchOption.AllDirectories));
			paths.Insert(0, rootPath);
			// One Random serves the whole run, so successive GetTimes calls draw from one
			// sequence.
			Random rnd = new Random();
			for (int i = 0; i < paths.Count; i++)
			{
				TouchFilesInTargetPath(rootPath, paths[i], null, askConfirm, date, daysToLookBack, range, rnd);
			}
		}

		private static void MoveFilesToTargetPath(string rootPath, string sourcePath, string destinationDirectoryName, AskConfirmDelegate askConfirm)
		{
			// A listed directory may no longer exist by the time it is reached.
			if (!Directory.Exists(sourcePath))
				return;
			string[] files = Directory.GetFiles(sourcePath);
			bool generateDestinationDirectoryName = destinationDirectoryName == null;
			for (int k = 0; k < files.Length; k++)
			{
				var file = files[k];
				if (generateDestinationDirectoryName)
				{
					destinationDirectoryName = GetTargetDirectoryName(file);
				}
				// Only the last path segment is used as the search prefix; this matters when the
				// name was passed in, or was set to a full path while handling the previous file.
				if (destinationDirectoryName.Contains('\\'))
					destinationDirectoryName = destinationDirectoryName.Substring(
						destinationDirectoryName.LastIndexOf('\\') + 1);
				// Any top-level folder starting with the date matches, so "2020-05-01" finds
				// "2020-05-01 - Trip", and the first match wins.
				string[] possibleDestinationDirectories =
					Directory.GetDirectories(rootPath, destinationDirectoryName + "*");

				int originPosition = file.LastIndexOf('\\');
				string sourceFile = file;
				file = file.Substring(originPosition + 1);

				if (possibleDestinationDirectories.Length == 0)
				{
					// lets create the directory for that date
					int sourcePosition = sourceFile.LastIndexOf('\\', originPosition - 1);
					// For a file not directly in root, the parent folder name is appended: root
					// C:\Pics and file C:\Pics\Trip\a.jpg dated 2020-05-01 give C:\Pics\2020-05-01
					// - Trip.
					if (sourceFile.Substring(0, sourceFile.LastIndexOf('\\')) != rootPath)
					{
						destinationDirectoryName = rootPath + "\\" + destinationDirectoryName + " - " +
												   sourceFile.Substring(sourcePosition + 1,
																		originPosition - sourcePosition - 1);
					}
					else
					{
						destinationDirectoryName = rootPath + "\\" + destinationDirectoryName;
					}
					Directory.CreateDirectory(destinationDirectoryName);
				}
				else
				{
					destinationDirectoryName = possibleDestinationDirectories[0];
				}
				string destFile = destinationDirectoryName + "\\" + file;
				if (sourceFile != destFile)
				{
					// The free name found by this call replaces destFile. A same-size duplicate at
					// the destination is deleted here.
					string uniqueDestFile = destFile;
					EnsureNotExistance(sourceFile, destFile, CheckFileExistance, (d, o) => { DoDeleteFile(d, o); uniqueDestFile = d; });
					destFile = uniqueDestFile;
					// Without a confirm delegate every file moves, Thumbs.db included; with one, a
					// Thumbs.db destination is never moved even when confirmed.
					if (askConfirm == null || (askConfirm(string.Format("Move '{0}' to '{1}'?", sourceFile, destFile)) && !destFile.EndsWith("Thumbs.db")))
					{
						// lets check if that file already exists
						if (File.Exists(destFile))
						{
							File.Delete(destFile);
						}
						// place the file
						File.Move(sourceFile, destFile);
					}
				}
			}
		}

		private static void TouchFilesInTargetPath(string rootPath, string sourcePath, string destinationDirectoryName, AskConfirmDelegate askConfirm, DateTime date, int daysToLookBack, int range, Random random)
		{
			if (!Directory.Exists(sourcePath))
				return;
			string directoryNameLower = sourcePath.ToLower();
			// Paths ending in bin or obj, in any case, get write and access times pinned to date
			// plus range minutes, for the folder and for its files.
			bool endswith = directoryNameLower.EndsWith("bin") || directoryNameLower.EndsWith("obj");
			// Only items written on or after date minus daysToLookBack days are touched.
			if (Directory.GetLastWriteTime(sourcePath) >= date.AddDays(-daysToLookBack))
			{
				GetTimes(date, range, random, endswith, out var creationTime, out var lastWriteTime, out var lastAccessTime);

				Directory.SetCreationTime(sourcePath, creationTime);
				Directory.SetLastWriteTime(sourcePath, lastWriteTime);
				Directory.SetLastAccessTime(sourcePath, lastAccessTime);
			}
			string[] files = Directory.GetFiles(sourcePath);
			for (int k = 0; k < files.Length; k++)
			{
				var file = files[k];
				if (File.GetLastWriteTime(file) >= date.AddDays(-daysToLookBack))
				{
					GetTimes(date, range, random, endswith, out var creationTime, out var lastWriteTime, out var lastAccessTime);

					File.SetCreationTime(file, creationTime);
					File.SetLastWriteTime(file, lastWriteTime);
					File.SetLastAccessTime(file, lastAccessTime);
				}
			}
		}

		private static void GetTimes(DateTime date, int range, Random rnd, bool endswith, out DateTime creationTime, out DateTime lastWriteTime, out DateTime lastAccessTime)
		{
			// Offsets are minutes after date, with creation <= last write <= last access < range
			// when range is positive. With range 60, creation 10 and a draw of 30 give write 40; a
			// next draw of 25 would reach 65, so access stays 40. A range of zero sets all three
			// times to date.
			int creationValue = range > 0 ? Math.Abs(rnd.Next() % (range / 2)) : 0;
			int lastWriteValue = range > 0 ? Math.Abs(rnd.Next() % range) : 0;
			int lastWriteTimeAdd = creationValue + lastWriteValue < range ? creationValue + lastWriteValue : creationValue;

			lastWriteValue = range > 0 ? Math.Abs(rnd.Next() % range) : 0;
			int lastAccessTimeTimeAdd = lastWriteTimeAdd + lastWriteValue < range
											? lastWriteTimeAdd + lastWriteValue
											: lastWriteTimeAdd;
			creationTime = date.AddMinutes(creationValue);
			if (!endswith)
			{
				lastWriteTime = date.AddMinutes(lastWriteTimeAdd);
				lastAccessTime = date.AddMinutes(lastAccessTimeTimeAdd);
			}
			else
			{
				lastWriteTime = date.AddMinutes(range);
				lastAccessTime = date.AddMinutes(range);
			}
		}

		private static string GetTargetDirectoryName(string fileName)
		{
			Match datumInName = null;
			// Looks for a yyyyMMdd date, hyphens optional, in the file name; IMG_2020-05-01.jpg
			// yields 20200501.
			datumInName = Regex.Match(Path.GetFileName(fileName), @"[0-9][0-9][0-9][0-9][-]?[01][0-9][-]?[0-3][0-9]", RegexOptions.IgnorePatternWhitespace);
			if (datumInName.Length > 0)
			{
				string date = datumInName.Value.Replace("-", "");
				bool fail = false;
				DateTime t = DateTime.MinValue;
				try
				{
					// An impossible date such as month 19 throws here and is ignored.
					t = new DateTime(DbConvert.ToInt32(date.Substring(0, 4)), DbConvert.ToInt32(date.Substring(4, 2)),
													DbConvert.ToInt32(date.Substring(6, 2)));
				}
				catch (Exception)
				{
					fail = true;
				}
				if (!fail)
				{
					try
					{
						// A found date up to ten years ahead is written to the file's creation and
						// last write times; failures to set them are ignored, so the result falls
						// back to the existing timestamps.
						if (t != DateTime.MinValue &&
							 t <= (DateTime.Now.AddYears(10)))
						{
							File.SetCreationTime(fileName, t);
							File.SetLastWriteTime(fileName, t);
						}
					}
					catch (Exception)
					{
					}
				}
			}
			var timeCreation = File.GetCreationTime(fileName).Date;
			var timeModified = File.GetLastWriteTime(fileName).Date;
			// The folder name is the earlier of the creation and last write dates, formatted as
			// yyyy-MM-dd.
			DateTime targetDirectoryDate = DateTime.Compare(timeCreation, timeModified) < 0 ? timeCreation : timeModified;
			return targetDirectoryDate.ToString("yyyy-MM-dd");
		}

		/// <summary>
		/// Removes the destination only when it has the same byte length as the original, treating
		/// it as a duplicate of the file about to move.
		/// </summary>
		private static void DoDeleteFile(string destFileName, string originalFileName)
		{
			FileInfo originalInfo = new FileInfo(originalFileName);
			FileInfo destInfo = new FileInfo(destFileName);
			if (File.Exists(destFileName) && originalInfo.Length == destInfo.Length)
			{
				File.Delete(destFileName);
			}
		}

		/// <summary>
		/// A destination counts as taken only if it exists with a different length; a same-size
		/// file is left for DoDeleteFile to remove.
		/// </summary>
		private static bool CheckFileExistance(string destFileName, string originalFileName)
		{
			FileInfo originalInfo = new FileInfo(originalFileName);
			FileInfo destInfo = new FileInfo(destFileName);
			return File.Exists(destFileName) && originalInfo.Length != destInfo.Length;
		}

		/// <summary>
		/// Treats destFileName as a directory path and ignores originalFileName.
		/// </summary>
		private static bool CheckDirectoryExistance(string destFileName, string originalFileName)
		{
			return Directory.Exists(destFileName);
		}

		/// <summary>
		/// Appends _001, _002 and so on before the extension until checkExistance reports the name
		/// free, as in a.jpg, a_001.jpg, a_002.jpg. The file name must contain a dot. doJobIfExists
		/// always gets the final name, whether or not a suffix was added.
		/// </summary>
		public static void EnsureNotExistance(string originalFileName, string destFileName, CheckIfExistsDelegate checkExistance, DoJobIfExistsDelegate doJobIfExists)
		{
			int currentIndex = 1;
			while (checkExistance(destFileName, originalFileName))
			{
				int pos = destFileName.LastIndexOf('\\') + 1;
				string filePath = destFileName.Substring(0, pos);
				string fileName = destFileName.Substring(pos);
				string fileExt = fileName.Substring(fileName.LastIndexOf('.') + 1);
				fileName = fileName.Substring(0, fileName.LastIndexOf('.'));
				if (fileName.EndsWith(string.Format("_{0:D3}", currentIndex)))
				{
					currentIndex++;
					fileName = fileName.Substring(0, fileName.Length - 4) + string.Format("_{0:D3}", currentIndex);
				}
				else
				{
					fileName = fileName + string.Format("_{0:D3}", currentIndex);
				}
				destFileName = filePath + fileName + "." + fileExt;
			}
			if (doJobIfExists != null)
			{
				doJobIfExists(destFileName, originalFileName);
			}
		}

		public static string PatchDirectoryNames(string rootPath)
		{
			if (!Directory.Exists(rootPath))
			{
				return "Please Select a valid Directory";
			}

			// Only direct children of rootPath are checked; a name of exactly eight digits, or
			// eight digits then a space, qualifies, so 20200501 Trip becomes 2020-05-01 Trip.
			List<string> dirs = new List<string>(Directory.GetDirectories(rootPath, "*", SearchOption.TopDirectoryOnly));
			for (int i = 0; i < dirs.Count; i++)
			{
				string dirName = dirs[i].Substring(dirs[i].LastIndexOf('\\') + 1);
				int date;
				if (((dirName.Length == 8) && Int32.TryParse(dirName, out date)) ||
					((dirName.Length > 8) && (dirName[8] == ' ') && Int32.TryParse(dirName.Substring(0, 8), out date)))
				{
					var newDirName = dirs[i].Replace(dirName,
						dirName.Substring(0, 4) + "-" + dirName.Substring(4, 2) + "-" +
						dirName.Substring(6));
					// If the renamed folder already exists, its files are merged in through
					// MoveFilesToTargetPath, which prefix-matches the new name under root, and the
					// old folder stays in place.
					if (Directory.Exists(newDirName))
					{
						MoveFilesToTargetPath(rootPath, dirs[i], newDirName, null);
					}
					else
					{
						Directory.Move(dirs[i], newDirName);
					}
				}
			}
			// null means success; the only other result is the message for a missing root.
			return null;
		}
	}
}
