/*
 * Public entry point that exposes the dump-file path and appends text through FileDumperInternal.
 */
namespace DataLibrary.ObjectDumper
{
	public static class FileDumper
	{
		public static string FileName
		{
			get { return FileDumperInternal.m_FileName; }
			set { FileDumperInternal.m_FileName = value; }
		}

		public static void Dump(string stringToDump)
		{
			FileDumperInternal.DumpInternal(stringToDump);
		}
	}
}
