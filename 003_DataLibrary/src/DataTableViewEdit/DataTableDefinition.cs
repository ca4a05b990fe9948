/*
 * Describes a paged database table view and forwards almost all of its work to a lazily created
 * PagingHelper. Constructors seed the helper with the table name, order, filter and parameters,
 * and the properties read and write the helper's state directly. The Move methods navigate by
 * passing along the current primary keys and Decodes. Rows arrive either through the GetDataSet
 * pair, where one overload opens a reader only when the cached DataSet belongs to another table
 * and the other overload loads it, or through GetList for IListSource data-binding.
 */
using System;
using System.Collections;
using System.Collections.Generic;
using System.ComponentModel;
using System.Data;
using System.Data.Common;
using System.Linq;

using DataLibrary.DataAccess;
using DataLibrary.DataAccess.DataBaseSchema;
using DataLibrary.DataAccess.Utility;
using DataLibrary.Visualization;

namespace DataLibrary.DataTableViewEdit
{
    [Serializable]
    public class DataTableDefinition : BaseData, IListSource
    {
        /// <summary>
        /// Backing field for the PagingHelper property; stays null until that property is first
        /// read.
        /// </summary>
        protected PagingHelper m_PagingHelper;

        /// <summary>
        /// Starts empty and is passed to each navigation call on PagingHelper.
        /// </summary>
        public virtual Dictionary<string, AssociatedField> Decodes { get; } = new Dictionary<string, AssociatedField>();

        /// <summary>
        /// Only this constructor subscribes the MoveCurrentPrepared handler; the protected
        /// parameterless constructor leaves the helper unconfigured and unsubscribed.
        /// </summary>
        public DataTableDefinition(Type dataTableRowType, string orderBy, string where, DbParameter[] whereParameters)
        {
            // The table name comes from the static field on this runtime type, not from
            // dataTableRowType.
            PagingHelper.TableName = TableName;
            PagingHelper.OrderBy = orderBy;
            PagingHelper.Where = where;
            PagingHelper.WhereParameters = whereParameters;
            PagingHelper.MoveCurrentPrepared += m_PagingHelper_MoveCurrentPrepared;
        }
        /// <summary>
        /// The default order is looked up by rigaTabella's AssociatedTableName, while the query's
        /// table name comes from this runtime type's field.
        /// </summary>
        public DataTableDefinition(Type rigaTabella, string where, DbParameter[] whereParameters)
            : this(rigaTabella, GetDefaultOrderBy(rigaTabella), where, whereParameters)
        {
        }
        protected DataTableDefinition()
        {
        }
        /// <summary>
        /// The helper is updated before the static field. Setting base.TableName renames the table
        /// for every instance of this runtime type, but only this instance's helper gets the new
        /// name.
        /// </summary>
        public override string TableName
        {
            get
            {
                return base.TableName;
            }
            set
            {
                PagingHelper.TableName = value;
                base.TableName = value;
            }
        }
        /// <summary>
        /// This run of properties holds no state of its own: each one reads or writes PagingHelper,
        /// creating the helper on first use.
        /// </summary>
        public DbParameter[] WhereParameters
        {
            get
            {
                return PagingHelper.WhereParameters;
            }
            set
            {
                PagingHelper.WhereParameters = value;
            }
        }
        public string Where
        {
            get
            {
                return PagingHelper.Where;
            }
            set
            {
                PagingHelper.Where = value;
            }
        }
        public string SqlSelectBase
        {
            get
            {
                return PagingHelper.SqlSelectBase;
            }
            set
            {
                PagingHelper.SqlSelectBase = value;
            }
        }
        public string SqlSelect
        {
            get
            {
                return PagingHelper.SqlSelect;
            }
            set
            {
                PagingHelper.SqlSelect = value;
            }
        }
        public SortDirection SortDirection
        {
            get
            {
                return PagingHelper.SortDirection;
            }
            set
            {
                PagingHelper.SortDirection = value;
            }
        }
        public int RowsPerPage
        {
            get
            {
                return PagingHelper.RowsPerPage;
            }
            set
            {
                PagingHelper.RowsPerPage = value;
            }
        }
        public int RowsPerPageNoMoveFirst
        {
            get
            {
                return PagingHelper.RowsPerPageNoMoveFirst;
            }
            set
            {
                PagingHelper.RowsPerPageNoMoveFirst = value;
            }
        }
        /// <summary>
        /// Each access looks up SchemaUtility.Metadata by the current TableName, so the navigation
        /// methods see the keys of whatever table is set at call time.
        /// </summary>
        public virtual string[] PrimaryKeys
        {
            get
            {
                return SchemaUtility.Metadata[TableName].PrimaryKeys;
            }
        }
        public string OriginalWhere
        {
            get
            {
                return PagingHelper.OriginalWhere;
            }
            set
            {
                PagingHelper.OriginalWhere = value;
            }
        }
        public DbParameter[] OriginalWhereParameters
        {
            get
            {
                return PagingHelper.OriginalWhereParameters;
            }
            set
            {
                PagingHelper.OriginalWhereParameters = value;
            }
        }
        public object[] MinValues
        {
            get
            {
                return PagingHelper.MinValues;
            }
            set
            {
                PagingHelper.MinValues = value;
            }
        }
        public object[] MaxValues
        {
            get
            {
                return PagingHelper.MaxValues;
            }
            set
            {
                PagingHelper.MaxValues = value;
            }
        }
        /// <summary>
        /// Maps to PagingHelper.FieldNames; MoveFirst passes it as a separate list alongside
        /// PagingHelper.GeneratedFieldNames.
        /// </summary>
        public string[] KeyNames
        {
            get
            {
                return PagingHelper.FieldNames;
            }
            set
            {
                PagingHelper.FieldNames = value;
            }
        }
        public void RecreateParameters()
        {
            PagingHelper.RecreateParameters();
        }
        public void PrepareDoMove(bool hasToSetKeys)
        {
            PagingHelper.PrepareDoMove(hasToSetKeys, PagingHelper.OrderBy);
        }
        /// <summary>
        /// Hands the helper the full query state: current order, direction, filter, key bounds,
        /// page size, primary keys and Decodes. The select text it produces is stored in
        /// PagingHelper.Select.
        /// </summary>
        public void MoveFirst()
        {
            PagingHelper.MoveFirst(PagingHelper.OrderBy, SortDirection, out var select, out var parameters, Where, SqlSelectBase, TableName, PagingHelper.GeneratedFieldNames, KeyNames, MinValues, MaxValues, RowsPerPage, PrimaryKeys, Decodes);
            PagingHelper.Select = select;
            parameters = PagingHelper.Parameters;
        }
        /// <summary>
        /// From here the navigation wrappers pass the current PrimaryKeys and Decodes to the
        /// helper, so the table name and schema metadata must be in place before any move.
        /// </summary>
        public void MoveCurrent(bool b)
        {
            PagingHelper.MoveCurrent(b, PrimaryKeys, Decodes);
        }
        public void LoadMinMaxValues(DataTable dataTable)
        {
            PagingHelper.LoadMinMaxValues(dataTable);
        }
        public object GetFieldValue(int rowNumber, string fieldName)
        {
            return PagingHelper.GetFieldValue(rowNumber, fieldName);
        }
        public void GenerateSelect()
        {
            PagingHelper.GenerateSelect();
        }
        public int Delete(params object[] primaryKeyValues)
        {
            return PagingHelper.Delete(primaryKeyValues);
        }
        public void CompleteCommonAreaKeyValuesBySelect()
        {
            PagingHelper.CompleteCommonAreaKeyValuesBySelect();
        }
        public void MoveCurrentDelete(bool haveToResetPageValue)
        {
            PagingHelper.MoveCurrentDelete(haveToResetPageValue, PrimaryKeys, Decodes);
        }
        public string MoveCurrentCore(out DbParameter[] parameters)
        {
            return PagingHelper.MoveCurrentCore(out parameters, PrimaryKeys, Decodes);
        }
        public void MovePrevious()
        {
            PagingHelper.MovePrevious(PrimaryKeys, Decodes);
        }
        public void MoveNextIncludeCurrent()
        {
            PagingHelper.MoveNextIncludeCurrent(Decodes, PrimaryKeys);
        }
        public void MoveNext()
        {
            PagingHelper.MoveNext(PrimaryKeys, Decodes);
        }
        public void MoveLast()
        {
            PagingHelper.MoveLast(PrimaryKeys, Decodes);
        }
        /// <summary>
        /// The stored order is keyed by table name plus "ORDERBY"; for a row type whose
        /// AssociatedTableName is "Orders" the key is "OrdersORDERBY". SetDefaultOrderBy builds the
        /// same key.
        /// </summary>
        public static string GetDefaultOrderBy(Type rigaTabella)
        {
            return PagingHelper.GetDefaultOrderBy(GetTableNameStatic(rigaTabella) + "ORDERBY");
        }
        public static void SetDefaultOrderBy(Type rigaTabella, string value)
        {
            var key = GetTableNameStatic(rigaTabella) + "ORDERBY";
            PagingHelper.SetDefaultOrderBy(value, key);
        }
        /// <summary>
        /// Returns true when any primary key has no value in CommonArea. Returns false when every
        /// key has a value, or when the table has no primary keys.
        /// </summary>
        public bool IsNotFromDetails()
        {
            foreach (string key in PrimaryKeys)
            {
                if (CommonArea[key] == null)
                {
                    return true;
                }
            }

            return false;
        }
        /// <summary>
        /// Takes the sort list from the text after the last "ORDER BY " and trims it at the last
        /// ")" and then at the last " WHERE". For "SELECT * FROM (SELECT a FROM t ORDER BY a, b) x
        /// WHERE r &gt; 0" the text after ORDER BY is "a, b) x WHERE r &gt; 0", and cutting at ")"
        /// leaves "a, b". That list is then completed with the primary keys and rewritten for the
        /// helper's sort direction.
        /// </summary>
        public void GetDataSet(string selectString, DbDataReader dataReader, ref DataSet dataSet, out string sorts)
        {
            sorts = selectString.Substring(selectString.LastIndexOf("ORDER BY") + 9);

            if (sorts.Contains(")"))
            {
                sorts = sorts.Substring(0, sorts.LastIndexOf(")"));
            }

            if (sorts.Contains(" WHERE"))
            {
                sorts = sorts.Substring(0, sorts.LastIndexOf(" WHERE"));
            }

            sorts = PagingHelper.PutOrderBy(PagingHelper.CompleteOrderBy(PrimaryKeys, sorts), PagingHelper.SortDirection == SortDirection.Descending, PrimaryKeys);

            // A reader means fresh rows. The first table, created and named after TableName when
            // the set is null, is emptied, refilled with OverwriteChanges, and the reader is
            // closed here. Because dataSet is passed by ref, a newly made set reaches the caller.
            if (dataReader != null)
            {
                DataTable dataTable;

                if (dataSet == null)
                {
                    dataTable = new DataTable() { TableName = TableName };
                    dataSet = new DataSet();
                    dataSet.Tables.Add(dataTable);
                }

                dataTable = dataSet.Tables[0];
                dataTable.Rows.Clear();
                dataSet.Load(dataReader, LoadOption.OverwriteChanges, dataTable);
                dataReader.Close();
            }
            else
            {
                // No reader means the caller kept its cached set; min and max key values are
                // refreshed only when that set's first table is named after this table.
                if (dataSet != null && dataSet.Tables[0].TableName == TableName)
                {
                    var dataTable = dataSet.Tables[0];
                    PagingHelper.LoadMinMaxValues(dataTable);
                }
            }
        }
        /// <summary>
        /// Stores dataSet in the helper and opens a reader on SqlSelect only when there is no set
        /// or its first table has another name. That reader is meant for the other GetDataSet
        /// overload. Parameters are recreated on both success and failure, and a failure is
        /// rethrown as DataBase.DbError instead of the caught exception.
        /// </summary>
        public DataSet GetDataSet(DataSet dataSet, out DbDataReader dataReader)
        {
            dataReader = null;

            try
            {
                PagingHelper.DataSet = dataSet;

                if (PagingHelper.DataSet == null || PagingHelper.DataSet.Tables[0].TableName != TableName)
                {
                    DbParameter[] parameters = PagingHelper.JoinParameters();

                    dataReader = DataReaderUtility.GetDataReader(PagingHelper.SqlSelect, CommandType.Text, parameters);
                }

                PagingHelper.RecreateParameters();
            }
            catch (Exception)
            {
                PagingHelper.RecreateParameters();
                throw DataBase.DbError;
            }

            var ds = PagingHelper.DataSet;

            return ds;
        }


        /// <summary>
        /// Empty virtual hook for subclasses; it is attached to MoveCurrentPrepared only by the
        /// four-argument constructor.
        /// </summary>
        public virtual void m_PagingHelper_MoveCurrentPrepared(object sender, PagingHelper.MoveCurrentPreparedEventArgs e)
        {
        }
        /// <summary>
        /// Virtual so a subclass can supply its own helper; otherwise PagingHelper.Create() is
        /// called on first use and the result is kept in m_PagingHelper.
        /// </summary>
        public virtual PagingHelper PagingHelper => m_PagingHelper ?? (m_PagingHelper = PagingHelper.Create());
        /// <summary>
        /// False tells data-binding that GetList returns the rows themselves rather than a list of
        /// lists.
        /// </summary>
        public bool ContainsListCollection
        {
            get
            {
                return false;
            }
        }
        /// <summary>
        /// Runs SqlSelect with the joined parameters, copies the rows into a new DataTable, and
        /// returns its DefaultView as the bound list. If the query throws, the parameters are still
        /// recreated and an empty view is returned.
        /// </summary>
        public IList GetList()
        {
            var dataTable = new DataTable();
            // BeginLoadData suspends notifications, index upkeep and constraint checks until
            // EndLoadData below.
            dataTable.BeginLoadData();

            DbDataReader dataReader = null;

            try
            {
                DbParameter[] parameters = PagingHelper.JoinParameters();

                dataReader = DataReaderUtility.GetDataReader(PagingHelper.SqlSelect, CommandType.Text, parameters);

                PagingHelper.RecreateParameters();
            }
            catch (Exception)
            {
                PagingHelper.RecreateParameters();
            }

            if (dataReader != null)
            {
                // Columns are added only after the first successful Read, using the reader's names
                // and types, so an empty result gives a table with no columns.
                bool ok = dataReader.Read();

                if (ok)
                {
                    for (int i = 0; i <= dataReader.FieldCount - 1; i++)
                    {
                        dataTable.Columns.Add(new DataColumn(dataReader.GetName(i), dataReader.GetFieldType(i)));
                    }

                    while (ok)
                    {
                        DataRow dataRow = dataTable.NewRow();

                        for (int i = 0; i <= dataReader.FieldCount - 1; i++)
                        {
                            dataRow[i] = dataReader.GetValue(i);
                        }

                        dataTable.Rows.Add(dataRow);

                        ok = dataReader.Read();
                    }
                }

                dataReader.Close();
            }

            dataTable.EndLoadData();

            var lst = dataTable.DefaultView;

            if (dataReader?.IsClosed == false)
            {
                dataReader.Close();
            }

            return lst;
        }
    }
}
