/*
 * Saves a DataTable through SaveUtility and, when the save throws, tries to resolve the conflict
 * row by row. For each modified row it reads the current database row using the table's key
 * values. It then merges in the columns the client changed whose database value still equals the
 * value first loaded, and asks the ShowChangesAndSaveEventually delegate whether to save again.
 * That delegate is set through SaveChangesWithoutAsk or directly, and MessageEvent reports the
 * number of rows saved.
 */
using System;
using System.Linq;
using System.Data;
using DataLibrary.DataAccess.DataBaseSchema;
using DataLibrary.DataAccess.SimpleDataAccess;


namespace DataLibrary.DataAccess.Utility
{
    /// <summary>
    /// Event data carrying one text message, raised through MessageEvent.
    /// </summary>
    public class MessageArgs : EventArgs
    {
        private readonly string m_Message;
        public MessageArgs(string message)
        {
            m_Message = message;
        }
        public string Message { get { return m_Message; } }
    }

    public class DataSetConflictResolver
    {
        /// <summary>
        /// Sets the default so a resolved conflict is saved again without asking.
        /// </summary>
        public DataSetConflictResolver()
        {
            SaveChangesWithoutAsk = true;
        }

        public event EventHandler<MessageArgs> MessageEvent;
        public ShowChangesAndSaveEventuallyDelegate ShowChangesAndSaveEventually { get; set; }
        /// <summary>
        /// The getter is true only when the delegate equals ShowChangesAlways alone. The setter
        /// adds with +=, so after the constructor's call, setting false leaves both handlers in the
        /// delegate; invoking it then returns the result of the last one added, false.
        /// </summary>
        public bool SaveChangesWithoutAsk
        {
            get
            {
                if (ShowChangesAndSaveEventually == ShowChangesAlways)
                    return true;
                else
                    return false;
            }
            set
            {
                if (value)
                    ShowChangesAndSaveEventually += ShowChangesAlways;
                else
                    ShowChangesAndSaveEventually += ShowChangesNever;
            }
        }

        public bool ShowChangesAlways(DataTable changes)
        {
            return true;
        }
        public bool ShowChangesNever(DataTable changes)
        {
            return false;
        }

        /// <summary>
        /// Both shorter overloads end in the four-argument version. This one takes the table name
        /// from the DataTable, and the next builds a SELECT of all its columns without a filter.
        /// </summary>
        public int DoSave(bool doCopy, DataTable dataTable)
        {
            string tableName = dataTable.TableName;
            return DoSave(doCopy, tableName, dataTable);
        }
        public int DoSave(bool doCopy, string tableName, DataTable dataTable)
        {
            string strSelect = BuildSelectcommand(dataTable, tableName, null);
            return DoSave(doCopy, tableName, dataTable, strSelect);
        }
        /// <summary>
        /// Saves the table; on failure, for each modified row it copies the columns changed on the
        /// client into the row from the database when that row still holds the original value, puts
        /// that row in the table, then asks whether to retry. Without a copy (doCopy false, as in
        /// the retry) there is no base to compare with, so a failed save is not resolved. Returns -1
        /// when no retry happens.
        /// </summary>
        public int DoSave(bool doCopy, string tableName, DataTable dataTable, string commandText)
        {
            DataTable origTable = null;
            if (doCopy)
            {
                // RejectChanges on the copy rolls every row back to its values as loaded, which
                // serve as the base of the three-way comparison. In the copy, deleted rows come
                // back and added rows go away.
                origTable = dataTable.Copy();
                origTable.RejectChanges();
            }
            // The conflict path builds its filters from PrimaryKey, so a table without one gets
            // the key columns named in the schema metadata for tableName.
            if (dataTable.PrimaryKey.Length == 0)
            {
                string[] primaryKeys = SchemaUtility.Metadata[tableName].PrimaryKeys;
                DataColumn[] dataColumns = new DataColumn[primaryKeys.Length];
                for (int j = 0; j < primaryKeys.Length; j++)
                    dataColumns[j] = dataTable.Columns[primaryKeys[j]];
                dataTable.PrimaryKey = dataColumns;
            }
            try
            {
                int rowsSaved = SaveUtility.SaveDataTable(dataTable, false);
                // Reports the number of saved rows to any MessageEvent subscriber.
                if (MessageEvent != null) MessageEvent(this, new MessageArgs(string.Format("Aggiornate {0} righe.", rowsSaved)));
                return rowsSaved;
            }
            catch (Exception)
            {
                DataColumn[] dcs = dataTable.PrimaryKey;
                string tableSort;
                string filterNoPrefix;
                // For key columns Id (int) and Code (string) this gives filter "Id={0} and
                // Code='{1}'", filterNoPrefix "Id={0} and Code={1}" and sort "Id, Code". The
                // unquoted form goes into the SELECT that is sent together with the key values.
                string filter = GetFilterSort(dcs, out tableSort, out filterNoPrefix);
                string sqlSelect = BuildSelectcommand(dataTable, tableName, filterNoPrefix);
                DataTable changesInTable = dataTable.GetChanges();
                for (int i = 0; origTable != null && changesInTable != null && i < changesInTable.Rows.Count; i++)
                {
                    DataRow changedRow = changesInTable.Rows[i];
                    // Only a modified row has both sides to merge; an added or deleted row is not
                    // resolved.
                    if (changedRow.RowState != DataRowState.Modified) continue;

                    object[] values = new object[dcs.Length];
                    for (int j = 0; j < dcs.Length; j++)
                    {
                        values[j] = changedRow[dcs[j].ColumnName];
                    }

                    // With Id 7 and Code "A" the filter becomes "Id=7 and Code='A'", which
                    // DataTable.Select accepts.
                    string filterStr = String.Format(filter, values);

                    DataRow[] dr = null;
                    if (origTable != null)
                    {
                        dr = origTable.Select(filterStr, tableSort, DataViewRowState.OriginalRows);
                    }

                    DataRow[] drClientOldChanged = dataTable.Select(filterStr, tableSort, DataViewRowState.CurrentRows);
                    DataRowCollection dataRowsInDatabase = DataSetUtility.GetDataSet(sqlSelect, values).Tables[0].Rows;
                    // A row that another save deleted has nothing left to merge with.
                    if (dataRowsInDatabase.Count == 0) continue;
                    // ItemArray returns a new array, so this keeps the database values as they
                    // were before the merge below changes the row.
                    object[] valuesInDatabase = dataRowsInDatabase[0].ItemArray;
                    for (int j = 0; j < dataTable.Columns.Count; j++)
                    {
                        // Columns are matched by position, which holds because BuildSelectcommand
                        // lists the table's columns in order. A column the client changed is
                        // copied only when the database still holds the original: with original
                        // 10, client 12 and database 10 the row gets 12, but with database 11 it
                        // keeps 11.
                        if (DbConvertUtility.Compare(drClientOldChanged[0].Table.Columns[j].DataType, drClientOldChanged[0][j], dr[0][j]) != 0)
                        {
                            if (DbConvertUtility.Compare(drClientOldChanged[0].Table.Columns[j].DataType, dataRowsInDatabase[0][j], dr[0][j]) == 0)
                            {
                                dataRowsInDatabase[0][j] = drClientOldChanged[0][j];
                            }
                        }
                    }
                    // The client row now holds the database values as its originals and the merged
                    // row as its changes, so the retry updates the row as it is in the database.
                    drClientOldChanged[0].ItemArray = valuesInDatabase;
                    drClientOldChanged[0].AcceptChanges();
                    drClientOldChanged[0].ItemArray = dataRowsInDatabase[0].ItemArray;
                    // A true answer saves again at once, so changed rows after this one are not
                    // merged before that retry.
                    if (ShowChangesAndSaveEventually != null && ShowChangesAndSaveEventually(drClientOldChanged[0].Table))
                    {
                        return DoSave(false, tableName, dataTable, commandText);
                    }
                }
            }
            return -1;
        }
        /// <summary>
        /// With columns Id and Name, table T and no filter, this gives "SELECT Id, Name FROM T".
        /// </summary>
        private string BuildSelectcommand(DataTable dataTableToSave, string tableName, string filter)
        {
            string strColumns = "";
            for (int j = 0; j <= dataTableToSave.Columns.Count - 1; j++)
            {
                strColumns += dataTableToSave.Columns[j].ColumnName;
                if (j != dataTableToSave.Columns.Count - 1)
                    strColumns = strColumns + ", ";
            }
            return "SELECT " + strColumns + " FROM " + tableName + (filter != null ? " WHERE " + filter : "");
        }
        private static string GetFilterSort(DataColumn[] dataColumns, out string tableSort, out string filterNoPrefix)
        {
            string filter = "";
            filterNoPrefix = "";
            tableSort = "";
            for (int j = 0; j < dataColumns.Length; j++)
            {
                filter += dataColumns[j].ColumnName + "=";
                filterNoPrefix += dataColumns[j].ColumnName + "=";
                string dataDelimiter;
                // The delimiters follow DataTable.Select expression syntax: # around dates and '
                // around strings, while numbers need none.
                if (dataColumns[j].DataType == typeof(DateTime))
                    dataDelimiter = "#";
                else if (dataColumns[j].DataType == typeof(string))
                    dataDelimiter = "'";
                else
                    dataDelimiter = "";
                filter = filter + dataDelimiter + "{" + j + "}" + dataDelimiter;
                filterNoPrefix = filterNoPrefix + "{" + j + "}";
                tableSort += dataColumns[j].ColumnName;
                if (j != dataColumns.Length - 1)
                {
                    filter += " and ";
                    filterNoPrefix += " and ";
                    tableSort += ", ";
                }
            }
            return filter;
        }
    }
}
