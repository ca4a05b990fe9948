using System;
using System.ComponentModel;
using DataLibrary.DataAccess.Utility;
using DataLibrary.DataAccess.SimpleDataAccess.Utility;

namespace DataLibrary.DataAccess.SimpleDataAccess
{
    /// <summary>
    /// Create a DataObject of a whole table or a result of a stored procedure.
    /// </summary>
    [Serializable]
    [CLSCompliant(true)]
    public sealed class Table : DataObject
    {
        #region Fields

        /// <summary>
        /// Pairs of column name and default value, applied to the Data columns each time data is
        /// loaded.
        /// </summary>
        private WritableTuplet<string, object>[] m_DefaultValues;
        private string m_Filter;
        private bool m_MakeFriendColumnNames;

        #endregion
        #region Constructors

        /// <summary>
        /// Creates a new instance of Table.
        /// </summary>
        public Table()
            :
                base(false)
        { }
        
        /// <summary>
        /// Creates a new instance of Table.
        /// </summary>
        public Table(string tableName)
            :
                base(false)
        {
            TableName = tableName;
        }

        /// <summary>
        /// Creates a new instance of Table from a filter
        /// </summary>
        public Table(string tableName, string filter)
            :
                base(false)
        {
            TableName = tableName;
            Filter = filter;
        }

        /// <summary>
        /// Creates a new instance of Table with all its properties filled with the given values.
        /// </summary>
        public Table(bool autoSaveASAP, DefaultPosition defaultPosition, params WritableTuplet<string, object>[] defaultValues)
            :
                base(autoSaveASAP)
        {
            DefaultValues = defaultValues;

            // Position is set right after construction, so Count reflects whatever Data holds at
            // that moment; Last on an empty table gives -1.
            if (defaultPosition == DefaultPosition.First)
            {
                Position = 0;
            }
            else if (defaultPosition == DefaultPosition.Last)
            {
                Position = Count - 1;
            }
        }

        /// <summary>
        /// Creates a new instance of Table with all its properties filled with the given values.
        /// </summary>
        public Table(string tableName, string filter, params string[] parameterNames)
            :
                base(false)
        {
            TableName = tableName;
            Filter = filter;
            ParameterColumnNames = parameterNames;
        }

        /// <summary>
        /// Creates a new instance of Table with all its properties filled with the given values.
        /// </summary>
        public Table(string tableName, bool autoSaveASAP, DefaultPosition defaultPosition, params WritableTuplet<string, object>[] defaultValues)
            :
                base(autoSaveASAP)
        {
            TableName = tableName;
            DefaultValues = defaultValues;

            if (defaultPosition == DefaultPosition.First)
            {
                Position = 0;
            }
            else if (defaultPosition == DefaultPosition.Last)
            {
                Position = Count - 1;
            }
        }

        /// <summary>
        /// Creates a new instance of Table with all its properties filled with the given values.
        /// </summary>
        public Table(string tableName, string filter, bool autoSaveASAP, params string[] parameterNames)
            :
                base(autoSaveASAP)
        {
            TableName = tableName;
            Filter = filter;
            ParameterColumnNames = parameterNames;
        }

        /// <summary>
        /// Creates a new instance of Table with all its properties filled with the given values.
        /// </summary>
        public Table(string tableName, string filter, bool mAutoSaveAsap, DefaultPosition defaultPosition, params WritableTuplet<string, object>[] defaultValues)
            :
                base(mAutoSaveAsap)
        {
            TableName = tableName;
            Filter = filter;
            DefaultValues = defaultValues;

            if (defaultPosition == DefaultPosition.First)
            {
                Position = 0;
            }
            else if (defaultPosition == DefaultPosition.Last)
            {
                Position = Count - 1;
            }
        }
        
        #endregion
        #region Properties
        
        /// <summary>
        /// Defines the default values of the columns in this Table.
        /// Each Tuple has an item1 and an item2 containing the ColumnName with its corresponding
        /// DefaultValue. Once having this values, do a call to GetData. This will fill with the default
        /// values the new record.
        /// </summary>
        public WritableTuplet<string, object>[] DefaultValues
        {
            get { return m_DefaultValues; }
            set { m_DefaultValues = value; }
        }

        /// <summary>
        /// Filter text passed to the data load; the parameter names in it are rewritten to match
        /// the DbParameters before the query runs.
        /// </summary>
        public string Filter
        {
            get
            {
                return m_Filter;
            }
            set
            {
                // Only a real change clears the cached Data result, so setting the same filter
                // again keeps the cached table.
                if(m_Filter != value)
                {
                    object obj;
                    string s;
                    // The cache key comes from this object and the Data property; if no entry
                    // exists there is nothing to clear.
                    if (DataLibrary.Utility.ReturnValueCacher.IsCachedResultPresent(this, GetType().GetProperty("Data"), out obj, out s, null))
                        DataLibrary.Utility.ReturnValueCacher.ResetReturnValueInCache(s);
                    m_Filter = value;
                }
            }
        }

        /// <summary>
        /// Tables are looked up by their table name.
        /// </summary>
        public override string KeyToSearch
        {
            get
            {
                return TableName;
            }
        }

        /// <summary>
        /// SqlServer uses '_' characters in his tables while other dbms ussually use a space character
        /// soo for accesing a table. An access dbms for example can have a table called 'Order Details'
        /// and 'Order_Details' accessing it with this second name will be clear to access services and sqlserver
        /// services. Most dbms converts it to lowercase.
        /// </summary>
        public bool MakeFriendColumnNames
        {
            get { return m_MakeFriendColumnNames; }
            set { m_MakeFriendColumnNames = value; }
        }
        
        /// <summary>
        /// Reads the schema on every call and returns only the key names; the other schema outputs
        /// are dropped.
        /// </summary>
        public string[] PrimaryKeys
        {
            get
            {
                string[] columnNames;
                Type[] columnTypes;
                string[] kfNames;
                int[] keyIndices;
                string[] notNullFields;
                bool[] readOnlyColumns, autoIncrementColumns;
                DataLibrary.DataAccess.DataBaseSchema.SchemaUtility.GetSchema(TableName, out columnNames, out columnTypes, out kfNames, out keyIndices, out notNullFields, out readOnlyColumns, out autoIncrementColumns);
                return kfNames;
            }
        }

        #endregion

        /// <summary>
        /// Uses the MakeFriendColumnNames setting held on this instance.
        /// </summary>
        internal override DataTableWithPositioning GetData()
        {
            return GetData(m_MakeFriendColumnNames);
        }

        internal override DataTableWithPositioning GetDataWithDbParameters(params System.Data.Common.DbParameter[] parameters)
        {
            return GetDataWithDbParameters(m_MakeFriendColumnNames, parameters);
        }

        /// <summary>
        /// With no remembered parameter values this loads unparameterised; otherwise it repeats the
        /// last parameterised load, so a reload keeps the previous parameters.
        /// </summary>
        internal DataTableWithPositioning GetData(bool makeFriendColumnNames)
        {
            if (m_LastParameterValues == null || m_LastParameterValues.Length == 0)
            {
                // An empty array rather than null, so later Length checks and the call below never
                // see null.
                m_LastParameterValues = new object[] { };

                DataTableWithPositioning returnValue = DataTableUtility.GetDataTableWithFilter(this.TableName, Filter, Filtered,
                                                                                               makeFriendColumnNames, m_LastParameterValues);
                // Defaults must be set before handlers attach, so rows created later pick them up.
                SetDefaultsForDataTable(returnValue);
                returnValue.TableName = TableName;
                AttachTableEvants(returnValue);
                // Each load subscribes this instance's SaveData to the new table's helper so that
                // saves requested from the table reach this object.
                returnValue.DataTablePositioningHelper.SaveData += (SaveData);
                return returnValue;
            }
            else
                return GetData(m_LastParameterValues);
        }

        /// <summary>
        /// Gets filtered data with parameters as input to a filter.
        /// </summary>
        internal override DataTableWithPositioning GetData(params object[] parameterValues)
        {
            return GetData(m_MakeFriendColumnNames, parameterValues);
        }

        internal DataTableWithPositioning GetDataWithDbParameters(bool makeFriendColumnNames, params System.Data.Common.DbParameter[] parameters)
        {
            // The values are copied out of the parameters so that a later plain GetData can repeat
            // this query.
            m_LastParameterValues = new object[parameters.Length];
            for (int i = 0; i < m_LastParameterValues.Length; i++)
            {
                m_LastParameterValues[i] = parameters[i].Value;
            }

            // Filter parameter names are aligned with the given DbParameters before the query
            // runs.
            string filter = EnsureCorrectSqlQueryParameterNamesWithDbParameters(Filter, parameters);

            DataTableWithPositioning returnValue = DataTableUtility.GetDataTableWithDbParametersAndFilter(this.TableName, filter, Filtered,
                                                                                                           makeFriendColumnNames, parameters);

            SetDefaultsForDataTable(returnValue);
            returnValue.TableName = TableName;
            AttachTableEvants(returnValue);
            returnValue.DataTablePositioningHelper.SaveData += (SaveData);
            return returnValue;
        }

        /// <summary>
        /// Gets filtered data with parameters as input to a filter.
        /// </summary>
        internal DataTableWithPositioning GetData(bool makeFriendColumnNames, params object[] parameterValues)
        {
            // A copy is kept rather than the caller's array, so later changes to that array do not
            // alter the remembered parameters.
            m_LastParameterValues = new object[parameterValues.Length];
            for (int i = 0; i < m_LastParameterValues.Length; i++)
            {
                m_LastParameterValues[i] = parameterValues[i];
            }

            // Plain values are turned into DbParameters; they go to the same query path as
            // GetDataWithDbParameters.
            System.Data.Common.DbParameter[] parameters = EnsureParameters(parameterValues);

            string filter = EnsureCorrectSqlQueryParameterNamesWithDbParameters(Filter, parameters);

            DataTableWithPositioning returnValue = DataTableUtility.GetDataTableWithDbParametersAndFilter(this.TableName, filter, Filtered,
                                                                                                           makeFriendColumnNames, parameters);

            SetDefaultsForDataTable(returnValue);
            returnValue.TableName = TableName;
            AttachTableEvants(returnValue);
            returnValue.DataTablePositioningHelper.SaveData += (SaveData);
            return returnValue;
        }

        /// <summary>
        /// A handler that sets Cancel stops the save and 0 is returned; the after-save event still
        /// fires through the finally block, even on cancel or exception.
        /// </summary>
        public override int SaveData()
        {
            try
            {
                CancelEventArgs eventArgs = new CancelEventArgs();
                OnBeforeSaveData(eventArgs);
                if (eventArgs.Cancel)
                    return 0;

                // Saves to the table name held in m_TableName.
                return SaveUtility.SaveDataTable(Data, m_TableName, DataBase.DoResolveConflicts);
            }
            finally
            {
                OnAfterSaveData(EventArgs.Empty);
            }
        }

        /// <summary>
        /// Saves the data into the table or stored procedure specified.
        /// </summary>
        public override int SaveData(string tableName)
        {
            try
            {
                CancelEventArgs eventArgs = new CancelEventArgs();
                OnBeforeSaveData(eventArgs);
                if (eventArgs.Cancel)
                    return 0;

                return SaveUtility.SaveDataTable(Data, tableName, DataBase.DoResolveConflicts);
            }
            finally
            {
                OnAfterSaveData(EventArgs.Empty);
            }
        }
        
        /// <summary>
        /// A column name missing from the loaded table makes the Columns indexer return null, and
        /// setting DefaultValue on it then throws.
        /// </summary>
        private void SetDefaultsForDataTable(DataTableWithPositioning returnValue)
        {
            if (m_DefaultValues != null)
            {
                foreach (WritableTuplet<string, object> defaultValue in m_DefaultValues)
                {
                    returnValue.Columns[defaultValue.Item1].DefaultValue = defaultValue.Item2;
                }
            }
        }

        /// <summary>
        /// Stores the values for later loads; the columns of the current Data also get these
        /// defaults set at once.
        /// </summary>
        public void SetDefaultValues(params WritableTuplet<string, object>[] values)
        {
            m_DefaultValues = values;
            if (values != null)
            {
                foreach (WritableTuplet<string, object> defaultValue in values)
                {
                    Data.Columns[defaultValue.Item1].DefaultValue = defaultValue.Item2;
                }
            }
        }
    }
}
