/*
 * Writes generated DbConvert code to a file. The constructor normalises the target folder, and
 * GenerateCode passes the DbConverterGenerator unit to the base writer.
 */
using System.CodeDom;
using System.Drawing.Imaging;

using DataLibrary.Reflection;
using DataLibrary.DataAccess.DatabaseHelpers;

namespace DataLibrary.CodeGeneration
{
    public class DbConvertGenerator : BaseGenerator
    {
        #region Constructors
        public DbConvertGenerator(string location)
        {
            m_Location = location;
            // Appends a trailing backslash, so "Out" becomes "Out\". An empty location stays
            // empty, leaving the file name "DbConvert" alone.
            if (m_Location.Length > 0 && m_Location[m_Location.Length -1] != '\\')
            {
                m_Location += "\\";
            }
        } 
        #endregion

        #region Generator
        public void GenerateCode()
        {
            GenerateCodeToFile(DbConverterGenerator.GenerateDbConverter(),
                m_Location + "DbConvert");
        } 
        #endregion
    }
}
