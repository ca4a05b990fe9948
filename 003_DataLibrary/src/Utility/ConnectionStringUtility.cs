using System;
using System.Diagnostics;
using System.IO;
using System.Xml;

namespace DataLibrary.Utility
{
    /// <summary>
    /// This class help updating app.config connection string via a GUI.
    /// </summary>
    public class ConnectionStringUtility
    {
        private XmlDocument _document;
        private string _filename;
        private XmlNode _node;

        /// <summary>
        /// Checks the connection string.
        /// </summary>
        /// <param name="connectionStringValue">The connection string value.</param>
        /// <param name="providerName">Provider name.</param>
        /// <param name="rootDatabase">ROot database to initialize when connecting.</param>
        /// <param name="testConnection">A delegate used to test the connection.</param>
        /// <param name="displayError">if set to <c>true</c> [display error].</param>
        /// <returns></returns>
        public bool CheckConnectionString(string connectionStringValue, string providerName, string rootDatabase,
                                          Action<string, string> testConnection, bool displayError)
        {
            XmlNode node = _node;

            try
            {
                // When no user name key is present, Windows authentication is appended. The search
                // is a substring match, so any text containing "UserName" also counts.
                if (connectionStringValue.IndexOf("User ID", StringComparison.InvariantCultureIgnoreCase) < 0
                    && connectionStringValue.IndexOf("UserID", StringComparison.InvariantCultureIgnoreCase) < 0
                    && connectionStringValue.IndexOf("User Name", StringComparison.InvariantCultureIgnoreCase) < 0
                    && connectionStringValue.IndexOf("UserName", StringComparison.InvariantCultureIgnoreCase) < 0)
                {
                    connectionStringValue += ";Integrated Security=true;";
                }

                string connectString = connectionStringValue;

                if (node != null)
                {
                    // The config node receives the string with security added but before the
                    // catalog is swapped, so the saved file keeps the original database.
                    node.InnerText = connectString;
                }

                string initialCatalogString = "initial catalog=";
                int initialCatalogIndex = connectString.ToLower().IndexOf(initialCatalogString, StringComparison.Ordinal);
                if (initialCatalogIndex >= 0)
                {
                    // The catalog value is replaced with rootDatabase up to the next ';', or to
                    // the end of the string when there is none. Only the first lowercase match of
                    // "initial catalog=" is handled.
                    int idxPV = connectString.IndexOf(';', initialCatalogIndex);
                    connectString = connectString.Substring(0, initialCatalogIndex) + "Initial Catalog=" + rootDatabase
                                    + ";" + (idxPV >= 0 ? connectString.Substring(idxPV) : "");
                }

                // The delegate reports failure by throwing. The file is saved only if it returns.
                testConnection(providerName, connectString);

                if (!string.IsNullOrEmpty(_filename))
                {
                    // The document is written to a new temporary file, which then takes the place
                    // of the original, so a failed write leaves the old file untouched.
                    string tempFilename = _filename + ".tmp";
                    using (FileStream sw = File.Create(tempFilename))
                    {
                        _document.PreserveWhitespace = true;
                        _document.Save(sw);
                    }
                    if (File.Exists(_filename))
                        File.Replace(tempFilename, _filename, null);
                    else
                        File.Move(tempFilename, _filename);
                }


                return true;
            }
            catch (Exception ex)
            {
                // Every failure returns false, and the exception is traced only when displayError
                // is set.
                if (displayError)
                    Trace.WriteLine(ex);

                return false;
            }
        }
    }
}
