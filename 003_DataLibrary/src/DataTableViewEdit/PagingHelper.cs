/*
 * Builds paging SQL for one table and keeps the paging state between requests. Callers set the
 * base select, Where, order, key field names and page size. The Move methods then choose a
 * direction and take boundary values from MinValues, MaxValues and DataCommonArea. They leave a
 * page statement in Select and its values in Parameters. Each Core method caches its generated SQL
 * and parameters in session under a key built from its own name and the Where text; later calls
 * only refresh parameter values. LoadMinMaxValues records the first and last rows of a fetched
 * page as the boundaries for the next move.
 */
using System;
using System.Collections.Generic;
using System.Data;
using System.Data.Common;
using DataLibrary.DataAccess;
using DataLibrary.DataAccess.DataBaseSchema;
using DataLibrary.DataAccess.Utility;
using DataLibrary.Exceptions;
using DataLibrary.StatementBuilder;
using DataLibrary.Utility;
using DataLibrary.Visualization;
using DataLibrary.WebForms;
using static DataLibrary.WebForms.PageValueType;

namespace DataLibrary.DataTableViewEdit
{
    /// <summary>
    /// Holds paging state for a single table. Instances are built either with a table name or
    /// through Create, which leaves TableName unset for the caller to fill.
    /// </summary>
    public class PagingHelper
    {
		#region member

        /// <summary>
        /// Starts at Int32.MaxValue until RowsPerPage, RowsPerPageNoMoveFirst or SetRowsPerPage
        /// assigns a size.
        /// </summary>
        protected int m_RowsPerPage = Int32.MaxValue;
        /// <summary>
        /// Key field names, indexed in parallel with the boundary arrays: entry i of m_MinValues
        /// and m_MaxValues belongs to field i.
        /// </summary>
        protected string[] m_FieldNames;
        /// <summary>
        /// Key values of the last row of the loaded page, filled by LoadMinMaxValues. Cached
        /// forward queries take their parameter values from here.
        /// </summary>
        private object[] m_MaxValues;
        /// <summary>
        /// Key values of the first row of the loaded page. Cached backward queries take their
        /// parameter values from here.
        /// </summary>
        private object[] m_MinValues;
        /// <summary>
        /// WHERE parameters as first configured by DoWorkWithDoAllowRedefine. The getter hands out
        /// new instances rather than these objects.
        /// </summary>
        private DbParameter[] m_OriginalWhereParameters;
        private string m_Where;
        private DbParameter[] m_WhereParameters;

        #endregion

        #region Constructor

        public PagingHelper(string tableName)
        {
            TableName = tableName;
        }

        protected PagingHelper()
        {
        }

        #endregion

        #region public members

        public string Where
        {
            // A null value is replaced by an empty string, so session cache keys and SQL
            // concatenations that append Where never see null.
            get { return m_Where ?? (m_Where = ""); }
            set { m_Where = value; }
        }

        public object[] MinValues
        {
            get
            {
                // On first read this allocates an all-null array sized to FieldNames, or a
                // zero-length one while FieldNames is null. IsUnset treats both as carrying no
                // boundary.
                if (m_MinValues == null)
                {
                    int count = m_FieldNames != null ? m_FieldNames.Length : 0;
                    m_MinValues = new object[count];
                }

                return m_MinValues;
            }
            set { m_MinValues = value; }
        }

        public object[] MaxValues
        {
            get
            {
                if (m_MaxValues == null)
                {
                    // Same lazy allocation as MinValues, sized from the field names known at the
                    // time of the first read.
                    int count = m_FieldNames != null ? m_FieldNames.Length : 0;
                    m_MaxValues = new object[count];
                }

                return m_MaxValues;
            }
            set { m_MaxValues = value; }
        }

        public string OriginalWhere { get; set; }

        public DbParameter[] OriginalWhereParameters
        {
            get
            {
                // Each read builds new DbParameter instances with the stored SourceColumn and
                // Value and type AnsiString. Parameter names come from GetParameter, not from the
                // stored parameters.
                if (m_OriginalWhereParameters != null)
                {
                    var ret = new DbParameter[m_OriginalWhereParameters.Length];
                    for (int i = 0; i < m_OriginalWhereParameters.Length; i++)
                    {
                        ret[i] = DataAccess.ParameterUtility.GetParameter<DbParameter>(m_OriginalWhereParameters[i].SourceColumn, DbType.AnsiString, m_OriginalWhereParameters[i].Value);
                    }
                    return ret;

                }
                // Reached only when nothing was stored, so the result is null.
                return m_OriginalWhereParameters;
            }
            set { m_OriginalWhereParameters = value; }
        }

        public DbParameter[] WhereParameters
        {
            // Null becomes an empty array, so JoinParameters and RecreateParameters always have
            // something to iterate.
            get { return m_WhereParameters ?? (m_WhereParameters = new DbParameter[0]); }
            set { m_WhereParameters = value; }
        }

        /// <summary>
        /// Generated page statement, written by every Move method and preferred by SqlSelect over
        /// SqlSelectBase.
        /// </summary>
        public string Select { get; set; }

        public string[] FieldNames
        {
            get { return m_FieldNames; }
            set
            {
                m_FieldNames = value;
            }
        }

        public DbParameter[] Parameters { get; set; }

        public virtual int RowsPerPage
        {
            get
            {
                return m_RowsPerPage;
            }
            set
            {
                // Assigning a size regenerates the first page at once. It uses the schema's
                // primary keys for TableName and an empty decode dictionary.
                // RowsPerPageNoMoveFirst stores a size without building any query.
                SetRowsPerPage(value, SchemaUtility.Metadata[TableName].PrimaryKeys, new Dictionary<string, AssociatedField>());
            }
        }

        public int RowsPerPageNoMoveFirst
        {
            get
            {
                return m_RowsPerPage;
            }
            set
            {
                m_RowsPerPage = value;
                // Zero or negative sizes raise DataLibraryException; no query is generated here.
                if (value <= 0)
                {
                    throw new DataLibraryException(StringResource.GetString("Il numero di righe per pagina deve essere positivo"));
                }
            }
        }

        public SortDirection SortDirection { get; set; }

        public string SqlSelect
        {
            // Returns the generated page statement once a Move has run, and otherwise the base
            // select. Setting writes only SqlSelectBase, so a Select already generated still wins
            // on the next read.
            get { return Select ?? SqlSelectBase; }
            set { SqlSelectBase = value; }
        }

        public string SqlSelectBase { get; set; }

        public List<string> GeneratedFieldNames { get; set; }

        public string OrderBy { get; set; }

        public List<string> OriginalFieldNames { get; set; }

        public string CustomSort { get; set; }

        public SortDirection CustomSortDirection { get; set; }

        public bool Added { get; set; }

        public DataSet DataSet { get; set; }

        public string TableName { get; set; }

        protected virtual string[] PrimaryKeys
        {
            // Looked up in schema metadata on each access. It is virtual so subclasses can supply
            // keys from elsewhere, and the whole class reads keys through it.
            get { return SchemaUtility.Metadata[TableName].PrimaryKeys; }
        }

        #endregion

        #region Events

        /// <summary>
        /// Static, so a handler registered here sees the preparations of every PagingHelper in the
        /// process. The sender passed is the PagingHelper type object, not an instance.
        /// </summary>
        public static event EventHandler<MoveCurrentPreparedEventArgs> MoveCurrentPrepared;

        #endregion

        #region MoveCurrentPrepared

        public class MoveCurrentPreparedEventArgs : EventArgs
        {
            /// <summary>
            /// Carries the column text that PrepareDoMove extracted from the ORDER BY. It also
            /// carries the hasToSetKey flag, which is true for regular moves and false when
            /// MoveCurrent or MoveCurrentDelete fall back to the first page.
            /// </summary>
            public MoveCurrentPreparedEventArgs(bool hasToSetKey, string tmpOrderBy)
            {
                TmpOrderBy = tmpOrderBy;
                HasToSetKey = hasToSetKey;
            }

            public bool HasToSetKey { get; set; }
            public string TmpOrderBy { get; set; }
        }

        #endregion

        #region Method

        /// <summary>
        /// Uses the protected parameterless constructor, so TableName and every other setting stay
        /// unset until assigned.
        /// </summary>
        internal static PagingHelper Create()
        {
            return new PagingHelper();
        }

        protected void SetRowsPerPage(int value, string[] primaryKeys, Dictionary<string, AssociatedField> associatedFields)
        {
            m_RowsPerPage = value;
            if (value <= 0)
            {
                throw new DataLibraryException(StringResource.GetString("Il numero di righe per pagina deve essere positivo"));
            }

            string select;
            DbParameter[] parameters;

            // Builds the first page from the current state. The static MoveFirst swaps to the
            // MoveTo.Last query for descending order, so "first" refers to display order. The
            // statement and its parameters are then stored on the instance.
            MoveFirst(OrderBy, SortDirection, out select, out parameters, Where, SqlSelectBase, TableName, GeneratedFieldNames, FieldNames, MinValues, MaxValues,RowsPerPage, primaryKeys, associatedFields);
            Select = select;
            Parameters = parameters;
        }

        public static void MoveFirst(string orderBy, SortDirection sortDirection, out string selectStatement, out DbParameter[] parameters, string where, string sqlSelectBase, string tableName, List<string> generatedFieldNames, string[] keyNames, object[] minValues, object[] maxValues, int numberOfRows, string[] primaryKeys, Dictionary<string, AssociatedField> decodes)
        {
            // Raises MoveCurrentPrepared before any SQL is generated, so handlers see the active
            // sort column first.
            PrepareDoMove(true, orderBy);

            // For descending order, the first displayed page comes from the MoveTo.Last query,
            // which PostArrangeSelect orders descending.
            if(sortDirection == SortDirection.Ascending)
            {
                DoMoveFirst(out selectStatement, out parameters, where, sqlSelectBase, tableName, generatedFieldNames, keyNames, minValues, maxValues, numberOfRows, primaryKeys, decodes);
            }
            else
            {
                DoMoveLast(out selectStatement, out parameters, where, sqlSelectBase, tableName, generatedFieldNames, keyNames, minValues, maxValues, numberOfRows, primaryKeys, decodes);
            }
        }

        #region  MovePrevious

        public void MovePrevious(string[] primaryKeys, Dictionary<string, AssociatedField> decodes)
        {
            PrepareDoMove(true, OrderBy);

            // In descending order, moving back in display order runs the forward query and vice
            // versa. The false argument selects MoveTo.Previous or MoveTo.Next rather than their
            // IncludeCurrent variants.
            if (SortDirection == SortDirection.Ascending)
            {
                DoMovePrevious(false, primaryKeys, decodes);
            }
            else
            {
                DoMoveNext(false, primaryKeys, decodes);
            }
        }

        /// <summary>
        /// Compares MinValues entry by entry, in FieldNames order, with the DataCommonArea values
        /// for the same fields. It returns the first non-zero result of DbConvertUtility.Compare,
        /// or 0 when every pair compares equal. Example: MinValues {5, "B"} against common-area
        /// values {5, "A"}: index 0 gives 0, so the result of index 1 is returned.
        /// </summary>
        public int CompareKeys(object[] minValues)
        {
            for (int index = 0; index < FieldNames.Length; index++)
            {
				var type = typeof (object);
	            // The comparison type comes from the MinValues entry when it is non-null, else
	            // from the common-area value, else object.
	            if (MinValues[index] != null)
	            {
		            type = MinValues[index].GetType();
	            }
	            else if(DataCommonAreaUtility.DataCommonArea[FieldNames[index]] != null)
	            {
					type = DataCommonAreaUtility.DataCommonArea[FieldNames[index]].GetType();
	            }
                int tmpRet = DbConvertUtility.Compare(type, MinValues[index], DataCommonAreaUtility.DataCommonArea[FieldNames[index]]);
                if (tmpRet != 0)
                {
                    return tmpRet;
                }
            }
            return 0;
        }

        #endregion

        #region  MoveNext

        public void MoveNext(string[] primaryKeys, Dictionary<string, AssociatedField> decodes)
        {
            PrepareDoMove(true, OrderBy);

            if (SortDirection == SortDirection.Ascending)
            {
                // Ascending order maps straight onto the forward query; descending order reuses
                // the backward one.
                DoMoveNext(false, primaryKeys, decodes);
            }
            else
            {
                DoMovePrevious(false, primaryKeys, decodes);
            }
        }

        #endregion

        #region  MoveNextIncludeCurrent

        public void MoveNextIncludeCurrent(Dictionary<string, AssociatedField> decodes, string[] primaryKeys)
        {
            // Sets the DontShowLines page value to true, adding the key when it is absent, before
            // any query is generated.
            if (!PageValue.ContainsKey("DontShowLines"))
            {
                PageValue.Add("DontShowLines", true);
            }
            else
            {
                PageValue["DontShowLines"] = true;
            }
            // In ascending order, MinValues is first aligned with DataCommonArea and then the
            // NextIncludeCurrent query is built. Descending order mirrors this with MaxValues and
            // the PreviousIncludeCurrent query.
            if (SortDirection == SortDirection.Ascending)
            {
                SetMinValues();
                DoMoveNext(true, primaryKeys, decodes);
            }
            else
            {
                SetMaxValues();
                DoMovePrevious(true, primaryKeys, decodes);
            }
        }

        /// <summary>
        /// Copies the DataCommonArea value of every key field into MinValues when CompareKeys
        /// reports a negative result. Otherwise MinValues is left as it is.
        /// </summary>
        private void SetMinValues()
        {
            if (MinValues != null)
            {
                if (CompareKeys(MinValues) < 0)
                {
                    for (int i = 0; i < FieldNames.Length; i++)
                    {
                        MinValues[i] = DataCommonAreaUtility.DataCommonArea[FieldNames[i]];
                    }
                }
            }
            else
            {
                MinValues = new object[FieldNames.Length];
                for (int i = 0; i < FieldNames.Length; i++)
                {
                    MinValues[i] = DataCommonAreaUtility.DataCommonArea[FieldNames[i]];
                }
            }
        }

        /// <summary>
        /// Copies the DataCommonArea value of every key field into MaxValues when CompareKeys
        /// returns a positive result. Otherwise MaxValues is left unchanged.
        /// </summary>
        private void SetMaxValues()
        {
            if (MaxValues != null)
            {
                if (CompareKeys(MaxValues) > 0)
                {
                    for (int i = 0; i < FieldNames.Length; i++)
                    {
                        MaxValues[i] = DataCommonAreaUtility.DataCommonArea[FieldNames[i]];
                    }
                }
            }
            else
            {
                MaxValues = new object[FieldNames.Length];
                for (int i = 0; i < FieldNames.Length; i++)
                {
                    MaxValues[i] = DataCommonAreaUtility.DataCommonArea[FieldNames[i]];
                }
            }
        }

        #endregion

        #region  MovePreviousIncludeCurrent

        public void MovePreviousIncludeCurrent(string[] primaryKeys, Dictionary<string, AssociatedField> decodes)
        {
            if (!PageValue.ContainsKey("DontShowLines"))
            {
                PageValue.Add("DontShowLines", true);
            }
            else
            {
                PageValue["DontShowLines"] = true;
            }
            if (SortDirection == SortDirection.Ascending)
            {
                // Ascending order aligns MinValues and runs PreviousIncludeCurrent. Descending
                // order aligns MaxValues and runs NextIncludeCurrent, matching the direction swap
                // used elsewhere.
                SetMinValues();
                DoMovePrevious(true, primaryKeys, decodes);
            }
            else
            {
                SetMaxValues();
                DoMoveNext(true, primaryKeys, decodes);
            }
        }

        #endregion

        #region  MoveLast

        public void MoveLast(string[] primaryKeys, Dictionary<string, AssociatedField> decodes)
        {
            // Instance counterpart of MoveFirst with the roles reversed: ascending order builds
            // the MoveTo.Last query, descending order the MoveTo.First one. The results land in
            // Select and Parameters.
            PrepareDoMove(true, OrderBy);
            string select;
            DbParameter[] parameters;
            if (SortDirection == SortDirection.Ascending)
            {
                DoMoveLast(out select, out parameters, Where, SqlSelectBase, TableName, GeneratedFieldNames, FieldNames, MinValues, MaxValues, RowsPerPage, primaryKeys, decodes);
            }
            else
            {
                DoMoveFirst(out select, out parameters, Where, SqlSelectBase, TableName, GeneratedFieldNames, FieldNames, MinValues, MaxValues, RowsPerPage, primaryKeys, decodes);
            }
            Select = select;
            Parameters = parameters;
        }

        #endregion
        #region MoveCurrentDelete

        public void MoveCurrentDelete(bool haveToResetPageValue, string[] primaryKeys, Dictionary<string, AssociatedField> decodes)
        {
            // Any exception thrown while building the current-position query is swallowed. The
            // helper then falls back to the first page, raising MoveCurrentPrepared a second time
            // with hasToSetKeys false.
            try
            {
                //provo a chiamare MoveCurrent
                PrepareDoMove(true, OrderBy);
                DoMoveCurrent(haveToResetPageValue, primaryKeys, decodes);
            }
            catch (Exception)
            {
                //se va male, uso il normale DoMoveFirst
                PrepareDoMove(false, OrderBy);
                string selStm;
                DbParameter[] parameters;
                DoMoveFirst(out selStm, out parameters, Where, SqlSelectBase, TableName, GeneratedFieldNames, FieldNames, MinValues, MaxValues, RowsPerPage, primaryKeys, decodes);
                Select = selStm;
                Parameters = parameters;
            }
        }

        #endregion

        #region MoveCurrent

        public void MoveCurrent(bool haveToResetPageValue, string[] primaryKeys, Dictionary<string, AssociatedField> decodes)
        {
            //se ho riempito le chiavi le uso
            //se non le ho riempite uso quelle che trovo

            //controllo se ho trovato tutte le chiavi in DataCommonArea
            if (IsUnset(m_MaxValues) && IsUnset(m_MinValues))
            {
                // Every key field must be present in DataCommonArea. A single missing field sends
                // the call to the first page instead.
                bool usePrimaryKeys = true;
                foreach (string field in FieldNames)
                {
                    if (!DataCommonAreaUtility.DataCommonArea.ContainsKey(field))
                    {
                        usePrimaryKeys = false;
                        break;
                    }
                }
                if (usePrimaryKeys)
                {
                    MinValues = new object[FieldNames.Length];
                    MaxValues = new object[FieldNames.Length];
                    for (int i = 0; i < FieldNames.Length; i++)
                    {
                        // Descending order fills MinValues and ascending order fills MaxValues,
                        // leaving the other array all null. Example, ascending with FieldNames
                        // {Id} and common-area Id = 42: MaxValues becomes {42} and MinValues
                        // {null}.
                        if (SortDirection == SortDirection.Descending)
                        {
                            if (DataCommonAreaUtility.DataCommonArea.ContainsKey(FieldNames[i]))
                            {
                                MinValues[i] = DataCommonAreaUtility.DataCommonArea[FieldNames[i]];
                            }
                        }
                        else
                        {
                            if (DataCommonAreaUtility.DataCommonArea.ContainsKey(FieldNames[i]))
                            {
                                MaxValues[i] = DataCommonAreaUtility.DataCommonArea[FieldNames[i]];
                            }
                        }
                    }
                    // Clearing PageValueDataSet drops the page data loaded earlier, so the next
                    // fetch reads the new position.
                    if (haveToResetPageValue)
                    {
                        PageValueUtility.PageValueDataSet = null;
                    }
                    MoveNextIncludeCurrent(decodes, primaryKeys);
                }
                else
                {
                    //se non le ho trovate tutte uso il normale DoMoveFirst
                    PrepareDoMove(false, OrderBy);
                    string selStm;
                    DbParameter[] parameters;
                    DoMoveFirst(out selStm, out parameters, Where, SqlSelectBase, TableName, GeneratedFieldNames, FieldNames, MinValues, MaxValues, RowsPerPage, primaryKeys, decodes);
                    Select = selStm;
                    Parameters = parameters;
                }
            }
            else
            {
                if (haveToResetPageValue)
                {
                    PageValueUtility.PageValueDataSet = null;
                }
                MoveNextIncludeCurrent(decodes, primaryKeys);
            }
        }
        /// <summary>
        /// Metodo che effettua una SELECT dalla tabella delle keyvalue e posiziona DataCommonArea
        /// con il valore trovato, ma solo se il numero di fields non coincide con quello delle primary keys.
        /// </summary>
        public void CompleteCommonAreaKeyValuesBySelect()
        {
            // Only runs when the key field list is longer than the primary key list; otherwise
            // DataCommonArea is left unchanged.
            if (FieldNames.Length > PrimaryKeys.Length)
            {
                //controllo se ho trovato tutte le chiavi in DataCommonArea
                bool usePrimaryKeys = false;
                // After both loops, the select runs only when at least one field is missing from
                // DataCommonArea and every primary key is present with a non-null value.
                foreach (string field in FieldNames)
                {
                    if (!DataCommonAreaUtility.DataCommonArea.ContainsKey(field))
                    {
                        usePrimaryKeys = true;
                        break;
                    }
                }
                foreach (string primaryKey in PrimaryKeys)
                {
                    if (!DataCommonAreaUtility.DataCommonArea.ContainsKey(primaryKey) || DataCommonAreaUtility.DataCommonArea[primaryKey] == null)
                    {
                        usePrimaryKeys = false;
                        break;
                    }
                }
                if (usePrimaryKeys)
                {
                    string statement = "select ";
                    string whereStatement = " FROM " + DataBase.BeginDelimiter + TableName + DataBase.EndDelimiter + " WHERE ";
                    DbParameter[] parameters = new DbParameter[PrimaryKeys.Length];
                    for (int i = 0; i < PrimaryKeys.Length; i++)
                    {
                        parameters[i] = ParameterUtility.GetParameter<DbParameter>(PrimaryKeys[i], DbType.AnsiString, DataCommonAreaUtility.DataCommonArea[PrimaryKeys[i]]);
                        if (i > 0)
                        {
                            whereStatement += " AND ";
                        }
                        whereStatement += parameters[i].SourceColumn + " = " + parameters[i].ParameterName;
                    }
                    for (int i = 0; i < FieldNames.Length; i++)
                    {
                        statement += DataBase.BeginDelimiter + FieldNames[i] + DataBase.EndDelimiter;
                        if (i != FieldNames.Length - 1)
                        {
                            statement += ",";
                        }
                    }
                    statement += whereStatement;
                    var reader = DataReaderUtility.GetDataReader(statement, CommandType.Text, parameters);
                    // Only the first returned row is used. Each column is written into
                    // DataCommonArea under the reader's column name, overwriting earlier entries.
                    // When no row comes back, nothing changes, but the reader is still closed.
                    if (reader.Read())
                    {
                        for (int index = 0; index < reader.FieldCount; index++)
                        {
                            DataCommonAreaUtility.DataCommonArea[reader.GetName(index)] = reader[index];
                        }
                    }
                    reader.Close();
                }
            }
        }

        #endregion

        /// <summary>
        /// Extracts the column text after the last "ORDER BY " and strips one begin and one end
        /// delimiter. Example, " ORDER BY [Name]" with [ and ]: index is 1, Substring(10) gives
        /// "[Name]", and stripping yields "Name". Without "ORDER BY ", index becomes -9, so
        /// Substring(0) keeps the whole string.
        /// </summary>
        public static void PrepareDoMove(bool hasToSetKeys, string orderBy)
        {
            int index = orderBy.LastIndexOf("ORDER BY ");
            if (index < 0)
            {
                index = -9;
            }
            string tmpOrderBy = orderBy.Substring(index + 9);
            if (DataBase.BeginDelimiter != "" && tmpOrderBy.StartsWith(DataBase.BeginDelimiter))
            {
                tmpOrderBy = tmpOrderBy.Substring(DataBase.BeginDelimiter.Length);
            }
            if (DataBase.EndDelimiter != "" && orderBy.EndsWith(DataBase.EndDelimiter))
            {
                tmpOrderBy = tmpOrderBy.Substring(0, tmpOrderBy.Length - DataBase.EndDelimiter.Length);
            }
            // The event is raised only when handlers are attached; otherwise the extracted text is
            // discarded.
            if (MoveCurrentPrepared != null)
            {
                MoveCurrentPrepared(typeof(PagingHelper), new MoveCurrentPreparedEventArgs(hasToSetKeys, tmpOrderBy));
            }
        }

        /// <summary>
        /// Stores the current-position statement and its parameters on the instance, optionally
        /// clearing the loaded page data first.
        /// </summary>
        private void DoMoveCurrent(bool haveToResetPageValue, string[] primaryKeys, Dictionary<string, AssociatedField> decodes)
        {
            if (haveToResetPageValue)
            {
                PageValueUtility.PageValueDataSet = null;
            }

            DbParameter[] parameters;

            Select= MoveCurrentCore(out parameters, primaryKeys, decodes);
            Parameters = parameters;

        }

        #region MoveCurrent

        public string MoveCurrentCore(out DbParameter[] parameters, string[] primaryKeys, Dictionary<string, AssociatedField> decodes)
        {
            // The cache key is the type's full name, the tag "MoveCurrentCore" and the Where text,
            // so every call with the same Where shares one cached statement. On a hit the
            // parameters are refreshed and then given DataCommonArea values by SourceColumn.
            if (PageValueUtility.SessionValue[typeof(PagingHelper).FullName + "MoveCurrentCore" + Where] != null)
            {
                parameters = ParameterUtility.RefreshParameters((DbParameter[])PageValueUtility.SessionValue[typeof(PagingHelper).FullName + "MoveCurrentCoreParameters" + Where]);
                ReturnRefreshedParameters(parameters);
                return (string)PageValueUtility.SessionValue[typeof(PagingHelper).FullName + "MoveCurrentCore" + Where];
            }
            string strSelectTemp;
            string tmpSelect;
            // ArrangeSelect splits the base select into its ordered form and the extra WHERE text,
            // with table-qualified names already turned into the placeholder.
            ArrangeSelect(Where, out strSelectTemp, out tmpSelect, SqlSelectBase, TableName, primaryKeys);
            tmpSelect = tmpSelect.Replace(TableName + ".", "BASE_SQL_TABLE.");
            string select = TableUtil.GetCommandTextAndParameters(out parameters, MoveTo.Current,
                                                                  TableUtil.MakeFieldListNoNull(
                                                                      GeneratedFieldNames), FieldNames, decodes,
                                                                  MinValues, MaxValues, RowsPerPage, "§§§_TABLE_§§§",
                                                                  tmpSelect);
            select = PostArrangeSelect(select, strSelectTemp, false, primaryKeys);
            // The placeholder becomes BASE_SQL_TABLE, the alias that PostArrangeSelect gives the
            // derived table in the default branch, so qualified column references resolve against
            // it.
            select = select.Replace("§§§_TABLE_§§§", "BASE_SQL_TABLE");
            // Statement and parameters are cached together so a later hit can rebuild matching
            // parameters with RefreshParameters.
            PageValueUtility.SessionValue[typeof(PagingHelper).FullName + "MoveCurrentCore" + Where] = select;
            PageValueUtility.SessionValue[typeof(PagingHelper).FullName + "MoveCurrentCoreParameters" + Where] = parameters;
            return select;

        }

        #endregion

        #region Utility

        /// <summary>
        /// An array counts as unset when it is null or when every entry is null; a zero-length
        /// array is also unset.
        /// </summary>
        private static bool IsUnset(object[] values)
        {
            if (values == null)
            {
                return true;
            }
            foreach (object value in values)
            {
                if (value != null)
                {
                    return false;
                }
            }
            return true;
        }

        /// <summary>
        /// Overwrites Value for each parameter whose SourceColumn is a DataCommonArea key; other
        /// parameters keep their value.
        /// </summary>
        private void ReturnRefreshedParameters(IEnumerable<DbParameter> parameters)
        {
            foreach (DbParameter param in parameters)
            {
                if (DataCommonAreaUtility.DataCommonArea.ContainsKey(param.SourceColumn))
                {
                    param.Value = DataCommonAreaUtility.DataCommonArea[param.SourceColumn];
                }
            }
        }

        private static void DoMoveFirst(out string select, out DbParameter[] parameters, string where, string sqlSelectBase, string tableName, List<string> generatedFieldNames, string[] keyNames, object[] minValues, object[] maxValues, int numberOfRows, string[] primaryKeys, Dictionary<string, AssociatedField> decodes)
        {
            // Clearing the loaded page data means the next fetch uses the new statement instead of
            // rows kept from the old page.
            PageValueUtility.PageValueDataSet = null;

            DbParameter[] parameters1;

            select = MoveFirstCore(out parameters1, where, sqlSelectBase, tableName, generatedFieldNames, keyNames, minValues, maxValues, numberOfRows, primaryKeys, decodes);

            parameters = parameters1;
        }

        private static string MoveFirstCore(out DbParameter[] parameters, string whereStatement, string sqlSelectBase, string tableName, List<string> generatedFieldNames, string[] keyNames, object[] minValues, object[] maxValues, int numberOfRows, string[] primaryKeys, Dictionary<string, AssociatedField> decodes)
        {
	        // On a cache hit, the parameters are only refreshed through RefreshParameters; unlike
	        // the Next and Previous paths, no values are reapplied from the boundaries or
	        // DataCommonArea.
	        if (PageValueUtility.SessionValue[typeof(PagingHelper).FullName + "MoveFirstCore" + whereStatement] != null)
	        {
		        parameters =
			        DataAccess.ParameterUtility.RefreshParameters(
				        (DbParameter[])
					        PageValueUtility.SessionValue[
						        typeof(PagingHelper).FullName + "MoveFirstCoreParameters" + whereStatement]);
		        return (string)PageValueUtility.SessionValue[typeof(PagingHelper).FullName + "MoveFirstCore" + whereStatement];
	        }

	        string strSelectTemp;
	        string tmpSelect;
	        ArrangeSelect(whereStatement, out strSelectTemp, out tmpSelect, sqlSelectBase, tableName, primaryKeys);


	        string select = TableUtil.GetCommandTextAndParameters(out parameters, MoveTo.First,
				        TableUtil.MakeFieldListNoNull(generatedFieldNames),
				        keyNames, decodes, minValues, maxValues, numberOfRows, "§§§_TABLE_§§§",
				        tmpSelect);
	        select = PostArrangeSelect(select, strSelectTemp, false, primaryKeys);

            // A provider registered in AddedProviders with a CustomValue gets the statement with
            // its ROWNUM limit neutralised to (1=1) and applies its own row limit through
            // CustomMoveFirstCore.
            if (DataBase.AddedProviders.ContainsKey(DataBase.ProviderName) && DataBase.AddedProviders[DataBase.ProviderName].CustomValue != null)
	        {
				var rowsPerPage = numberOfRows;
		        string rownum = " ROWNUM <= " + DbConvert.ToString((object)rowsPerPage);
	            select =
					DataBase.AddedProviders[DataBase.ProviderName]
						.CustomValue.CustomMoveFirstCore(select.Replace("§§§_TABLE_§§§", "BASE_SQL_TABLE").Replace(rownum, "(1=1)"), rowsPerPage);
	        }
	        else
	        {
		        // Default branch: the limit comes from the session value "RowsPerPage". With 20
		        // there, " ROWNUM <= 20" is replaced by (1=1) and the result is "SELECT TOP 20*
		        // FROM (...) ROWSLIMITED ".
		        select = "SELECT TOP " + DbConvert.ToString(PageValueUtility.SessionValue["RowsPerPage"]) + "* FROM (" + select.Replace("§§§_TABLE_§§§", "BASE_SQL_TABLE").Replace(" ROWNUM <= " + DbConvert.ToString(PageValueUtility.SessionValue["RowsPerPage"]), "(1=1)") + ") ROWSLIMITED ";
	        }

	        // Cached under "MoveFirstCore" plus the where text; the static path passes where in
	        // explicitly rather than reading the instance.
	        PageValueUtility.SessionValue[typeof(PagingHelper).FullName + "MoveFirstCore" + whereStatement] = select;
	        PageValueUtility.SessionValue[typeof(PagingHelper).FullName + "MoveFirstCoreParameters" + whereStatement] = parameters;
	        return select;
        }
	    #endregion
        #region MovePrevious

        private void DoMovePrevious(bool includeCurrent, string[] primaryKeys, Dictionary<string, AssociatedField> decodes)
        {
            PageValueUtility.PageValueDataSet = null;

            DbParameter[] parameters;

            // Stores the backward statement on the instance after clearing the loaded page data.
            Select = MovePreviousCore(includeCurrent, out parameters, primaryKeys, decodes);
            Parameters = parameters;
        }

        private string MovePreviousCore(bool includeCurrent, out DbParameter[] parameters, string[] primaryKeys, Dictionary<string, AssociatedField> decodes)
        {
            // includeCurrent is part of the key, so the Previous and PreviousIncludeCurrent
            // variants are cached apart, e.g. "...MovePreviousCoreTrue" followed by Where.
            if (PageValueUtility.SessionValue[typeof(PagingHelper).FullName + "MovePreviousCore" + includeCurrent + Where] != null)
            {
                parameters = ParameterUtility.RefreshParameters((DbParameter[])PageValueUtility.SessionValue[typeof(PagingHelper).FullName + "MovePreviousCoreParameters" + includeCurrent + Where]);
                object[] tmpMinValues = MinValues;
                // On a hit, parameter values come from MinValues by field name, and then any value
                // held in DataCommonArea overrides them.
                ValorizeParameters(parameters, tmpMinValues);
                return (string)PageValueUtility.SessionValue[typeof(PagingHelper).FullName + "MovePreviousCore" + includeCurrent + Where];
            }
            string strSelectTemp;
            string tmpSelect;
            ArrangeSelect(Where, out strSelectTemp, out tmpSelect, SqlSelectBase, TableName, primaryKeys);

            // includeCurrent picks MoveTo.PreviousIncludeCurrent over MoveTo.Previous; the
            // remaining steps match the other Core methods.
            string select = TableUtil.GetCommandTextAndParameters(out parameters, includeCurrent ? MoveTo.PreviousIncludeCurrent : MoveTo.Previous,
                                                                  TableUtil.MakeFieldListNoNull(
                                                                      GeneratedFieldNames),
                                                                  FieldNames,
                                                                  decodes, MinValues, MaxValues, RowsPerPage,
                                                                  "§§§_TABLE_§§§",
                                                                  tmpSelect);
            select = PostArrangeSelect(select, strSelectTemp, false, primaryKeys);
            select = select.Replace("§§§_TABLE_§§§", "BASE_SQL_TABLE");
            PageValueUtility.SessionValue[typeof(PagingHelper).FullName + "MovePreviousCore" + includeCurrent + Where] = select;
            PageValueUtility.SessionValue[typeof(PagingHelper).FullName + "MovePreviousCoreParameters" + includeCurrent + Where] = parameters;
            return select;
        }

        /// <summary>
        /// Sets each parameter whose SourceColumn equals FieldNames[i] to parameterValues[i], then
        /// lets DataCommonArea override. Example: FieldNames {A, B}, values {1, 2}, a parameter on
        /// B gets 2, but ends at 7 if DataCommonArea holds B = 7. Parameters matching no field keep
        /// their value.
        /// </summary>
        private void ValorizeParameters(IEnumerable<DbParameter> dbParameters, object[] parameterValues)
        {
            foreach (DbParameter param in dbParameters)
            {
                for (int index = 0; index < FieldNames.Length; index++)
                {
                    if (param.SourceColumn == FieldNames[index])
                    {
                        param.Value = parameterValues[index];
                    }
                }
            }
            ReturnRefreshedParameters(dbParameters);
        }

        #endregion

        #region MoveNext

        private void DoMoveNext(bool includeCurrent, string[] primaryKeys, Dictionary<string, AssociatedField> decodes)
        {
            PageValueUtility.PageValueDataSet = null;

            DbParameter[] parameters;

            Select = MoveNextCore(includeCurrent, out parameters, primaryKeys, decodes);
            Parameters = parameters;
        }

        private string MoveNextCore(bool includeCurrent, out DbParameter[] dbParameters, string[] primaryKeys, Dictionary<string, AssociatedField> decodes)
        {
            // Same caching as MovePreviousCore, keyed by "MoveNextCore", includeCurrent and Where.
            // On a hit, values come from MaxValues and then DataCommonArea.
            if (PageValueUtility.SessionValue[typeof(PagingHelper).FullName + "MoveNextCore" + includeCurrent + Where] != null)
            {
                dbParameters = ParameterUtility.RefreshParameters((DbParameter[])PageValueUtility.SessionValue[typeof(PagingHelper).FullName + "MoveNextCoreParameters" + includeCurrent + Where]);
                object[] tmpMaxValues = MaxValues;
                ValorizeParameters(dbParameters, tmpMaxValues);
                return (string)PageValueUtility.SessionValue[typeof(PagingHelper).FullName + "MoveNextCore" + includeCurrent + Where];
            }
            string strSelectTemp;
            string tmpSelect;
            ArrangeSelect(Where, out strSelectTemp, out tmpSelect, SqlSelectBase, TableName, primaryKeys);

            string select = TableUtil.GetCommandTextAndParameters(out dbParameters, includeCurrent ? MoveTo.NextIncludeCurrent : MoveTo.Next,
                                                                  TableUtil.MakeFieldListNoNull(
                                                                      GeneratedFieldNames),
                                                                  FieldNames, decodes, MinValues, MaxValues, RowsPerPage,
                                                                  "§§§_TABLE_§§§", tmpSelect);
            select = PostArrangeSelect(select, strSelectTemp, false, primaryKeys);
            select = select.Replace("§§§_TABLE_§§§", "BASE_SQL_TABLE");
            PageValueUtility.SessionValue[typeof(PagingHelper).FullName + "MoveNextCore" + includeCurrent + Where] = select;
            PageValueUtility.SessionValue[typeof(PagingHelper).FullName + "MoveNextCoreParameters" + includeCurrent + Where] = dbParameters;
            return select;
        }
        /// <summary>
        /// Fills forward parameters from MaxValues in ascending order and from MinValues in
        /// descending order, matching the direction swap of MoveNext.
        /// </summary>
        internal void ValorizeParametersNext(DbParameter[] dbParameters)
        {
            object[] tmpMaxValues = SortDirection == SortDirection.Ascending ? MaxValues : MinValues;
            ValorizeParameters(dbParameters, tmpMaxValues);
        }
        #endregion

        #region MoveLast

        private static void DoMoveLast(out string select, out DbParameter[] parameters, string where, string sqlSelectBase, string tableName, List<string> generatedFieldNames, string[] keyNames, object[] minValues, object[] maxValues, int numberOfRows, string[] primaryKeys, Dictionary<string, AssociatedField> decodes)
        {
            // Clears the loaded page data before building the last-page statement, as DoMoveFirst
            // does.
            PageValueUtility.PageValueDataSet = null;

            DbParameter[] parameters1;

            select = MoveLastCore(out parameters1, where, sqlSelectBase, tableName, generatedFieldNames, keyNames, minValues, maxValues, numberOfRows, primaryKeys, decodes);

            parameters = parameters1;
        }

        private static string MoveLastCore(out DbParameter[] dbParameters, string where, string sqlSelectBase, string tableName, List<string> generatedFieldNames, string[] keyNames, object[] minValues, object[] maxValues, int numberOfRows, string[] primaryKeys, Dictionary<string, AssociatedField> decodes)
        {
            // On a hit, the cached parameters are only refreshed, with no values reapplied.
            if (PageValueUtility.SessionValue[typeof(PagingHelper).FullName + "MoveLastCore" + where] != null)
            {
                dbParameters = ParameterUtility.RefreshParameters((DbParameter[])PageValueUtility.SessionValue[typeof(PagingHelper).FullName + "MoveLastCoreParameters" + where]);
                return (string)PageValueUtility.SessionValue[typeof(PagingHelper).FullName + "MoveLastCore" + where];
            }
            string strSelectTemp;
            string tmpSelect;
            ArrangeSelect(where, out strSelectTemp, out tmpSelect, sqlSelectBase, tableName, primaryKeys);
            string select = TableUtil.GetCommandTextAndParameters(out dbParameters, MoveTo.Last,
                                                                  TableUtil.MakeFieldListNoNull(
                                                                      generatedFieldNames), keyNames,
                                                                  decodes, minValues, maxValues, numberOfRows,
                                                                  "§§§_TABLE_§§§",
                                                                  tmpSelect);
            // Passing true makes PutOrderBy append DESC to each ORDER BY column of the inner
            // select.
            select = PostArrangeSelect(select, strSelectTemp, true, primaryKeys);

            // Besides the placeholder rewrite, a doubled " WHERE (1=1) WHERE " with surrounding
            // spaces is collapsed to a single WHERE.
            select = select.Replace("§§§_TABLE_§§§", "BASE_SQL_TABLE").Replace(" WHERE (1=1) WHERE ", " WHERE ");
            PageValueUtility.SessionValue[typeof(PagingHelper).FullName + "MoveLastCore" + where] = select;
            PageValueUtility.SessionValue[typeof(PagingHelper).FullName + "MoveLastCoreParameters" + where] = dbParameters;
            return select;
        }

        #endregion

        #region MakeParameters etc

        /// <summary>
        /// Splits sqlSelectBase at its last " ORDER BY " and takes the text after the last " WHERE
        /// " of the remaining part. It then removes that text from where, so only the extra
        /// conditions remain. Example: base "SELECT a FROM T WHERE x=1 ORDER BY a", where "x=1 AND
        /// y=2", key Id: tmpWh becomes "y=2" after the leading " AND " is cut, and strSelectTemp
        /// gets " ORDER BY a, Id".
        /// </summary>
        private static void ArrangeSelect(string @where, out string strSelectTemp, out string tmpWh, string sqlSelectBase, string tableName, string[] primaryKeys)
        {
            string tmpOrderBy = "";
            if (sqlSelectBase.Contains(" ORDER BY "))
            {
                strSelectTemp = sqlSelectBase.Substring(0, sqlSelectBase.LastIndexOf(" ORDER BY "));
                tmpOrderBy = sqlSelectBase.Substring(sqlSelectBase.LastIndexOf(" ORDER BY "));
            }
            else
            {
                strSelectTemp = sqlSelectBase;
            }
            tmpWh = "";
            if (strSelectTemp.LastIndexOf(" WHERE ", StringComparison.Ordinal) >= 0)
            {
                tmpWh = strSelectTemp.Substring(strSelectTemp.LastIndexOf(" WHERE ", StringComparison.Ordinal) + 7);
            }
            tmpWh = tmpWh != "" ? @where.Replace(tmpWh, "") : @where;
            if (tmpWh.Length > 5 && tmpWh.Substring(0, 5) == " AND ")
            {
                tmpWh = tmpWh.Substring(5);
            }
            // Table-qualified names in the extra conditions become the placeholder, so they can
            // later be pointed at the derived table.
            tmpWh = tmpWh.Replace(tableName + ".", "§§§_TABLE_§§§.");
            strSelectTemp += CompleteOrderBy(primaryKeys, tmpOrderBy);
        }

        private static string PostArrangeSelect(string selectToArrange, string strSelectTemp, bool orderDesc, string[] primaryKeys)
        {
            // PutOrderBy turns the ordered base select into the inner query text, descending when
            // orderDesc is true.
            string tmpOrderBy = PutOrderBy(strSelectTemp, orderDesc, primaryKeys);
            if (DataBase.AddedProviders.ContainsKey(DataBase.ProviderName) && DataBase.AddedProviders[DataBase.ProviderName].CustomValue != null)
            {
	            selectToArrange = DataBase.AddedProviders[DataBase.ProviderName].CustomPostArrangeSelect(selectToArrange, tmpOrderBy);
            }
            else
            {
                // Default branch: the placeholder table, in delimiters, after FROM is replaced by
                // the ordered base select as a derived table named BASE_SQL_TABLE. Custom
                // providers do this through CustomPostArrangeSelect instead.
                selectToArrange = selectToArrange.Replace("FROM " + DataBase.BeginDelimiter + "§§§_TABLE_§§§" + DataBase.EndDelimiter, "FROM (" + tmpOrderBy + ") AS BASE_SQL_TABLE");
            }
            selectToArrange = selectToArrange.Replace("WHERE (1=1) WHERE ", "WHERE ");
            return selectToArrange;
        }

        /// <summary>
        /// Without isDescendantOrderBy, the text is returned with missing primary keys appended.
        /// With it, the ORDER BY list is split on commas and each part gets " DESC ". Example:
        /// "SELECT ... ORDER BY a, b" becomes "SELECT ... ORDER BY a DESC , b DESC ", with missing
        /// keys then added without DESC.
        /// </summary>
        public static string PutOrderBy(string selectToArrange, bool isDescendantOrderBy, string[] primaryKeys)
        {
            string tmpOrderByStatement = selectToArrange;
            if (isDescendantOrderBy)
            {
                string tmpOrderBy10Plus2 = "";
                if (tmpOrderByStatement.Contains(" ORDER BY "))
                {
                    tmpOrderBy10Plus2 = tmpOrderByStatement.Substring(tmpOrderByStatement.LastIndexOf(" ORDER BY "));
                }
                else if (!tmpOrderByStatement.Contains("SELECT "))
                {
                    tmpOrderBy10Plus2 = tmpOrderByStatement;
                }
                string[] splitBy = tmpOrderBy10Plus2.Split(',');
                for (int i = 0; i < splitBy.Length; i++)
                {
                    splitBy[i] += " DESC ";
                }
                tmpOrderBy10Plus2 = String.Join(",", splitBy);
                tmpOrderByStatement = tmpOrderByStatement.Contains(" ORDER BY ") ? tmpOrderByStatement.Substring(0, tmpOrderByStatement.LastIndexOf(" ORDER BY ")) : "";
                tmpOrderByStatement += tmpOrderBy10Plus2;
            }
            return CompleteOrderBy(primaryKeys, tmpOrderByStatement);
        }

        #endregion

        #endregion

		#region Method Utility

        /// <summary>
        /// An empty orderBy sets OrderBy to the joined primary keys, e.g. "Id1, Id2", and returns "
        /// ORDER BY Id1, Id2". Otherwise OrderBy keeps the caller's text and only the returned
        /// value gets the missing keys.
        /// </summary>
        protected string DoWorkWithDoAllowRedefine(string orderBy, ref string where, DbParameter[] whereParameters, string[] primaryKeys)
        {
            OrderBy = orderBy;
            if (String.IsNullOrEmpty(orderBy))
            {
                OrderBy = String.Join(", ", primaryKeys);
              orderBy = " ORDER BY " + OrderBy;
            }
            else
            {
                orderBy = CompleteOrderBy(primaryKeys, orderBy);
            }
            if (where != null)
            {
                // The where text is a format string: {0} receives the cleaned table name and {1},
                // {2} and so on receive the primary keys in order.
                List<object> list = new List<object> { DataAccess.SqlUtility.NameCleaner.CleanTableName(TableName) };
                if (primaryKeys != null && primaryKeys.Length > 0)
                {
                    list.AddRange(primaryKeys);
                }
                where = String.Format(where, list.ToArray());
            }
            // Where and OriginalWhere start identical, and so do their parameters, so the original
            // filter can be restored after Where is changed.
            Where = where;
            WhereParameters = whereParameters;
            OriginalWhere = where;
            OriginalWhereParameters = whereParameters;
            return orderBy;
        }

        /// <summary>
        /// Appends ", key" for each primary key not found in the text. The check is a plain
        /// substring test, so a key whose name appears anywhere in orderBy counts as present. When
        /// ConvertNamesToUpperCase is on, the comparison is case-insensitive and the appended key
        /// is upper-cased.
        /// </summary>
        public static string CompleteOrderBy(string[] primaryKeys, string orderBy)
        {
            foreach (string primaryKey in primaryKeys)
            {
                if (DataBase.ConvertNamesToUpperCase)
                {
                    if (!orderBy.ToUpper().Contains(primaryKey.ToUpper()))
                    {
                        orderBy += ", " + primaryKey.ToUpper();
                    }
                }
                else
                {
                    if (!orderBy.Contains(primaryKey))
                    {
                        orderBy += ", " + primaryKey;
                    }
                }
            }
            return orderBy;
        }

        public virtual void GenerateSelect()
        {
            GenerateSelect(Where, OrderBy);
        }

		public virtual void GenerateSelect(string where, string orderBy)
        {
            // Each metadata field name is wrapped in the database delimiters before being joined
            // into the select list and copied into GeneratedFieldNames and OriginalFieldNames.
            var fieldNames = SchemaUtility.Metadata[TableName].FieldNames;

            for (int index = 0; index < fieldNames.Length; index++)
            {
                fieldNames[index] = DataBase.BeginDelimiter + fieldNames[index] + DataBase.EndDelimiter ;
            }

            SqlSelectBase = "Select " + String.Join(", ", fieldNames) + " from " + DataBase.BeginDelimiter + TableName + DataBase.EndDelimiter;
            GeneratedFieldNames = new List<string>(fieldNames);
            OriginalFieldNames = new List<string>(fieldNames);
            string tmpStatement = SqlSelectBase;
            // Substring(6) drops the leading "Select" so the SqlClient branch can prefix "SELECT
            // TOP 100 PERCENT". Other providers keep the statement built just above.
            tmpStatement = tmpStatement.Substring(6);
            if (DataBase.ProviderName == "System.Data.SqlClient")
            {
                SqlSelectBase = "SELECT TOP 100 PERCENT " + tmpStatement;
            }

            CompleteSelect(where, orderBy);
        }

        protected void CompleteSelect(string @where, string orderBy)
        {
            // The caller's where text is appended verbatim, so it must carry its own leading "
            // WHERE " or " AND ".
            if (!String.IsNullOrEmpty(@where))
            {
                SqlSelectBase += @where;
            }
            string tmpstr = DbConvert.ToString(PageValueUtility.SessionValue[typeof(PagingHelper).FullName + "WHERE"]);
            if (tmpstr != null)
            {
                if (tmpstr != "")
                {
                    // A where text stored in session is joined with " AND " when the base already
                    // has " WHERE ", and introduced with " WHERE " otherwise.
                    tmpstr = SqlSelectBase.Contains(" WHERE ") ? " AND " + tmpstr : " WHERE " + tmpstr;
                }
                SqlSelectBase += tmpstr;
            }
            if (!SqlSelectBase.Contains(" ORDER BY "))
            {
                // ORDER BY is added only once: an orderBy already containing "ORDER BY " is
                // appended as given, and anything else is prefixed with " ORDER BY ".
                SqlSelectBase += ((orderBy != null && orderBy.Contains("ORDER BY ")) ? orderBy : " ORDER BY " + orderBy);
            }
        }

		/// <summary>
		/// Default sort orders are kept in session under a caller-chosen key; SetDefaultOrderBy
		/// writes the value that this method reads back.
		/// </summary>
		public static string GetDefaultOrderBy(string key)
		{
			return (string)PageValueUtility.SessionValue[key];
		}

		public static void SetDefaultOrderBy(string value, string key)
		{
			PageValueUtility.SessionValue[key] = value;
		}

		public object GetFieldValue(int rowNumber, string fieldName)
		{
			// Requires both the "Value" page entry and a loaded page data set, otherwise
			// DataLibraryException is raised.
			if (!PageValue.ContainsKey("Value") || PageValueUtility.PageValueDataSet == null)
			{
				throw new DataLibraryException(StringResource.GetString("PAGE VALUE IS NULL!!"));
			}
			var dt = PageValueUtility.PageValueDataSet.Tables[0];
			// Out-of-range row numbers are clamped to the last row, and descending order reads
			// from the end. Example with 10 rows: rowNumber 12 becomes 9, which maps to row 0 when
			// descending.
			if (rowNumber >= dt.Rows.Count)
			{
				rowNumber = (dt.Rows.Count - 1);
			}
			return SortDirection == SortDirection.Descending ? dt.Rows[dt.Rows.Count - 1 - rowNumber][fieldName] : dt.Rows[rowNumber][fieldName];
		}

		public object GetFieldValue(DataTable pageTable, int rowNumber, string fieldName)
		{
			if (pageTable == null)
			{
				throw new DataLibraryException(StringResource.GetString("PAGE VALUE IS NULL!!"));
			}
			// There is no range check here; an invalid rowNumber or fieldName fails in the
			// DataTable indexers.
			return pageTable.Rows[rowNumber][fieldName];
		}

		public DbParameter[] JoinParameters()
		{
			// Fresh parameter objects are built before joining, because providers such as
			// SqlClient reject a parameter already attached to another command's collection.
			RecreateParameters();
			return TableUtil.JoinParameters(Parameters, WhereParameters);
		}

		/// <summary>
		/// Wraps a single AnsiString parameter in an array so ArrangeParameters can adjust it
		/// against the given field names and types, then returns that one parameter.
		/// </summary>
		public DbParameter CreateParameter(string columnName, object parameterValue, string[] fieldNames, Type[] fieldTypes)
		{
			var dbParameters = new[]
				{
					ParameterUtility.GetParameter<DbParameter>(columnName, DbType.AnsiString, parameterValue)
				};
			ParameterUtility.ArrangeParameters(dbParameters, fieldNames, fieldTypes);
			return dbParameters[0];
		}

		public void RecreateParameters()
		{
			DbParameter[] originalParameters;
			// Each parameter is rebuilt from its SourceColumn and Value with type AnsiString, and
			// its ParameterName is copied over. WhereParameters is handled the same way.
			if (Parameters != null)
			{
				originalParameters = Parameters;
				Parameters = new DbParameter[originalParameters.Length];
				for (int index = 0; index < originalParameters.Length; index++)
				{
					Parameters[index] = ParameterUtility.GetParameter<DbParameter>(originalParameters[index].SourceColumn, DbType.AnsiString, originalParameters[index].Value);
					Parameters[index].ParameterName = originalParameters[index].ParameterName;
				}
			}

			if (WhereParameters != null)
			{
				originalParameters = WhereParameters;
				WhereParameters = new DbParameter[originalParameters.Length];
				for (int index = 0; index < originalParameters.Length; index++)
				{
					WhereParameters[index] = ParameterUtility.GetParameter<DbParameter>(originalParameters[index].SourceColumn, DbType.AnsiString, originalParameters[index].Value);
					WhereParameters[index].ParameterName = originalParameters[index].ParameterName;
				}
			}

		}

		public void LoadMinMaxValues(DataTable dataTable)
		{
			//Elimino da FieldNames quelli non presenti in dataTable
			var tmpFieldNames = new List<string>();
			// Key fields missing from the fetched table are dropped, and the shortened list is
			// also saved in the page value "FieldNames" plus the table name.
			foreach (string field in FieldNames)
			{
				if (dataTable.Columns.Contains((field)))
				{
					tmpFieldNames.Add(field);
				}
			}
			FieldNames = tmpFieldNames.ToArray();
			PageValue["FieldNames" + TableName] = FieldNames;
			int arrayLength = FieldNames != null ? FieldNames.Length : 0;
			MinValues = new object[arrayLength];
			MaxValues = new object[arrayLength];
			for (int index = 0; index < arrayLength; index++)
			{
				// The first row supplies MinValues and the last row supplies MaxValues, each also
				// saved as page values named per index and table. With zero rows, both arrays stay
				// all null, which IsUnset treats as no boundary.
				if (dataTable.Rows.Count > 0)
				{
					string fn = TableUtil.ArrangeKeyName(FieldNames[index]);
					MinValues[index] = dataTable.Rows[0][fn];
					MaxValues[index] = dataTable.Rows[dataTable.Rows.Count - 1][fn];
					PageValue["MinValue" + index + TableName] = MinValues[index];
					PageValue["MaxValue" + index + TableName] = MaxValues[index];
				}
			}

		}

		public DbDataReader GetDataReader()
		{
			DbDataReader reader;
			try
			{
				// Parameters are recreated after the reader opens and again on failure, so the
				// stored parameters are not left attached to the executed command.
				reader = DataReaderUtility.GetDataReader(SqlSelect, CommandType.Text, JoinParameters());
				RecreateParameters();
			}
			catch (Exception)
			{
				RecreateParameters();
				// The original exception is replaced by DataBase.DbError.
				throw DataBase.DbError;
			}
			return reader;
		}

		public int Delete(params object[] primaryKeyValues)
		{
			var keyField = PrimaryKeys;
			var parameters = new DbParameter[keyField.Length];
			// A schema-qualified name such as "dbo.T" becomes "[dbo].[T]" once the outer
			// delimiters are added, with [ and ] as delimiters.
			string tableName = TableName.Replace(".", DataBase.EndDelimiter + "." + DataBase.BeginDelimiter);
			string statement = "DELETE FROM " + DataBase.BeginDelimiter + tableName + DataBase.EndDelimiter + " WHERE ";
			for (int index = 0; index < keyField.Length; index++)
			{
				parameters[index] = DataAccess.ParameterUtility.GetParameter<DbParameter>(keyField[index], DbType.AnsiString, primaryKeyValues[index]);
				statement += DataBase.BeginDelimiter + parameters[index].SourceColumn + DataBase.EndDelimiter + "=" + parameters[index].ParameterName + " AND ";
			}
			statement = statement.Substring(0, statement.Length - 4);
			return SetUtility.SetData(statement, CommandType.Text, parameters);
		}

		#endregion
    }
}
