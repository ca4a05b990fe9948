/*
 * Wraps a positioned data table behind a record-style API and exposes a data table through a
 * data-reader interface. DataObject reads its table through the Data property, which returns a
 * cached table for a key made from this instance and the Data property, and calls the overridable
 * GetData only when no entry is cached. Field access, navigation and editing all act on the row at
 * Position in that table. Subclasses supply loading and saving through the virtual GetData and
 * SaveData overloads, and wire table events through AttachTableEvants so that row changes re-raise
 * this object's events and can trigger an automatic save. DataTableDataReader serves the rows of a
 * DataTable by the reader's current index and builds its schema by querying the database with a
 * SELECT over the table's columns.
 */
namespace DataLibrary.DataAccess.SimpleDataAccess {
    using System;
    using System.Collections;
    using System.ComponentModel;
    using System.Data;
    using System.Data.SqlClient;
    using DataLibrary.DataAccess.DataBaseSchema;
    using DataLibrary.DataAccess.SimpleDataAccess.Utility;
    using DataLibrary.Utility;
    [CLSCompliant(true)]
    [Serializable]
    public class DataObject : Component, ISaveNotifier {
        private bool m_AutoSaveAsap;
        /// <summary>
        /// This field is not serialized, but the DataWithParameters getter recreates it on first
        /// use, so a deserialized object still gets one.
        /// </summary>
        [NonSerialized()]
        private DataWithParametersType m_DataWithParameters;
        private FieldsType m_Fields;
        private bool m_Filtered;
        /// <summary>
        /// SetParameterValue writes into this array at the index of the matching parameter name, so
        /// when a name matches the array must be non-null and at least as long as
        /// m_ParameterColumnNames.
        /// </summary>
        protected System.Object[] m_LastParameterValues = null;
        /// <summary>
        /// Names set through the ParameterColumnNames setter have spaces turned into underscores,
        /// but a direct assignment to this field skips that step.
        /// </summary>
        protected string[] m_ParameterColumnNames;
        protected string m_TableName;
        public DataObject() {
            m_Filtered = true;
            m_AutoSaveAsap = false;
        }
        public DataObject(bool autoSaveAsap) {
            m_Filtered = true;
            m_AutoSaveAsap = autoSaveAsap;
        }
        /// <summary>
        /// Reads and writes the flag on the loaded table, so the value given to the constructor
        /// does not affect this property.
        /// </summary>
        public bool AutoSaveASAP {
            get { return Data.AutoSaveASAP; }
            set { Data.AutoSaveASAP = value; }
        }
        public bool Bof {
            get { return Data.Bof; }
        }
        public int Count {
            get { return Data.Count(RowsCols.Rows); }
        }
        /// <summary>
        /// Returns null whenever Position is outside 0 to Count - 1, for example on an empty table
        /// where the Data setter leaves Position at -1.
        /// </summary>
        public DataRow Current {
            get {
                if (Position >= 0 && Position < Count) {
                    return Data.Rows[Position];
                }
                return null;
            }
        }
        [Browsable(false)]
        public DataTableWithPositioning Data {
            // Every member that reads Data goes through this lookup, so GetData runs only when the
            // cache holds no entry for this object's key, and later reads reuse the stored table
            // until the entry is reset.
            get {
                System.Object result;
                string stringDescribingMethod;
                if (ReturnValueCacher.IsCachedResultPresent(this, GetType().GetProperty("Data"), out result, out stringDescribingMethod, null)) {
                    return (DataTableWithPositioning) result;
                }
                return (DataTableWithPositioning) PutReturnValueInCache(stringDescribingMethod, GetData());
            }
            // A null value drops the cached table, so the next read calls GetData again. A
            // non-null table is cached and its Position is brought into range: an empty table gets
            // -1, and with 3 rows a Position of 5 or -1 becomes 0, while 2 is kept.
            set {
                System.Object result;
                string stringDescribingMethod;
                bool isAlrealyCached = ReturnValueCacher.IsCachedResultPresent(this,
                    GetType().GetProperty("Data"),
                    out result, out stringDescribingMethod,
                    null);
                if (value == null) {
                    if (isAlrealyCached) {
                        ResetReturnValueInCache(stringDescribingMethod);
                    }
                } else {
                    PutReturnValueInCache(stringDescribingMethod, value);
                    if (value.Rows.Count == 0) {
                        value.Position = -1;
                    } else {
                        if (value.Rows.Count <= value.Position || value.Position < 0) {
                            value.Position = 0;
                        }
                    }
                }
            }
        }
        public string DataHashString {
            // Returns the cache key computed for the Data property, whether or not a table is
            // currently cached under it.
            get {
                System.Object result;
                string stringDescribingMethod;
                ReturnValueCacher.IsCachedResultPresent(this, GetType().GetProperty("Data"),
                    out result, out stringDescribingMethod, null);
                return stringDescribingMethod;
            }
        }
        [Browsable(false)]
        public DataWithParametersType DataWithParameters {
            get { return m_DataWithParameters ?? (m_DataWithParameters = new DataWithParametersType(this)); }
        }
        public bool Eof {
            get { return Data.Eof; }
        }
        public int FieldCount {
            get { return Data.Columns.Count; }
        }
        public FieldsType Fields {
            get { return m_Fields ?? (m_Fields = new FieldsType(this)); }
        }
        public bool Filtered {
            get { return m_Filtered; }
            set { m_Filtered = value; }
        }
        /// <summary>
        /// Reading with no current row yields null, and writing with no current row is silently
        /// ignored instead of throwing.
        /// </summary>
        public System.Object this[int index] {
            get {
                if (Position >= 0 && Data != null && Data.Rows.Count > Position) {
                    return Data.Rows[Position][index];
                }
                return null;
            }
            set {
                if (Position >= 0 && Data != null && Data.Rows.Count > Position) {
                    Data.Rows[Position][index] = value;
                }
            }
        }
        public System.Object this[string fieldName] {
            get {
                if (Position >= 0 && Data != null && Data.Rows.Count > Position) {
                    return Data.Rows[Position][fieldName];
                }
                return null;
            }
            set {
                if (Position >= 0 && Data != null && Data.Rows.Count > Position) {
                    Data.Rows[Position][fieldName] = value;
                }
            }
        }
        public virtual string KeyToSearch {
            get { return null; }
        }
        public System.Object[] LastParameterValues {
            get {
                return m_LastParameterValues;
            }
            set { m_LastParameterValues = value; }
        }
        public string[] ParameterColumnNames {
            get { return m_ParameterColumnNames; }
            // The spaces are replaced in place, so the caller's array is changed too, for example
            // "Order Id" becomes "Order_Id"; SetParameterValue must then be called with the
            // underscored name.
            set {
                m_ParameterColumnNames = value;
                for (int i = 0; m_ParameterColumnNames != null && i < m_ParameterColumnNames.Length; i++) {
                    m_ParameterColumnNames[i] = m_ParameterColumnNames[i].Replace(" ", "_");
                }
            }
        }
        [Browsable(false)]
        public int Position {
            get { return Data.Position; }
            set { Data.Position = value; }
        }
        public DataState State {
            get { return Data.State; }
        }
        public virtual string TableName {
            get { return m_TableName; }
            set { m_TableName = value; }
        }
        /// <summary>
        /// DataTable.RejectChanges rolls back every pending change in the table, not only the
        /// current row; Cancel does the same.
        /// </summary>
        public void Abort() {
            Data.RejectChanges();
        }
        public void Append() {
            DataTable table = Data;
            // DataTable.NewRow raises TableNewRow, so when events are attached OnRowAdded, and any
            // auto-save, runs here before the row is added to the table.
            DataRow row = table.NewRow();
            table.Rows.Add(row);
            // The new row becomes the current one, so the field setters fill it.
            Position = table.Rows.IndexOf(row);
        }
        /// <summary>
        /// Each call adds another set of handlers, so attaching the same table twice makes every
        /// relayed event and auto-save happen twice.
        /// </summary>
        protected void AttachTableEvants(DataTableWithPositioning tableToAttach) {
            tableToAttach.AfterSaveData += TableToAttach_AfterSaveData;
            tableToAttach.BeforeSaveData += TableToAttach_BeforeSaveData;
            tableToAttach.RowChanging += TableToAttach_RowChanging;
            tableToAttach.RowChanged += TableToAttach_RowChanged;
            tableToAttach.RowDeleting += TableToAttach_RowDeleting;
            tableToAttach.RowDeleted += TableToAttach_RowDeleted;
            tableToAttach.TableNewRow += TableToAttach_TableNewRow;
        }
        public void BeginEdit() {
            Data.BeginEdit();
        }
        public void Cancel() {
            Data.RejectChanges();
        }
        public int Delete() {
            return Data.Delete();
        }
        public void EndEdit() {
            Data.EndEdit();
        }
        protected string EnsureCorrectSqlQueryParameterNamesWithDbParameters(string sqlWhere, System.Data.Common.DbParameter[] parameters) {
            if (parameters == null) {
                parameters = new System.Data.Common.DbParameter[0];
            }
            if (sqlWhere != null && sqlWhere.Contains("{") && sqlWhere.Contains("}")) {
                for (int i = 0; i < parameters.Length; i++) {
                    sqlWhere = sqlWhere.Replace("{" + i.ToString() + "}", parameters[i].ParameterName);
                }
                sqlWhere = StringHelpers.StringHelper.ReplaceUsingRegularExpression(sqlWhere, @"\{[0-9]+\}", "null");
            }
            return sqlWhere;
        }
        /// <summary>
        /// Builds one AnsiString parameter per parameter column name with a DBNull value, and
        /// returns null when no names are set.
        /// </summary>
        internal System.Data.Common.DbParameter[] EnsureParameters() {
            System.Data.Common.DbParameter[] parameters = null;
            if (m_ParameterColumnNames != null) {
                parameters = new System.Data.Common.DbParameter[m_ParameterColumnNames.Length];
                for (int i = 0; i < m_ParameterColumnNames.Length; i++) {
                    parameters[i] = ParameterUtility.GetParameter<System.Data.Common.DbParameter>(m_ParameterColumnNames[i], 
                        System.Data.DbType.AnsiString, System.DBNull.Value);
                }
            }
            return parameters;
        }
        /// <summary>
        /// Sizes the result to the longer of the names and the values. Names take values by
        /// position, with missing or null values becoming DBNull, and extra values get names of the
        /// form "Parameter_i". For example, names ["A"] with values [1, 2] give A=1 and
        /// Parameter_1=2, while names ["A","B"] with values [1] give A=1 and B=DBNull. As a side
        /// effect, a null name array is replaced by an empty one.
        /// </summary>
        internal System.Data.Common.DbParameter[] EnsureParameters(System.Object[] parameterValues) {
            if (m_ParameterColumnNames == null){
                m_ParameterColumnNames = new string[0];
            }
            if (parameterValues == null) {
                parameterValues =new System.Object[0];
            }
            System.Data.Common.DbParameter[] parameters = new System.Data.Common.DbParameter[Math.Max(parameterValues.Length, m_ParameterColumnNames.Length)];
            for (int i = 0; m_ParameterColumnNames != null && i < m_ParameterColumnNames.Length; i++) {
                parameters[i] = ParameterUtility.GetParameter<System.Data.Common.DbParameter>(m_ParameterColumnNames[i],
                System.Data.DbType.AnsiString, i >= parameterValues.Length || parameterValues[i] == null ? System.DBNull.Value  : parameterValues[i]);
            }
            for (int i = m_ParameterColumnNames != null ? m_ParameterColumnNames.Length : 0; m_ParameterColumnNames != null && i < parameterValues.Length; i++) {
                parameters[i] = ParameterUtility.GetParameter<System.Data.Common.DbParameter>("Parameter_" + i.ToString(),
                    System.Data.DbType.AnsiString, parameterValues[i] ?? System.DBNull.Value);
            }
            return parameters;
        }
        /// <summary>
        /// Unlike GetConvertableObject, this indexes the row at Position directly, so it throws
        /// when there is no current row instead of wrapping a null value.
        /// </summary>
        public ConvertableObject FieldByName(string fieldName) {
            DataTable table = Data;
            return new ConvertableObject(table.Rows[Position][fieldName], table.Columns[fieldName]);
        }
        public int Find(params WritableTuplet<string, object>[] columnsToSearch) {
            return Data.Find(columnsToSearch);
        }
        /// <summary>
        /// Wraps the single column and value in a one-element search array so both overloads share
        /// the table's Find.
        /// </summary>
        public int Find(string columnName, object value) {
            WritableTuplet<string, object>[] argsMytuplet = { WritableTuplet<string, object>.Create(columnName, value) };
            return Find(argsMytuplet);
        }
        public int FindKey(params object[] keyValues) {
            return Data.FindKey(keyValues);
        }
        public ConvertableObject GetConvertableObject(int index) {
            return new ConvertableObject(this[index], Data.Columns[index]);
        }
        public ConvertableObject GetConvertableObject(string fieldName) {
            DataTable table = Data;
            return new ConvertableObject(this[fieldName], table.Columns[fieldName]);
        }
        /// <summary>
        /// The base class loads nothing and returns null; subclasses override these methods to
        /// fetch the table.
        /// </summary>
        internal virtual DataTableWithPositioning GetData() {
            return null;
        }
        internal virtual DataTableWithPositioning GetDataWithDbParameters(params System.Data.Common.DbParameter[] parameters) {
            return null;
        }
        internal virtual DataTableWithPositioning GetData(params System.Object[] parameterValues) {
            return null;
        }
        /// <summary>
        /// Both public overloads go through the DataWithParameters indexer.
        /// </summary>
        public DataTableWithPositioning GetDataWithParametersWithDbParameters(
            params System.Data.Common.DbParameter[] 
                parameterValues) {
            return DataWithParameters[parameterValues];
        }
        public DataTableWithPositioning GetDataWithParameters(params System.Object[] parameterValues) {
            return DataWithParameters[parameterValues];
        }
        /// <summary>
        /// Moves to the found row only on a match; on a miss Find returns a negative index,
        /// Position is left unchanged and false is returned.
        /// </summary>
        public bool Locate(params WritableTuplet<string, object>[] columnsToSearch) {
            int found = Find(columnsToSearch);
            if (found >= 0) {
                Data.Position = found;
            }
            return found >= 0;
        }
        public bool Locate(string columnName, object value) {
            int found = Find(columnName, value);
            if (found >= 0) {
                Data.Position = found;
            }
            return found >= 0;
        }
        public void MoveFirst() {
            Data.MoveFirst();
        }
        public void MoveLast() {
            Data.MoveLast();
        }
        public void MoveNext() {
            Data.MoveNext();
        }
        public void MovePrevious() {
            Data.MovePrevious();
        }
        public void MoveRelative(int offset) {
            Data.MoveRelative(offset);
        }
        protected virtual void OnAfterSaveData(EventArgs e) {
            if (AfterSaveData != null) {
                AfterSaveData(this, e);
            }
        }
        protected virtual void OnBeforeSaveData(CancelEventArgs e) {
            if (BeforeSaveData != null) {
                BeforeSaveData(this, e);
            }
        }
        /// <summary>
        /// Raises RowAddeded with the row as sender, runs SaveData when auto-save is on and no
        /// handler cancelled, and then marks the table Modified. Because that mark comes last, the
        /// table stays Modified even right after an automatic save.
        /// </summary>
        protected virtual void OnRowAdded(DataTableNewRowEventArgsAllowCancel e) {
            if (RowAddeded != null) {
                RowAddeded(e.Row, e);
            }
            if (AutoSaveASAP && !e.Cancel) {
                SaveData();
            }
            Data.State = DataState.Modified;
        }
        protected virtual void OnRowChanged(DataRowChangeEventArgsAllowCancel e) {
            if (RowChanged != null) {
                RowChanged(e.Row, e);
            }
            if (AutoSaveASAP && !e.Cancel) {
                SaveData();
            }
            Data.State = DataState.Modified;
        }
        /// <summary>
        /// Handlers receive a fresh CancelEventArgs. If any of them cancels, the whole table's
        /// pending changes are rolled back, not just the changing row.
        /// </summary>
        protected virtual void OnRowChanging(DataRowChangeEventArgsAllowCancel e) {
            var triggeringCancel = new CancelEventArgs();
            if (RowChanging != null) {
                RowChanging(e.Row, triggeringCancel);
            }
            if (triggeringCancel.Cancel) {
                Data.RejectChanges();
            }
        }
        /// <summary>
        /// Follows the same order as OnRowChanged: the event is raised first, then the auto-save is
        /// checked, then the Modified mark is set.
        /// </summary>
        protected virtual void OnRowDeleted(DataRowChangeEventArgsAllowCancel e) {
            if (RowDeleted != null) {
                RowDeleted(e.Row, e);
            }
            if (AutoSaveASAP && !e.Cancel) {
                SaveData();
            }
            Data.State = DataState.Modified;
        }
        /// <summary>
        /// A cancel here also rolls back the whole table through RejectChanges.
        /// </summary>
        protected virtual void OnRowDeleting(DataRowChangeEventArgsAllowCancel e) {
            var triggeringCancel = new CancelEventArgs();
            if (RowDeleting != null) {
                RowDeleting(e.Row, triggeringCancel);
            }
            if (triggeringCancel.Cancel) {
                Data.RejectChanges();
            }
        }
        /// <summary>
        /// Clears any entries stored under the same key before storing, so the key maps only to the
        /// new value.
        /// </summary>
        public System.Object PutReturnValueInCache(string stringDescribingMethod, System.Object valueToCache) {
            ResetReturnValueInCache(stringDescribingMethod);
            return ReturnValueCacher.PutReturnValueInCache(stringDescribingMethod, valueToCache);
        }
        /// <summary>
        /// Drops the cached table for this object, so the next read of Data calls GetData again.
        /// </summary>
        public void ResetDataFromCache() {
            System.Object result;
            string stringDescribingMethod;
            bool isAlrealyCached = ReturnValueCacher.IsCachedResultPresent(this,
                    GetType().GetProperty("Data"),
                    out result, out stringDescribingMethod,
                    null);
            if (isAlrealyCached) {
                ReturnValueCacher.ResetReturnValueInCache(stringDescribingMethod);
            }
        }
        /// <summary>
        /// Matching keys are collected first and removed afterwards, because removing entries while
        /// enumerating the key collection would invalidate the enumerator. Each key is cast to
        /// string for the comparison.
        /// </summary>
        public void ResetReturnValueInCache(string stringDescribingMethod) {
            ICollection collection = ReturnValueCacher.GetKeys();
            IEnumerator enumerator = collection.GetEnumerator();
            int count = collection.Count;
            ArrayList methodSignitures = new ArrayList();
            for (int i = 0; i < count; i++) {
                enumerator.MoveNext();
                if ((string) enumerator.Current == stringDescribingMethod && enumerator.Current != null) {
                    methodSignitures.Add(enumerator.Current);
                }
            }
            foreach (System.Object methodSigniture in methodSignitures) {
                ReturnValueCacher.ResetReturnValueInCache((string) methodSigniture);
            }
        }
        /// <summary>
        /// The base class saves nothing and reports 0; subclasses override both overloads.
        /// </summary>
        public virtual int SaveData() {
            return 0;
        }
        public virtual int SaveData(string tableName) {
            return 0;
        }
        /// <summary>
        /// Matches the name exactly, or ignoring case through ToUpper when
        /// DataBase.ConvertNamesToUpperCase is set. Only the first match is updated.
        /// </summary>
        public void SetParameterValue(string name, System.Object value) {
            for (int i = 0; m_ParameterColumnNames != null && i < m_ParameterColumnNames.Length; i++) {
                if (name == m_ParameterColumnNames[i] || (DataBase.ConvertNamesToUpperCase && name.ToUpper() == m_ParameterColumnNames[i].ToUpper())) {
                    m_LastParameterValues[i] = value;
                    break;
                }
            }
        }
        void TableToAttach_AfterSaveData(object sender, EventArgs e) {
            OnAfterSaveData(e);
        }
        void TableToAttach_BeforeSaveData(object sender, CancelEventArgs e) {
            OnBeforeSaveData(e);
        }
        /// <summary>
        /// These relays wrap the table's arguments in new cancellable ones, so a handler's Cancel
        /// only decides this object's auto-save or rollback and is not passed back to the table.
        /// </summary>
        void TableToAttach_RowChanged(object sender, DataRowChangeEventArgs e) {
            OnRowChanged(new DataRowChangeEventArgsAllowCancel(e.Row, e.Action));
        }
        void TableToAttach_RowChanging(object sender, DataRowChangeEventArgs e) {
            OnRowChanging(new DataRowChangeEventArgsAllowCancel(e.Row, e.Action));
        }
        void TableToAttach_RowDeleted(object sender, DataRowChangeEventArgs e) {
            OnRowDeleted(new DataRowChangeEventArgsAllowCancel(e.Row, e.Action));
        }
        void TableToAttach_RowDeleting(object sender, DataRowChangeEventArgs e) {
            OnRowDeleting(new DataRowChangeEventArgsAllowCancel(e.Row, e.Action));
        }
        void TableToAttach_TableNewRow(object sender, DataTableNewRowEventArgs e) {
            OnRowAdded(new DataTableNewRowEventArgsAllowCancel(e.Row));
        }
        public event EventHandler AfterSaveData;
        public event CancelEventHandler BeforeSaveData;
        public event EventHandler RowAddeded;
        public event EventHandler RowChanged;
        public event CancelEventHandler RowChanging;
        public event EventHandler RowDeleted;
        public event CancelEventHandler RowDeleting;
    }
    /// <summary>
    /// Serves a DataTable's rows through the reader base class, reading values from the row at the
    /// inherited m_CurrentIndex.
    /// </summary>
    public class DataTableDataReader : CollectionDataReader {
        #region Private & Protected Members
        protected DataTable m_Table;
        #endregion
        #region Public Methods
        /// <summary>
        /// Renames the supplied table itself. GetSchemaTable uses that name in its FROM clause, so
        /// it must match a table in the database.
        /// </summary>
        public DataTableDataReader(DataTable table, string tableName) {
            m_Table = table;
            m_Table.TableName = tableName;
        }
        public DataTableDataReader(DataTable table) {
            m_Table = table;
        }
        public override string GetDataTypeName(int ordinal) {
            return m_Table.Columns[ordinal].DataType.FullName;
        }
        #endregion
        #region Overridden Abstract Members
        protected override int RowsCount {
            get { return (m_Table.Rows.Count); }
        }
        public override string GetName(int ordinal) {
            return m_Table.Columns[ordinal].ColumnName;
        }
        /// <summary>
        /// DataColumnCollection.IndexOf returns -1 for an unknown name instead of throwing.
        /// </summary>
        public override int GetOrdinal(string name) {
            return m_Table.Columns.IndexOf(name);
        }
        public override Type GetFieldType(int ordinal) {
            return m_Table.Columns[ordinal].DataType;
        }
        public override object GetValue(int ordinal) {
            return m_Table.Rows[m_CurrentIndex][ordinal];
        }

        protected override object[] GetValuesInternal() {
            return m_Table.Rows[m_CurrentIndex].ItemArray;
        }
        public override int FieldCount {
            get { return m_Table.Columns.Count; }
        }

        public override bool HasRows {
            get { return m_Table.Rows.Count > 0; }
        }

        /// <summary>
        /// Builds a SELECT that lists every column wrapped in the database's delimiters. For
        /// example, columns Id and Name in table T give "SELECT &lt;b&gt;Id&lt;e&gt;,
        /// &lt;b&gt;Name&lt;e&gt; FROM &lt;b&gt;T&lt;e&gt;", where b and e are the begin and end
        /// delimiters. It then asks the database for that query's schema with no parameters and
        /// returns only the schema table, discarding the other outputs.
        /// </summary>
        public override DataTable GetSchemaTable() {
            System.Data.Common.DbParameter[] parameters = new System.Data.Common.DbParameter[] {};
            string[] columnNames;
            Type[] columnTypes;
            string[] columnTypeNames;
            int[] columnSizes;
            string[] tableNames;
            bool[] allowNulls;
            bool[] autoIncrements;
            DataTable schemaTable;
            string sql = @"SELECT ";
            for (int i =0; i < m_Table.Columns.Count; i++){
                sql += DataBase.BeginDelimiter + m_Table.Columns[i].ColumnName + DataBase.EndDelimiter ;
                if (i != m_Table.Columns.Count - 1){
                    sql += ", ";
                }
            }
            sql = sql + @" FROM " + DataBase.BeginDelimiter + m_Table.TableName + DataBase.EndDelimiter;
            SchemaUtilityInternal.GetSchemaFromSelectInternal(sql, parameters,
                                                                                 out columnNames, out columnTypes, out columnTypeNames, out columnSizes, out tableNames,
                                                                                 out allowNulls, out autoIncrements, out schemaTable);
            return (schemaTable);
        }
        #endregion
    }
}
