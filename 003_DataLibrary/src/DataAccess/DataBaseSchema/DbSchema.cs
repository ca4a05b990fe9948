using System;
using System.Collections.Generic;
using System.Linq;
using System.Data.SqlClient;
using System.Data;
using System.Data.OleDb;
using System.Xml;
using DataLibrary.DataAccess.DataBaseSchema;
using System.Runtime.CompilerServices;
using DataLibrary.HelperClasses;
using DataLibrary.DataAccess.Utility;
using System.Data.Common;
using DataLibrary.DataAccess.Internal;
using DataLibrary.DataAccess.TableValues;
using DataLibrary.DataAccess.ForeignKeys;
using DataLibrary.DataAccess.SimpleDataAccess;
using DataLibrary.Utility.PropertyValues;
using DataLibrary.Collections;
using DataLibrary.DataAccess;
using DataLibrary.DataAccess.SimpleDataAccess.Utility;
using DataLibrary.WebForms;

#region using


#endregion

namespace DataLibrary.DataAccess.DataBaseSchema
{
    /// <summary>
    /// Public entry points that forward to DbSchemaInternal. Cached state is kept in the session,
    /// so it is per user session.
    /// </summary>
    public static class DbSchema
    {
        #region Internal Fields
        /// <summary>
        /// The handler is stored in session state under "MessageBox".
        /// </summary>
        public static EventHandler<MessageEventArgs> MessageBox
        {
            get
            {
                return (EventHandler<MessageEventArgs>)HttpContextInternal.Session["MessageBox"];
            }
            set
            {
                HttpContextInternal.Session["MessageBox"] = value;
            }
        }

        /// <summary>
        /// Loads the table list on first read and caches it in the session.
        /// </summary>
        public static DataTable TablesInDatabase
        {
            get
            {
                if (DbSchemaInternal.m_TablesInDatabase == null)
                    DbSchema.GetTables();
                return DbSchemaInternal.m_TablesInDatabase;

            }
            set
            {
                DbSchemaInternal.m_TablesInDatabase = value;
            }
        }

        

        #endregion

        #region Public Properties

        public static DataTable GetColumns()
        {
            return InternalDataBaseUtility.DatabaseSchema("Columns");
        }

        public static DataTable GetPrimaryKeys()
        {
            return InternalDataBaseUtility.DatabaseSchema("Restrictions");
        }

        public static DataTable GetRelations()
        {
            // MySql names this schema collection "Foreign Keys".
            return InternalDataBaseUtility.DatabaseSchema(DataBase.ProviderName == "MySql.Data.MySqlClient" ? "Foreign Keys" : "ForeignKeys");
        }

        #endregion

        #region MessageEventArgs

        public class MessageEventArgs
            : EventArgs
        {
            readonly string m_Message;
            public MessageEventArgs(string message)
            {
                this.m_Message = message;
            }

            public string Message { get { return this.m_Message; }}
        }
        #endregion

        #region Query

        ///<summary><b>Preso un Data Source, crea un'istruzione Sql per l'importazione dei dati</b></summary>
        ///<param name="table">Sorgente nella quale avviene l'importazione, cioè la tabella di destinazione</param>
        ///<param name="tableName">La tabella dei dati da importare</param>
        ///<returns>Restituisce l'istruzione Sql</returns>
        ///<remarks>
        /// <para>Al fine di creare un codice Sql il più generico possibile viene utilizzato anche il DataSchema del Database, 
        /// partendo da esso ed utilizzando sia la tipologia delle colonne che il nome delle stesse.</para>
        /// <para>Il codice Sql generato è per mezzo dell'istruzione Insert.</para>
        ///</remarks>
        public static DbCommand BuildInsertCommand(DataTable table, string tableName)
        {
            return DbSchemaInternal.BuildInsertCommandInternal(table,tableName);
            
        }

        ///<summary><b>Preso un Data Source, crea un'istruzione Sql per il ripristino dei dati della tabella</b></summary>
        ///<param name="table">Sorgente nella quale avviene il ripristino</param>
        ///<param name="sourceTableName">La tabella destinazione dei dati da ripristinare</param>
        ///<param name="insertTableName">La tabella sorgente dei dati da ripristinare</param>
        ///<returns>Restituisce l'istruzione Sql</returns>
        ///<remarks>Per mezzo della select viene creata un'istruzione Sql di tipo insert.</remarks>
        public static string BuildRestoreCommand(DataTable table, string sourceTableName, string insertTableName)
        {
            return DbSchemaInternal.BuildRestoreCommandInternal( table,  sourceTableName,  insertTableName);
        }        

        #endregion

        #region Clear

        ///<summary><b>Ripulisce il DataBase eliminando i dati delle tabelle</b></summary>
        ///<remarks>
        /// <para>Esclude dall'eliminazione i dati delle tabelle SqlStrings e TabToolTip.</para>
        ///</remarks>
        public static void ClearDB()
        {
            DbSchemaInternal.ClearDBInternal();
        }

        #endregion

        #region DropBackupTables

        ///<summary>Elimina le tabelle di appoggio nel database</summary>
        ///<remarks>Le tabelle con _BAK nel nome vengono utilizzate per conservare una copia di backup del database da ripristinare in caso di errore.</remarks>
        public static void DropBackupTables()
        {
            DbSchemaInternal.DropBackupTables(DbSchema.GetTableNames());
        }

        #endregion

        #region GetTableNames and Backup Tables data


        ///<summary>Restituisce i nomi delle tabelle presente nel DataBase</summary>
        ///<returns>Restituisce una lista contenente i nomi delle tabelle.</returns>
        ///<remarks>Per ricavare i nomi delle tabelle viene utilizzato il DataSchema del Database.</remarks>
        public static List<WritableTuplet<string, string[]>> GetTableNames()
        {
            return DbSchemaInternal.GetTableNamesInternal();
        }

        #endregion

        #region GetTables

        ///<summary>Restituisce le tabelle presente nel DataBase</summary>
        ///<returns>Restituisce un DataTable contenente le tabelle.</returns>
        ///<remarks>Per ricavare le tabelle viene utilizzato il DataSchema del Database.</remarks>
        public static DataTable GetTables()
        {
            DbSchemaInternal.GetTablesInternal();
            return DbSchemaInternal.m_TablesInDatabase;
        }

        #endregion

        #region BackupTable / RestoreTables

        ///<summary>Crea il backup delle tabelle presenti nel DataBase</summary>
        ///<remarks>Per mezzo del comando Select Into viene creata una tabella di appoggio, un vero e proprio backup da ripristinare in caso di errore.</remarks>
        public static void BackupTables() 
        {
            DbSchemaInternal.BackupTablesInternal();
        }

        ///<summary>Ripristina le tabelle presenti nel DataBase</summary>
        ///<param name="silent">permette di gestire la visualizzazione dell'errore di ripristino del DataBase</param>
        public static void RestoreTables(bool silent)
        {
            DbSchemaInternal.RestoreTablesInternal( silent);
        }

        #endregion

        #region Save/Load Xml

        ///<summary>Esporta su file quanto presente sul DataBase in formato Xml</summary>
        ///<param name="fileName">Il percorso e il nome del file da creare</param>
        public static void SaveDbAsXml(string fileName)
        {
            DbSchemaInternal.SaveDbAsXmlInternal( fileName);
        }

        ///<summary>Importa su Data Base quanto presente nel file indicato</summary>
        public static void LoadDbFromXml()
        {
            // Passes null, so this overload always ends in ArgumentNullException.
            LoadDbFromXml(null);
        }

        ///<summary>Importa da file a Data Base quanto presente nel file indicato</summary>
        ///<param name="fileName">Il percorso e il nome del file da importare</param>
        public static void LoadDbFromXml(string fileName)
        {
            if (fileName == null)
                throw new ArgumentNullException("fileName");
            DbSchemaInternal.LoadDbFromXmlInternal( fileName);
        }

        #endregion
    }

    internal static class DbSchemaInternal
    {
        #region Internal Properties

        /// <summary>
        /// Session-scoped cache of the "Tables" schema collection. It is reset to null when loading
        /// fails.
        /// </summary>
        internal static DataTable m_TablesInDatabase
        {
            get { return (DataTable)HttpContextInternal.Session["TablesInDatabase"]; }
            set { HttpContextInternal.Session["TablesInDatabase"] = value; }
        }

        #endregion

        #region Backup

        ///<summary>Crea il backup delle tabelle presenti nel DataBase</summary>
        ///<remarks>Per mezzo del comando Select Into viene creata una tabella di appoggio, un vero e proprio backup da ripristinare in caso di errore.</remarks>
        internal static void BackupTablesInternal()
        {
            // Existing _BAK tables are dropped first, so the duplicate-create does not collide.
            // Then each remaining table is copied to its name plus "_BAK", for example Orders to
            // Orders_BAK.
            try
            {
                List<WritableTuplet<string, string[]>> tableNames = DbSchemaInternal.GetTableNamesInternal();                
                DbSchemaInternal.DropBackupTablesInternal(tableNames);
                bool backupPresente;
                
                // Only live tables are copied; names ending in _BAK are filtered out.
                tableNames = DbSchemaInternal.RemoveBackupTableNames(tableNames, out backupPresente);
                for (int i = 0; i <= tableNames.Count - 1; ++i)
                {
                    string tabName;
                    string tabNameBAK = (tabName = tableNames[i].Item1) + "_BAK";
                    SetUtility.SetData( ValueUtility.GetCreateTableDuplicateSql(tabName, tabNameBAK));
                }
            }
            catch (Exception ex)
            {
                throw ExceptionThrower.CreateException("Errore nella creazione del backup del Database", ex);
            }
        }

        #endregion

        #region PrepareParameters
        
        /// <summary>
        /// Builds a parameterized INSERT over every column of table, with parameter names from
        /// ParameterNamesUtility. Each value starts as DBNull for the caller to fill. Returns null
        /// when the factory gives no command.
        /// </summary>
        internal static DbCommand BuildInsertCommandInternal(DataTable table, string tableName)
        {
            // Connection objects
            DbCommand cmd = DataBase.Factory.CreateCommand();
            if (cmd != null)
            {
                // The connection is created but not opened here.
                cmd.Connection = DataBase.Factory.CreateConnection();
                cmd.Connection.ConnectionString = DataBase.ConnectionString.ConnectionString;
            }
            int i;
            string strSql = "INSERT INTO " + tableName + "(";
            for (i = 0; i <= table.Columns.Count - 1; ++i)
            {
                if (i != table.Columns.Count - 1)
                {
                    strSql = strSql + table.Columns[i].ColumnName + ", ";
                }
                else
                {
                    strSql = strSql + table.Columns[i].ColumnName + ") VALUES (";
                }
            }
            for (i = 0; i <= table.Columns.Count - 1; ++i)
            {
                string parameterName = ParameterNamesUtility.GetParameterName(table.Columns[i].ColumnName);
                if (i != table.Columns.Count - 1)
                {
                    strSql = strSql + parameterName + ", ";
                }
                else
                {
                    strSql = strSql + parameterName + ")";
                }
            }
            if(cmd!=null)
            cmd.CommandText = strSql;
            DataTable tabSchema = DbSchema.GetColumns();
            if (cmd != null)
            {
                cmd.Parameters.Clear();
            
                for (i = 0; i <= table.Columns.Count - 1; ++i)
                {
                    DbType dbType = DbType.Object;
                    // For a column the schema lists, dbType is mapped from the table column's .NET
                    // type (the schema's DATA_TYPE is a provider type name or code); otherwise it
                    // stays DbType.Object. It goes in as the parameter's first value, replaced by
                    // DBNull below; the parameter type is AnsiString.
                    DataRow[] schemaColumns = tabSchema.Select("TABLE_NAME='" + tableName + "' AND COLUMN_NAME='" + table.Columns[i].ColumnName + "'");
                    if (schemaColumns.Length > 0)
                    {
                        dbType = DbTypeMapper.Find(table.Columns[i].DataType)?.DbType ?? dbType;
                    }

                    cmd.Parameters.Add(ParameterUtility.GetParameter<DbParameter>(table.Columns[i].ColumnName, DbType.AnsiString, dbType));

                    // Index i matches the parameter just added, because the collection was cleared
                    // before the loop.
                    cmd.Parameters[i].Value = System.DBNull.Value;
                }
                return cmd;
            }
            return null;
        }
        #endregion

        #region Build InsertStrings

        /// <summary>
        /// Builds a copy statement between two tables with the same column names. For columns A and
        /// B: "INSERT INTO src(A, B) SELECT A, B FROM ins".
        /// </summary>
        internal static string BuildRestoreCommandInternal(DataTable table, string sourceTableName, string insertTableName)
        {
            int i;
            string strSql = "INSERT INTO " + sourceTableName + "(";
            for (i = 0; i <= table.Columns.Count - 1; ++i)
            {
                if (i != table.Columns.Count - 1)
                {
                    strSql = strSql + table.Columns[i].ColumnName + ", ";
                }
                else
                {
                    strSql = strSql + table.Columns[i].ColumnName + ") SELECT ";
                }
            }
            for (i = 0; i <= table.Columns.Count - 1; ++i)
            {
                if (i != table.Columns.Count - 1)
                {
                    strSql = strSql + table.Columns[i].ColumnName + ", ";
                }
                else
                {
                    strSql = strSql + table.Columns[i].ColumnName + " FROM ";
                }
            }
            strSql += insertTableName;           
            return strSql;
        }

        #endregion

        #region Clear

        ///<summary>Ripulisce il DataBase eliminando i dati delle tabelle</summary>
        ///<remarks>
        /// <para>Esclude dall'eliminazione i dati delle tabelle SqlStrings e TabToolTip.</para>
        ///</remarks>
        internal static void ClearDBInternal()
        {
            try
            {
                // Walks the ordered table list from last to first when deleting.
                List<WritableTuplet<string, string[]>> tabNames = RestoreOrder();
                for (int i = tabNames.Count - 1; i >= 0; i += -1)
                {
                	var tabName = tabNames[i];
                    // These three tables keep their data. Plain | evaluates all three comparisons,
                    // with the same result.
                    if (!(tabName.Item1 == "SqlStrings" | tabName.Item1 == "TabToolTip"|tabName.Item1== "TipiMacchina"))
                    {
                        DataLibrary.DataAccess.SetUtility.SetData("DELETE FROM " + tabName.Item1);
                    }
                }
            }
            catch (Exception ex)
            {
                throw ExceptionThrower.CreateException("Errore nell'eliminazione dei dati dal Database", ex);
            }
        }

        #endregion

        #region DropBackupTables

        ///<summary>
        /// Elimina le tabelle di appoggio nel database
        ///</summary>
        ///<remarks>Le tabelle con _BAK nel nome vengono utilizzate per conservare una copia di backup del database da ripristinare in caso di errore.</remarks>
        internal static void DropBackupTables(List<WritableTuplet<string, string[]>> tables)
        {
            DropBackupTablesInternal(tables);
        }

        /// <summary>
        /// Drops every table whose name ends in _BAK and removes it from the caller's list in
        /// place.
        /// </summary>
        internal static void DropBackupTablesInternal(List<WritableTuplet<string, string[]>> tables)
        {
            try
            {
                int tableCount = tables.Count;
                int i = 0;
                do
                {
                    string tabName = tables[i].Item1;
                    checked
                    {
                        if (tabName.EndsWith("_BAK", StringComparison.Ordinal))
                        {
                            DataLibrary.DataAccess.SetUtility.SetData("DROP TABLE " + tabName);
                            tables.RemoveAt(i);
                            // Stepping i and tableCount back after RemoveAt makes the next element,
                            // now at index i, still get checked.
                            i--;
                            tableCount--;
                        }
                        i++;
                    }
                }
                while (i < tableCount);
            }
            catch (Exception ex)
            {
                throw ExceptionThrower.CreateException("Errore nella rimozione delle tabelle di backup dal Database", ex);
            }
        }

        #endregion

        #region Prepara il DataSource

        #region GetTableNames

        ///<summary>Restituisce i nomi delle tabelle presente nel DataBase</summary>
        ///<returns>Restituisce una lista contenente i nomi delle tabelle.</returns>
        ///<remarks>Per ricavare i nomi delle tabelle viene utilizzato il DataSchema del Database.</remarks>
        internal static List<WritableTuplet<string, string[]>> GetTableNamesInternal()
        {
            // Produces one entry per TABLE_NAME, paired with that table's primary key names.
            DataTable tabs = DbSchema.GetTables();
            var tableNames = new List<WritableTuplet<string, string[]>>();
            for (int i = 0; i <= tabs.Rows.Count - 1; ++i)
            {
                var tableName = (string)tabs.Rows[i]["TABLE_NAME"];
                var tableMetadata = SchemaUtility.Metadata[tableName];
                tableNames.Add(WritableTuplet<string, string[]>.Create(tableName, tableMetadata.PrimaryKeys));
            }
            return tableNames;
        }
        #endregion

        #region GetTables

        /// <summary>
        /// Reuses the session's saved connection, or creates and registers a new one. It opens the
        /// connection if needed and then fills the session table cache.
        /// </summary>
        internal static void GetTablesInternal()
        {
            DbConnection conn = null;
            try
            {
                conn = InternalDataBaseUtility.GetSavedConnectionDontOpenInternal(DataBase.SessionId);
                if ((null == conn))
                {
                    conn = LowLevelGetter.GetNewConnection();
                    conn.ConnectionString =
                        DataBase.ConnectionString.ConnectionString;
                    InternalDataBaseUtility.AllocatedConnectionsAddOrSet(conn, null, DataBase.ConnectionString.ConnectionString);
                }
                if (conn.State != ConnectionState.Open)
                {
                    try
                    {
                        conn.Open();
                    }
                    catch (Exception ex)
                    {
                        // The error is recorded on DataBase before it is wrapped and rethrown.
                        DataBase.DbError = ex;
                        throw ExceptionThrower.CreateException("Error opening Connection", ex);
                    }
                    // InitializeOnOpen runs only when this method opened the connection itself.
                    if (null != DataBase.InitializeOnOpen)
                    {
                        DataBase.InitializeOnOpen(conn);
                    }
                }
                m_TablesInDatabase = conn.GetSchema("Tables");
            }
            catch (Exception ex)
            {
                m_TablesInDatabase = null;
                throw ExceptionThrower.CreateException("Error in GetTablesInternal", ex);
            }
        }

        #endregion

        #endregion

        #region Save/Load Xml

        #region LoadDbFromXml

        ///<summary>Importa da file a Data Base quanto presente nel file indicato</summary>
        ///<param name="fileName">Il percorso e il nome del file da importare</param>        
        internal static void LoadDbFromXmlInternal(string fileName)
        {
            // The backup is taken before any data is touched.
            BackupTablesInternal();
            DataSet dataset = new DataSet("Data");
            XmlReaderSettings settings = new XmlReaderSettings();
            // DTDs are prohibited and no resolver is set, so the file cannot pull in external
            // entities.
            settings.DtdProcessing = DtdProcessing.Prohibit;
            settings.XmlResolver = null;
            using (XmlReader reader = XmlReader.Create(fileName, settings))
            {
                // ReadSchema relies on the inline schema that SaveDbAsXml writes.
                dataset.ReadXml(reader, XmlReadMode.ReadSchema);
            }
            List<WritableTuplet<string, string[]>> tableNames = DbSchemaInternal.RestoreOrder();
            bool backupPresente;
            tableNames = DbSchemaInternal.RemoveBackupTableNames(tableNames,out backupPresente);
            // Deletes in reverse of the RestoreOrder list, skipping _BAK tables.
            for (int i = tableNames.Count - 1; i >= 0; i += -1)
            {
                DataLibrary.DataAccess.SetUtility.SetData("DELETE FROM " + tableNames[i].Item1);
            }
            // Then inserts the rows of the file, parents first (RestoreOrder is the drop order).
            for (int i = tableNames.Count - 1; i >= 0; i--)
            {
                DataTable table = dataset.Tables[PlainTableName(tableNames[i].Item1)];
                if (table == null) continue;
                DbCommand cmd = BuildInsertCommandInternal(table, tableNames[i].Item1);
                cmd.Connection.Open();
                try
                {
                    foreach (DataRow row in table.Rows)
                    {
                        for (int c = 0; c < table.Columns.Count; c++) cmd.Parameters[c].Value = row[c];
                        cmd.ExecuteNonQuery();
                    }
                }
                finally
                {
                    cmd.Connection.Close();
                }
            }
        }

        /// <summary>
        /// The name a table has in GetTableNames (and so in its _BAK copy and in the XML file):
        /// "[dbo].[Orders]" gives "Orders".
        /// </summary>
        internal static string PlainTableName(string tableName)
        {
            return SqlUtility.NameCleaner.CleanTableName(tableName.Replace(DataBase.BeginDelimiter, "").Replace(DataBase.EndDelimiter, ""));
        }

        internal static List<WritableTuplet<string, string[]>> RestoreOrder()
        {
            return new List<WritableTuplet<string, string[]>>(SqlExportOrderDiscoverer.GetPatchedTableNamesInRightOrderForDrop());
        }
        #endregion

        /// <summary>
        /// Returns a new list without _BAK names; the input list is left unchanged. backupPresent
        /// is true when at least one _BAK name was seen.
        /// </summary>
        internal static List<WritableTuplet<string, string[]>> RemoveBackupTableNames(List<WritableTuplet<string, string[]>> tableNames, out bool backupPresent)
        {
            var tabIDs = new List<WritableTuplet<string, string[]>>();
            backupPresent = false;
            for (int i = 0; i <= tableNames.Count - 1; ++i)
            {
                var tableName = tableNames[i];
                if (!tableName.Item1.EndsWith("_BAK", StringComparison.Ordinal))
                {
                    tabIDs.Add(tableName);
                }
                else
                {
                    backupPresent = true;
                }
            }
            return tabIDs;
        }

        ///<summary>Ripristina le tabelle presenti nel DataBase</summary>
        ///<param name="silent">permette di gestire la visualizzazione dell'errore di ripristino del DataBase</param>
        internal static void RestoreTablesInternal(bool silent)
        {
            try
            {
                bool backupPresente;
                var tableNames = DbSchemaInternal.RestoreOrder();
                tableNames = DbSchemaInternal.RemoveBackupTableNames(tableNames,out backupPresente);
                // With no backup, a silent call does nothing. A non-silent call throws, and that
                // error is wrapped again by the catch below.
                if (!backupPresente)
                {
                    if (!silent)
                    {
                        throw ExceptionThrower.CreateException("Non esiste alcun backup delle tabelle da ripristinare");
                    }
                }
                else
                {
                    for (int i = tableNames.Count - 1; i >= 0; i += -1)
                    {
                        DataLibrary.DataAccess.SetUtility.SetData("DELETE FROM " + tableNames[i].Item1);
                    }
                    // Then copies the rows back from each _BAK table, parents first (RestoreOrder
                    // is the drop order).
                    for (int i = tableNames.Count - 1; i >= 0; i--)
                    {
                        DataTable table = DataTableUtility.GetDataTableFromSelect("SELECT * FROM " + tableNames[i].Item1 + " WHERE 1=0");
                        DataLibrary.DataAccess.SetUtility.SetData(BuildRestoreCommandInternal(table, tableNames[i].Item1, PlainTableName(tableNames[i].Item1) + "_BAK"));
                    }
                }
            }
            catch (Exception ex)
            {
                throw ExceptionThrower.CreateException("Errore nel ripristino del Database", ex);
            }
        }

        #region SaveAsXml

   

        ///<summary>Esporta su file quanto presente sul DataBase in formato Xml</summary>
        ///<param name="fileName">Il percorso e il nome del file da creare</param>
        internal static void SaveDbAsXmlInternal(string fileName)
        {
            try
            {
                // Backups are dropped first so the export holds only live tables. The names are
                // listed again afterwards for that reason.
                DbSchemaInternal.DropBackupTablesInternal(DbSchemaInternal.GetTableNamesInternal());
                DataSet DS = new DataSet("Data");
                List<WritableTuplet<string, string[]>> tableNames = DbSchemaInternal.GetTableNamesInternal();
                for (int i = 0; i <= tableNames.Count - 1; ++i)
                {
                    string tableName = tableNames[i].Item1;
                    DbDataReader tabRead = (DbDataReader)DataReaderUtility.GetDataReader("SELECT * FROM " + tableName);
                    DS.Load(tabRead, LoadOption.OverwriteChanges, new string[]
					{
						tableName
					});
                    // Renames the table just loaded so its name in the XML matches the database
                    // table.
                    DS.Tables[DS.Tables.Count - 1].TableName = tableName;
                }
                // WriteSchema embeds the schema so LoadDbFromXml can read it with ReadSchema.
                DS.WriteXml(fileName, XmlWriteMode.WriteSchema);
            }
            catch (Exception ex)
            {
                throw ExceptionThrower.CreateException("Errore nel salvataggio del Database", ex);
            }
        }

        #endregion

        #endregion
    }


}
