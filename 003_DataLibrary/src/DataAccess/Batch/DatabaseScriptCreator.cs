/*
 * Accumulates SQL statements into one script text, each followed by the session's separator and a
 * blank line, and hands the text back on demand.
 */
using System.Linq;
using System.Text;
using DataLibrary.DataAccess.SimpleDataAccess;
using DataLibrary.DataAccess.SimpleDataAccess.Utility;

namespace DataLibrary.DataAccess.Batch
{
    public class DatabaseScriptCreator
    {
        public static string SeparatorString
        {
            get
            {
                // Each session gets ";" as its separator on first read, until it is set otherwise.
                if (WebForms.HttpContextInternal.Session["SeparatorString"] == null)
                    WebForms.HttpContextInternal.Session["SeparatorString"] = ";";
                return (string)WebForms.HttpContextInternal.Session["SeparatorString"];
            }
            set
            {
                WebForms.HttpContextInternal.Session["SeparatorString"] = value;
            }
        }

        private StringBuilder m_Sb = new StringBuilder();

        public virtual void CreateScript(string sqlText, params object[] parameters)
        {
            m_Sb.Append(sqlText + SeparatorString + "\n\n");
        }

        /// <summary>
        /// Returns everything appended since the last call and starts a fresh buffer, so two
        /// CreateScript("A") calls yield "A;\n\nA;\n\n".
        /// </summary>
        public virtual string GetCreatedScript()
        {
            string result = m_Sb.ToString();
            m_Sb = new StringBuilder();
            return result;
        }
    }
}
