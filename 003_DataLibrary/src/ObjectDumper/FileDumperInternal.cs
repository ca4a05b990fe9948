/*
 * Appends timestamped text blocks to a log file whose path is kept in the session, with c:\out.log
 * as the default.
 */
using System;
using System.IO;
using DataLibrary.WebForms;

namespace DataLibrary.ObjectDumper
{
    public static class FileDumperInternal
    {
        internal static string m_FileName
        {
            get
            {
                // The default is stored in the session on first read, so later reads return the
                // same path.
                if (HttpContextInternal.Session["FileName"] == null)
                {
                    HttpContextInternal.Session["FileName"] = @"c:\out.log";
                }
                return (string)HttpContextInternal.Session["FileName"];
            }
            set
            {
                HttpContextInternal.Session["FileName"] = value;
            }
        }

        internal static void DumpInternal(string stringToDump)
        {
            StreamWriter sw = null;
            try
            {
                // FileMode.Append creates a missing file and writes at its end. Each dump is a
                // header with the current time, then the text, then a dashed footer.
                sw = new StreamWriter(new BufferedStream(File.Open(m_FileName, FileMode.Append)));
                sw.WriteLine("----- " + DateTime.Now.ToString() + " -----");
                sw.WriteLine(stringToDump);
                sw.WriteLine("----------------------------------------------------------");
            }
            catch
            {
                // Errors are not passed on to the caller, and the writer is closed here if it was
                // created.
                if (sw != null)
                    sw.Close();
            }
            finally
            {
                if (sw != null)
                    sw.Close();
            }
        }
    }
}
