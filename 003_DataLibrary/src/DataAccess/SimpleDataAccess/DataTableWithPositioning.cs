/*
 * Extends DataTable with a record cursor kept in a lazily created DataTablePositioningHelper, so
 * the single-key indexers, BeginEdit, EndEdit and Delete all act on the row at Position. Row
 * change, delete and new-row notifications are re-raised as cancelable events. A cancel during
 * changing or deleting rolls back the whole table. Otherwise the after-the-fact handlers decide
 * whether AutoSaveASAP saves at once, and each of those handlers sets State to Modified. SaveData
 * runs the save between BeforeSaveData, which can cancel it, and AfterSaveData, which runs in a
 * finally block. Column names are matched by uppercase comparison when
 * DataBase.ConvertNamesToUpperCase is set, and by DataTable's own lookup otherwise.
 */
namespace DataLibrary.DataAccess.SimpleDataAccess
{
    #region USING DIRECTIVES

    using System;
    using System.Collections.Generic;
    using System.ComponentModel;
    using System.Data;
    using HelperClasses;
    using Utility;

    #endregion

    /// <summary>
    /// Wraps a <see cref="DataTable"/> with methods that enable positioning the table within records similar to a <see cref="DataReader"/> 
    /// </summary>
    [CLSCompliant(true)]
    public class DataTableWithPositioning : DataTable
    {
        #region PRIVATE FIELDS
        /// <summary>
        /// Kept out of field serialization. Whenever this field is null, the
        /// DataTablePositioningHelper property creates a new helper with the cursor at 0 and
        /// AllowOverBy at 0.
        /// </summary>
        [NonSerialized]
        private DataTablePositioningHelper m_DataTablePositioningHelper;
        /// <summary>
        /// Created on first use of Fields and bound to this table.
        /// </summary>
        DataTableWithPositioningFieldsType m_Fields;
        #endregion

        #region CONSTRUCTORS
        public DataTableWithPositioning()
        {
            // Both constructors start with an empty LookupFields dictionary, so readers never see
            // it null unless a caller assigns null.
            LookupFields = new Dictionary<string, WritableTuplet<string, string, string>>();
            AutoSaveASAP = false;
        }

        public DataTableWithPositioning(bool autoSaveASAP)
        {
            LookupFields = new Dictionary<string, WritableTuplet<string, string, string>>();
            AutoSaveASAP = autoSaveASAP;
        }
        #endregion

        #region PUBLIC MEMBERS

        #region EVENTS
        public event EventHandler AfterSaveData;

        public event CancelEventHandler BeforeSaveData;

        /// <summary>
        /// Raised from OnTableNewRow. Setting Cancel on its argument only skips the automatic save.
        /// </summary>
        public event EventHandler RowAddeded;

        /// <summary>
        /// Raised only for rows whose change action is Change, as filtered in OnRowChanged.
        /// </summary>
        public event DataRowChangeAllowCancelEventHandler RowChangedAllowCancel;

        /// <summary>
        /// A cancel here makes OnRowChanging call RejectChanges on the entire table.
        /// </summary>
        public event DataRowChangeAllowCancelEventHandler RowChangingAllowCancel;

        public event DataRowChangeAllowCancelEventHandler RowDeletedAllowCancel;

        public event DataRowChangeAllowCancelEventHandler RowDeletingAllowCancel;
        #endregion

        #region PROPERTIES

        /// <summary>
        /// Setting this moves the cursor to minus the new value, through the helper.
        /// </summary>
        public int AllowOverBy
        {
            get { return DataTablePositioningHelper.GetAllowOverBy(); }
            set { DataTablePositioningHelper.SetAllowOverBy(this, value); }
        }

        /// <summary>
        /// Gets/Sets values whether or not data has to automatically be saved to the back end database as data changes.
        /// </summary>
        /// <remarks>
        /// Set this to false to enable manual  change data saving and setting it to true will enable automatic data saving right away.  
        /// When set to false, use <see cref="SaveData()"/> to manually / programmatically save changes made to the data.
        /// </remarks>
		public bool AutoSaveASAP { get; set; }

        /// <summary>
        /// Returns a Boolean value indicating whether the current record position is at the beginning, or top-of-file.
        /// </summary>
        public bool Bof 
        { 
            get { return DataTablePositioningHelper.Bof(this); }
        }

        internal DataTablePositioningHelper DataTablePositioningHelper
        {
            // Every cursor member goes through this single helper, so Position, Bof, Eof, the Move
            // methods and Delete share one cursor and one AllowOverBy.
            get { return m_DataTablePositioningHelper ?? (m_DataTablePositioningHelper = new DataTablePositioningHelper()); }
        }

        /// <summary>
        /// Returns a Boolean value indicating whether the current record position is at the ending, or end-of-file.
        /// </summary>
        public bool Eof
        {
            get { return DataTablePositioningHelper.Eof(this); }
        }

        public DataTableWithPositioningFieldsType Fields
        {
            get { return m_Fields ?? (m_Fields = new DataTableWithPositioningFieldsType(this)); }
        }

        /// <summary>
        /// Gets information pertaining to the content at the given <paramref name="fieldName"/> in the current record.
        /// </summary>
        /// <param name="fieldName"></param>
        /// <returns></returns>
        public object this[string fieldName]
        {
            get
            {
                // In uppercase mode both the requested name and each column name are uppercased,
                // the first match in column order wins, and no match throws. The other branch
                // relies on DataRow's name lookup.
                if (DataBase.ConvertNamesToUpperCase)
                {
                    fieldName = fieldName.ToUpper();
                    for (int ctr = 0; ctr < Columns.Count; ctr++)
                    {
                        if (Columns[ctr].ColumnName.ToUpper() == fieldName)
                        {
                            // Position can be below 0 or past the last row when AllowOverBy is
                            // above 0. Reading or writing a field there fails in the Rows indexer.
                            return Rows[Position][ctr];
                        }
                    }
                    throw (ExceptionThrower.CreateException("Colunn does not exists!"));
                }
                else
                {
                    return Rows[Position][fieldName];
                }
            }
            set
            {
                if (DataBase.ConvertNamesToUpperCase)
                {
                    fieldName = fieldName.ToUpper();
                    for (int ctr = 0; ctr < Columns.Count; ctr++)
                    {
                        if (Columns[ctr].ColumnName.ToUpper() == fieldName)
                        {
                            Rows[Position][ctr] = value;
                            return;
                        }
                    }
                    throw (ExceptionThrower.CreateException("Colunn does not exists!"));
                }
                else
                {
                    Rows[Position][fieldName] = value;
                }
            }
        }

        /// <summary>
        /// Gets information pertaining to the content at the given <paramref name="index"/> in the current record.
        /// </summary>
        /// <param name="index"></param>
        /// <returns></returns>
        public object this[int index]
        {
            get
            {
                // Reads from the current row only. Use the two-argument indexers to reach other
                // rows without moving the cursor.
                return Rows[Position][index];
            }
            set
            {
                Rows[Position][index] = value;
            }
        }
       
       /// <summary>
        /// Gets information pertaining to the content at the given <paramref name="rowIndex"/> by <paramref name="colIndex"/> in the table.
        /// </summary>
        /// <returns></returns>
        public object this[int rowIndex, int colIndex]
        {
            get
            {
                // Ignores the cursor and addresses the cell by absolute row and column.
                return Rows[rowIndex][colIndex];
            }
            set
            {
                Rows[rowIndex][colIndex] = value;
            }
        }
        /// <summary>
        /// Uses the same name-matching rules as the single-key string indexer, but on the given row
        /// instead of the cursor row.
        /// </summary>
        public object this[int rowIndex, string columnName]
        {
            get
            {
                if (DataBase.ConvertNamesToUpperCase)
                {
                    columnName = columnName.ToUpper();
                    for (int ctr = 0; ctr < Columns.Count; ctr++)
                    {
                        if (Columns[ctr].ColumnName.ToUpper() == columnName)
                        {
                            return Rows[rowIndex][ctr];
                        }
                    }
                    throw (ExceptionThrower.CreateException("Colunn does not exists!"));
                }
                else
                {
                    return Rows[rowIndex][columnName];
                }
            }
            set
            {
                if (DataBase.ConvertNamesToUpperCase)
                {
                    columnName = columnName.ToUpper();
                    for (int ctr = 0; ctr < Columns.Count; ctr++)
                    {
                        if (Columns[ctr].ColumnName.ToUpper() == columnName)
                        {
                            Rows[rowIndex][ctr] = value;
                            return;
                        }
                    }
                    throw (ExceptionThrower.CreateException("Colunn does not exists!"));
                }
                else
                {
                    Rows[rowIndex][columnName] = value;
                }
            }
        }

        public Dictionary<string, WritableTuplet<string, string, string>> LookupFields { get; set; }

        public int Bookmark { get; set; }

        /// <summary>
        /// The setter goes through SetPosition, so an out-of-range value is ignored instead of
        /// raising an error. Locate depends on this.
        /// </summary>
        [Browsable(false)]
        public int Position 
        { 
            get
            {
                return DataTablePositioningHelper.Position;
            }
            set
            {
                DataTablePositioningHelper.SetPosition(this, value);
            }
        }

        /// <summary>
        /// Gets the number of records in the table.
        /// </summary>
        public int RowCount
        {
            get
            {
                // The helper returns 0 only for a null table, so here this always equals
                // Rows.Count.
                return DataTablePositioningHelper.Count(this);
            }
        }

        /// <summary>
        /// <see cref="DataState"/> of the table, whether its in Update or Modified states.
        /// </summary>
        public DataState State { get; set; }
        
        #endregion

        #region METHODS
        /// <summary>
        /// Enables editing of the contents of the current record.
        /// </summary>
        public void BeginEdit()
        {
            // The guard makes BeginEdit do nothing while the cursor is outside the real rows, for
            // example at -1.
            if (Position >= 0 && Rows.Count > Position)
            {
                Rows[Position].BeginEdit();
            }
        }

        /// <summary>
        /// Returns the total number of records in the table.
        /// </summary>
        /// <returns></returns>
        public int Count()
        {
            return Rows.Count;
        }

        public int Count(RowsCols dimension)
        {
            // Any value other than RowsCols.Rows returns the column count.
            if (dimension == RowsCols.Rows)
            {
                return Rows.Count;
            }
            else
            {
                return Columns.Count;
            }
        }

        /// <summary>
        /// Deletes the record at the current position.
        /// </summary>
        /// <returns></returns>
        public int Delete()
        {
            // Returns 0 when the cursor is outside the rows. Otherwise it returns the SaveData
            // subscriber's result, or 1 if there is no subscriber.
            return DataTablePositioningHelper.Delete(this);
        }

        public int Delete(int pPosition)
        {
            return DataTablePositioningHelper.Delete(this, pPosition);
        }

        /// <summary>
        /// Saves the current record contents in the table.
        /// </summary>
        public void EndEdit()
        {
            if (Position >= 0 && Rows.Count > Position)
            {
                Rows[Position].EndEdit();
            }
        }

        /// <summary>
        /// Finds the first row whose values match the values in the specified columns and sets it as the current 
        /// record. 
        /// </summary>
        /// <param name="columnsToSearch"></param>
        /// <returns></returns>
        public int Find(params WritableTuplet<string, object>[] columnsToSearch)
        {
            // Does not move the cursor; Locate and FindKey do. For example, with Id values 3, 5
            // and 5 and a search for Id 5, the result is row 1. With no search pairs at all, row 0
            // matches if the table has rows.
            DataTable table = this;
            for (int row = 0; row < table.Rows.Count; row++)
            {
                bool found = true;
                for (int pair = 0; pair < columnsToSearch.Length; pair++)
                {
                    string columnName = columnsToSearch[pair].Item1;
                    // A null search value is compared as DBNull.Value, the form a database null
                    // takes in a DataRow cell.
                    object value = columnsToSearch[pair].Item2 ?? DBNull.Value;
                    // Columns[columnName] returns null for an unknown name, so a missing column
                    // throws here. This lookup does not use the uppercase matching of the
                    // indexers.
                    if (DataLibrary.DataAccess.Utility.DbConvertUtility.Compare(table.Columns[columnName].DataType, table.Rows[row][columnName], value) != 0) // not the same record
                    {
                        found = false;
                        break;
                    }
                }
                if (found)
                {
                    return row; // the record
                }
            }
            return -1;
        }

        public int Find(string columnName, object value)
        {
            WritableTuplet<string, object>[] tuplets = new WritableTuplet<string, object>[1];
            tuplets[0] = WritableTuplet<string, object>.Create(columnName, value);
            return Find(tuplets);
        }

        public int FindKey(params object[] keyValues)
        {
            string[] columnNames, keyColNames;
            Type[] columnTypes;
            int[] columnSizes;
            string[] columnDefaults;
            bool[] isNullables;
            bool[] isKeyColumns;

            // Key column names and types come from the database schema for TableName, not from the
            // DataTable's PrimaryKey.
            DataLibrary.DataAccess.DataBaseSchema.SchemaUtility.GetSchema(
                this.TableName, out columnNames, out columnTypes, out keyColNames, out columnSizes, out columnDefaults, out isNullables, out isKeyColumns);
            
            DataTable table = this;
            bool isMatch = true;
            for (int rowIndex = 0; rowIndex < table.Rows.Count; rowIndex++)
            {
                // Values are paired with key columns in schema order, up to the shorter of the two
                // lists. Given one value for a two-column key, only the first key column is
                // compared. Given no values, the first row matches.
                for (int keyIndex = 0; keyIndex < keyValues.Length && keyIndex < keyColNames.Length; keyIndex++)
                {
                    isMatch = true;

                    Type type = null;
                    // The type is found by exact name match. If no name matches, null is passed to
                    // Compare.
                    for (int colIndex = 0; colIndex < columnNames.Length; colIndex++)
                    {
                        if (columnNames[colIndex] == keyColNames[keyIndex])
                        {
                            type = columnTypes[colIndex];
                            break;
                        }
                    }
                    if (DataLibrary.DataAccess.Utility.DbConvertUtility.Compare(type, table.Rows[rowIndex][keyColNames[keyIndex]], keyValues[keyIndex]) != 0)
                    {
                        isMatch = false;
                        break;
                    }
                }
                if (isMatch)
                {
                    // Unlike Find, a match here also moves the cursor.
                    this.Position = rowIndex;
                    return rowIndex;
                }
            }
            return -1;
        }

        public void Locate(params WritableTuplet<string, object>[] columnsToSearch)
        {
            // When nothing matches, Find returns -1. That value is accepted only if AllowOverBy is
            // at least 1; otherwise the cursor keeps its old row.
            Position = Find(columnsToSearch);
        }

        public void Locate(string columnName, object value)
        {
            Position = Find(columnName, value);
        }

        /// <summary>
        /// Moves to the first record in the table.
        /// </summary>
        public void MoveFirst()
        {
            DataTablePositioningHelper.MoveFirst(this);
        }

        /// <summary>
        /// Moves to the last record in the table.
        /// </summary>
        public void MoveLast()
        {
            DataTablePositioningHelper.MoveLast(this);
        }

        /// <summary>
        /// Moves to the next record in the table.
        /// </summary>
        public void MoveNext()
        {
            DataTablePositioningHelper.MoveNext(this);            
        }

        /// <summary>
        /// Moves to the previous record in the table.
        /// </summary>
        public void MovePrevious()
        {
            DataTablePositioningHelper.MovePrevious(this);
        }

        public void MoveRelative(int offset)
        {
            DataTablePositioningHelper.MoveRelative(this, offset);
        }


        public void MoveTo(int pPosition)
        {
            DataTablePositioningHelper.MoveTo(this, pPosition);
        }

        protected virtual void OnAfterSaveData(EventArgs e)
        {
            if (AfterSaveData != null)
            {
                AfterSaveData(this, e);
            }
        }

        protected virtual void OnBeforeSaveData(CancelEventArgs e)
        {
            if (BeforeSaveData != null)
            {
                BeforeSaveData(this, e);
            }
        }

        protected override void OnRowChanged(DataRowChangeEventArgs e)
        {
            // The base call raises the standard RowChanged event first. Only Change actions are
            // forwarded, so additions and commits do not reach the auto-save path here.
            base.OnRowChanged(e);
            if (e.Action == DataRowAction.Change)
                OnRowChanged(new DataRowChangeEventArgsAllowCancel(e.Row, e.Action));
        }

        protected virtual void OnRowChanged(DataRowChangeEventArgsAllowCancel e)
        {
            // Handlers receive a fresh argument object built from e.Row and e.Action, so any
            // Cancel flag already set on e is not read.
            DataRowChangeEventArgsAllowCancel newEventArgs = new DataRowChangeEventArgsAllowCancel(e.Row, e.Action);
            if (RowChangedAllowCancel != null)
            {
                RowChangedAllowCancel(this, newEventArgs);
            }

            // A handler's cancel only skips the save. State still becomes Modified.
            if (AutoSaveASAP && !newEventArgs.Cancel)
            {
                // Saving runs inside each row notification, so with AutoSaveASAP every single
                // changed row triggers its own full SaveData call.
                SaveData();
            }

            State = DataState.Modified;
        }

        protected override void OnRowChanging(DataRowChangeEventArgs e)
        {
            // Unlike OnRowChanged and OnTableNewRow, this override does not call the base method,
            // so only RowChangingAllowCancel subscribers are notified from here.
            DataRowChangeEventArgsAllowCancel newEventArgs = new DataRowChangeEventArgsAllowCancel(e.Row, e.Action);
            if (RowChangingAllowCancel != null)
            {
                RowChangingAllowCancel(this, newEventArgs);
            }

            if (newEventArgs.Cancel)
            {
                // RejectChanges reverts every pending change in the table, not just the row being
                // changed.
                RejectChanges();
            }
		}

        protected override void OnRowDeleted(DataRowChangeEventArgs e)
        {
            DataRowChangeEventArgsAllowCancel newEventArgs = new DataRowChangeEventArgsAllowCancel(e.Row, e.Action);
            if (RowDeletedAllowCancel != null)
            {
                RowDeletedAllowCancel(this, newEventArgs);
            }

            if (AutoSaveASAP && !newEventArgs.Cancel)
            {
                SaveData();
            }

            State = DataState.Modified;
        }

        protected override void OnRowDeleting(DataRowChangeEventArgs e)
        {
            DataRowChangeEventArgsAllowCancel newEventArgs = new DataRowChangeEventArgsAllowCancel(e.Row, e.Action);
            if (RowDeletingAllowCancel != null)
            {
                RowDeletingAllowCancel(this, newEventArgs);
            }

            if (newEventArgs.Cancel)
            {
                // As with changing, a cancel rolls back all pending changes in the table,
                // including the row being deleted.
                RejectChanges();
            }
		}

        protected override void OnTableNewRow(DataTableNewRowEventArgs e)
        {
            // The base call raises the standard TableNewRow event before the cancelable
            // RowAddeded.
            base.OnTableNewRow(e);

            DataTableNewRowEventArgsAllowCancel newArgs = new DataTableNewRowEventArgsAllowCancel(e.Row);
            if (RowAddeded != null)
            {
                RowAddeded(this, newArgs);
            }

            if (AutoSaveASAP && !newArgs.Cancel)
            {
                SaveData();
            }

            State = DataState.Modified;
        }

        /// <summary>
        /// Returns 0 if a BeforeSaveData handler cancels, and otherwise the value from SaveUtility.
        /// AfterSaveData fires in the finally block, so it also runs after a cancel or a failed
        /// save.
        /// </summary>
        public virtual int SaveData()
        {
            try
            {
                CancelEventArgs e = new CancelEventArgs();
                OnBeforeSaveData(e);
                if (e.Cancel)
                {
                    return 0;
                }
                else
                {
                    return SaveUtility.SaveDataTable(this, TableName, DataBase.DoResolveConflicts);
                }
            }
            finally
            {
                OnAfterSaveData(EventArgs.Empty);
            }
        }

        /// <summary>
        /// Same sequence as SaveData(), but writes to the given table name instead of this table's
        /// TableName.
        /// </summary>
        public virtual int SaveData(string tableName)
        {
            try
            {
                CancelEventArgs e = new CancelEventArgs();
                OnBeforeSaveData(e);
                if (e.Cancel)
                {
                    return 0;
                }
                else
                {
                    return SaveUtility.SaveDataTable(this, tableName, DataBase.DoResolveConflicts);
                }
            }
            finally
            {
                OnAfterSaveData(EventArgs.Empty);
            }
        }

        public bool ColumnsContains(string columnName)
        {
            // Follows the same name-matching rule as the string indexers, so checking here
            // predicts whether an indexer lookup will throw.
            if (DataBase.ConvertNamesToUpperCase)
            {
                columnName = columnName.ToUpper();
                for (int ctr = 0; ctr < Columns.Count; ctr++)
                {
                    if (Columns[ctr].ColumnName.ToUpper() == columnName)
                    {
                        return true;
                    }
                }
                return false;
            }
            else
            {
                return (Columns.Contains(columnName));
            }
        }
        #endregion

        #endregion
    }
}
