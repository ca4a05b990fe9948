/*
 * Renames fileNames[index] in its own directory to prefix, number and extension, where the number
 * is index + 1 + offset; for example, index 0, offset 0, "img" and "jpg" give "img1.jpg".
 * dontRenameFile keeps the old base name instead of the number.
 */
using System.IO;

namespace DataLibrary.Utility
{
	public class FileRenamer
	{
		public static string RenameFile(ref int index, string[] fileNames, ref int offset, string prefix, string extension, bool dontRenameFile)
		{
			string path = fileNames[index];
			string directory = Path.GetDirectoryName(path);
			// Rename file
			string fileName = (index + 1 + offset).ToString();
			if (dontRenameFile)
			{
				fileName = Path.GetFileNameWithoutExtension(fileNames[index]);
			}
			string renameFileName = Path.Combine(directory, string.Format("{0}{1}.{2}", prefix, fileName, extension));
			bool incrementedFromCollision = false;
			if (fileNames[index] != renameFileName)
			{
				// On a taken name nothing moves: offset rises and index drops by one, so a loop
				// that then increments index retries this file with the next number.
				if (File.Exists(renameFileName))
				{
					offset = offset + 1;
					index = index - 1;
					incrementedFromCollision = true;
				}
				if (incrementedFromCollision)
				{
					return renameFileName;
				}
				File.Move(fileNames[index], renameFileName);
			}
			return renameFileName;
		}
	}
}
