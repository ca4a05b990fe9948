/*
 * Holds a SELECT statement whose rows are loaded into a DataTableWithPositioning and can be saved
 * back to the table named in the SQL. Constructors replace numbered placeholders such as {0} with
 * generated parameter names and assign the result to QuerySql, whose setter also clears any cached
 * Data result. The GetData overloads record the last parameter values, so a later parameterless
 * GetData reruns with them. They also hook each loaded table's helper to SaveData, so a Delete on
 * the table saves through this query. TableName comes from an explicit value, then a cached value,
 * then from parsing the last FROM clause.
 */
namespace DataLibrary.DataAccess.SimpleDataAccess
{
    #region USING DIRECTIVES
    using System;
    using System.Collections.Generic;
    using System.Data;
    using System.Data.Common;
    using SimpleDataAccess.Utility;

    #endregion

    [Serializable]
    [CLSCompliant(true)]
    public class Query : DataObject
    {
        #region PRIVATE FIELDS
        /// <summary>
        /// Holds the first non-null value given to QuerySql. Constructors assign SQL only after
        /// formatting it, so this is the formatted text, not the raw input.
        /// </summary>
        private string m_OriginalQuerySql;
        private string m_QuerySql;
        #endregion

        #region CONSTRUCTORS
        public Query()
            : base(false)
        {
        }

        public Query(bool autoSaveASAP)
            : base(autoSaveASAP)
        {
        }

        public Query(string querySql)
            : this(querySql, (DbParameter[])null)
        {
            // The chained constructor has already set QuerySql, so this assigns it a second time,
            // and the setter's cache reset runs twice.
            this.QuerySql = FormatQueryWithParameters(querySql);
        }

        public Query(string querySql, params DbParameter[] parameters)
            : base(false)
        {
            // Parameter names are recorded before formatting, so ParameterColumnNames matches the
            // parameters passed in.
            InitializeParameterColumnNames(parameters);
            this.QuerySql = FormatQueryWithParameters(querySql);
        }

        public Query(string querySql, params string[] parameterColumnNames)
            : base(false)
        {
            this.ParameterColumnNames = parameterColumnNames;
            // Placeholders are filled by position with names derived from the column names. If the
            // SQL has a placeholder index at or beyond the number of names, String.Format throws.
            this.QuerySql = String.Format(
                querySql,
                DataLibrary.DataAccess.Utility.ParameterNamesUtility.GetParameterNamesFromColumnNames(parameterColumnNames));
        }

        public Query(string querySql, bool autoSaveASAP, params DbParameter[] parameters)
            : base(autoSaveASAP)
        {
            InitializeParameterColumnNames(parameters);
            this.QuerySql = FormatQueryWithParameters(querySql);
        }

        public Query(string querySql, bool mAutoSaveAsap, params string[] parameterColumnNames)
            : base(mAutoSaveAsap)
        {
            ParameterColumnNames = parameterColumnNames;
            QuerySql = string.Format(
                querySql,
                DataLibrary.DataAccess.Utility.ParameterNamesUtility.GetParameterNamesFromColumnNames(parameterColumnNames));
        }
        #endregion

        #region PUBLIC MEMBERS

        #region PROPERTIES

        public override string KeyToSearch
        {
            get { return QuerySql; }
        }

        public string OriginalQuerySql
        {
            get { return m_OriginalQuerySql; }
        }

        public string QuerySql
        {
            get { return m_QuerySql; }
            set
            {
                m_QuerySql = value;
                if (m_OriginalQuerySql == null && value != null)
                {
                    m_OriginalQuerySql = value;
                }

                object cachedData;
                string cacheKey;
                // Clears this query's cached Data result, so the next read loads rows with the new
                // SQL.
                if (DataLibrary.Utility.ReturnValueCacher.IsCachedResultPresent(
                        this,
                        GetType().GetProperty("Data"),
                        out cachedData,
                        out cacheKey,
                        null) 
                    )
                {
                    DataLibrary.Utility.ReturnValueCacher.ResetReturnValueInCache(cacheKey);
                }
            }
        }

        public override string TableName
        {
            get
            {
                // An explicitly assigned name always takes precedence over a name parsed from the
                // SQL.
                if (m_TableName != null)
                {
                    return m_TableName;
                }
                object cachedData;
                string cacheKey;
                if (DataLibrary.Utility.ReturnValueCacher.IsCachedResultPresent(
                        this,
                        GetType().GetProperty("TableName"),
                        out cachedData,
                        out cacheKey,
                        null)
                    )
                {
                    return (string)cachedData;
                }

                // The parsed name is stored under the cache key found by the lookup above, so
                // later reads return the cached value.
                string realTableName = GetTableName(QuerySql);
                return (string)DataLibrary.Utility.ReturnValueCacher.PutReturnValueInCache(cacheKey, realTableName);

            }
            set
            {
                m_TableName = value;
            }
        }
        #endregion
        #region METHODS
        /// <summary>
        /// Takes the given <paramref name="parameterColumnNames"/> and returns a matching DbParameter array.
        /// </summary>
        /// <param name="parameterColumnNames"></param>
        /// <returns></returns>
        public DbParameter[] EnsureParametersByNames(string[] parameterColumnNames)
        {
            // Returns null when no parameter names have been recorded. The array length follows
            // the argument, while the loop count follows the stored names.
            if (m_ParameterColumnNames == null)
            {
                return null;
            }

            DbParameter[] parameters = new DbParameter[parameterColumnNames.Length];

            for (int index = 0; index < m_ParameterColumnNames.Length; index++)
            {
                // Each parameter is created as AnsiString with DBNull.Value, giving only a named
                // slot without a real value.
                parameters[index] = ParameterUtility.GetParameter<DbParameter>(parameterColumnNames[index], DbType.AnsiString, DBNull.Value);
            }

            return parameters;
        }

        private string FormatQueryWithParameters(string querySql)
        {
            List<string> parameterNames = new List<string>();
            int counter = 0;
            // Stops at the first missing index. For "A={0} AND B={1}" two names are generated. For
            // "A={0} AND B={2}" only one is generated, and String.Format then throws on {2}.
            while (querySql.Contains("{" + counter.ToString() + "}"))
            {
                parameterNames.Add(DataLibrary.DataAccess.Utility.ParameterNamesUtility.GetParameterName("Parameter_" + counter.ToString()));
                counter++;
            }

            if (parameterNames.Count > 0)
            {
                querySql = string.Format(querySql, parameterNames.ToArray());
            }
            return querySql;
        }

        internal override DataTableWithPositioning GetData()
        {
            // Order of preference: replay the recorded values, then use all-null values when
            // parameter names exist, then run the plain query.
            if (m_LastParameterValues == null)
            {
                m_LastParameterValues = new object[] { };
            }
            if (m_LastParameterValues.Length > 0)
            {
                return GetData(m_LastParameterValues);
            }
            if ((m_ParameterColumnNames != null && m_ParameterColumnNames.Length > 0) && m_LastParameterValues.Length == 0)
            {
                // One null value per parameter name, so the query runs with every parameter unset.
                object[] parameterValues = new object[m_ParameterColumnNames.Length];
                return GetData(parameterValues);
            }
            else
            {
                DataTableWithPositioning dataTable = DataTableUtility.GetDataTableFromSelectWithDbParametersAndFilter(m_QuerySql, Filtered, null);
                dataTable.TableName = TableName;
                AttachTableEvants(dataTable);
                // Links the helper's Delete to this query's SaveData. Each call returns a new
                // table carrying its own subscription.
                dataTable.DataTablePositioningHelper.SaveData += SaveData;
                return dataTable;
            }
        }

        internal override DataTableWithPositioning GetDataWithDbParameters(params DbParameter[] parameters)
        {
            // Records the values so a later parameterless GetData replays them.
            m_LastParameterValues = new object[parameters.Length];
            for (int ctr = 0; ctr < m_LastParameterValues.Length; ctr++)
            {
                m_LastParameterValues[ctr] = parameters[ctr].Value;
            }

            DataTableWithPositioning dataTable = DataTableUtility.GetDataTableFromSelectWithDbParametersAndFilter(
                EnsureCorrectSqlQueryParameterNamesWithDbParameters(m_QuerySql, parameters),
                Filtered, parameters);

            dataTable.TableName = TableName;
            AttachTableEvants(dataTable);
            dataTable.DataTablePositioningHelper.SaveData += SaveData;
            return dataTable;
        }

        internal override DataTableWithPositioning GetData(params object[] parameterValues)
        {
            m_LastParameterValues = new object[parameterValues.Length];
            for (int ctr = 0; ctr < m_LastParameterValues.Length; ctr++)
            {
                m_LastParameterValues[ctr] = parameterValues[ctr];
            }

            DbParameter[] parameters = EnsureParameters(parameterValues);

            DataTableWithPositioning dataTable = DataTableUtility.GetDataTableFromSelectWithDbParametersAndFilter(
                EnsureCorrectSqlQueryParameterNamesWithDbParameters(m_QuerySql, parameters),
                Filtered, parameters);

            dataTable.TableName = TableName;
            AttachTableEvants(dataTable);
            dataTable.DataTablePositioningHelper.SaveData += SaveData;
            return dataTable;
        }

        public static string GetTableName(string querySql)
        {
            if (querySql == null)
            {
                return null;
            }
            // Uppercasing makes the match case-insensitive. Only the last " FROM " surrounded by
            // single spaces is found.
            int temp = querySql.ToUpper().LastIndexOf(" FROM ");
            if (temp < 0)
            {
                return null;
            }
            // 6 is the length of " FROM ". For example, "SELECT * FROM Orders WHERE Id = 1" leaves
            // "Orders WHERE Id = 1".
            temp = temp + 6; // temp is now position of char after 'from' + 1 space
            string result = querySql.Substring(temp).Trim();

            bool skipSearch = false;

            for (int ctr = 0; ctr < result.Length; ctr++)
            {
                // At each index the delimiter check runs before the space check. If the delimiters
                // were [ and ], "[Order Details] WHERE X" would give "Order Details". A begin
                // delimiter with no end delimiter after it is skipped, and the scan continues.
                if (
                    DataBase.BeginDelimiter != "" &&
                    ctr + DataBase.BeginDelimiter.Length <= result.Length &&
                    result.Substring(ctr, DataBase.BeginDelimiter.Length) == DataBase.BeginDelimiter)
                {
                    for (int ctr2 = ctr + DataBase.BeginDelimiter.Length; ctr2 + DataBase.EndDelimiter.Length <= result.Length; ctr2++)
                    {
                        if (result.Substring(ctr2, DataBase.EndDelimiter.Length) == DataBase.EndDelimiter)
                        {
                            result = result.Substring(ctr + DataBase.BeginDelimiter.Length, ctr2 - ctr - DataBase.BeginDelimiter.Length);
                            skipSearch = true;
                            break;
                        }
                    }
                }
                if (skipSearch)
                {
                    return result;
                }
                // The first space ends an undelimited name, so the example above returns "Orders".
                if (result[ctr] == ' ')
                {
                    return (result.Substring(0, ctr));
                }
            }
            // With no space and no delimiters, the whole remainder is the name, as in "SELECT *
            // FROM Orders".
            return result;
        }

        private void InitializeParameterColumnNames(DbParameter[] parameters)
        {
            // A null array yields an empty list of names. Spaces in parameter names become
            // underscores.
            m_ParameterColumnNames = new string[parameters != null ? parameters.Length : 0];

            for (int index = 0; parameters != null && (index < parameters.Length); index++)
            {
                m_ParameterColumnNames[index] = parameters[index].ParameterName.Replace(" ", "_");
            }
        }

        public override int SaveData()
        {
            // Reading TableName may parse and cache the SQL. A null result makes this overload
            // throw instead of saving.
            string currentTableName = this.TableName;
            if (currentTableName != null)
            {
                try
                {
                    System.ComponentModel.CancelEventArgs e = new System.ComponentModel.CancelEventArgs();
                    OnBeforeSaveData(e);
                    if (e.Cancel)
                    {
                        return 0;
                    }
                    else
                    {
                        // Saves the Data property's table under the resolved name. It returns 0
                        // when cancelled, and AfterSaveData still fires from the finally block.
                        return SaveUtility.SaveDataTable(Data, currentTableName, DataBase.DoResolveConflicts);
                    }
                }
                finally
                {
                    OnAfterSaveData(EventArgs.Empty);                    
                }
            }
            else
            {
                throw DataLibrary.HelperClasses.ExceptionThrower.CreateException("Unable to save This Query to Database!");
            }
        }

        /// <summary>
        /// Unlike SaveData(), this overload does not check tableName for null before passing it to
        /// SaveUtility.
        /// </summary>
        public override int SaveData(string tableName)
        {
            try
            {
                System.ComponentModel.CancelEventArgs e = new System.ComponentModel.CancelEventArgs();
                OnBeforeSaveData(e);
                if (e.Cancel)
                {
                    return 0;
                }
                else
                {
                    return SaveUtility.SaveDataTable(Data, tableName, DataBase.DoResolveConflicts);
                }
            }
            finally
            {
                OnAfterSaveData(EventArgs.Empty);                
            }
        }
        #endregion
        #endregion
    }
}
