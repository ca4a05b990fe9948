/*
 * Builds a SELECT statement from a table name and an optional WHERE clause, or takes a ready
 * SELECT, and returns the first table of the DataSet that
 * DataSetUtility.GetDataSetWithDbParameters fills. Overloads taking plain object values first run
 * them through ParameterReplacer.CreateParameters, which receives the SQL text by ref and returns
 * DbParameters, then forward to the DbParameter overloads. Every path ends in
 * GetDataTableFromSelectWithDbParametersAndFilter, which cuts off the last WHERE clause when
 * filtered is false.
 */
namespace DataLibrary.DataAccess
{
    #region Using Directives

    using System;
    using System.Data;
    using System.Data.Common;
    using System.Data.SqlClient;
    using System.Web;
    using CoreLibrary.Interfaces;
    using DataLibrary.Collections;
    using DataLibrary.DataAccess;
    using DataLibrary.DataAccess.DataBaseSchema;
    using DataLibrary.DataAccess.Internal;
    using DataLibrary.DataAccess.SimpleDataAccess;
    using DataLibrary.DataAccess.SimpleDataAccess.Utility;
    using DataLibrary.DataAccess.Utility;
    using DataLibrary.Delegates;
    using DataLibrary.HelperClasses;
    using DataLibrary.StringHelpers;
    #endregion

    #region Public Class Data Access Utility

    public class DataTableUtility
    {
        #region Get DataTable for UI from Table Name and Optional Where Clause

        /// <summary>
        /// Fills DataTable from database
        /// </summary>
        /// <param name="tableName">Name of the table to read from</param>
        /// <param name="where">operation to restrict the range of rows returned</param>
        /// <param name="filtered">Whether the where clause is applied</param>
        /// <returns>Filled DataTable</returns>
        public static DataTableWithPositioning GetDataTableWithDbParametersAndFilter(string tableName,
                                                                                                                                     string where, bool filtered, bool makeFriendColumnNames,
                                                                                                                                     params DbParameter[] parameters)
        {
            // A null or empty table name returns null before any schema lookup or query.
            if (string.IsNullOrEmpty(tableName))
            {
                return null;
            }
            string sqlSelect;
            // Each column is aliased with its name's StringHelper.SplitCamelCase words joined by
            // spaces, with underscores turned into spaces; if the delimiters are [ and ], a column
            // order_total becomes [order_total] AS [order total].
            if (makeFriendColumnNames)
            {
                Type[] fieldTypes;
                string[] primaryKeys;
                int[] columnSizes;
                string[] uniqueKeys;
                bool[] allowDbNulls;
                bool[] isAutoIncrements;
                string[] fieldNames;

                // ReSharper disable RedundantAssignment
                SchemaUtility.GetSchema(tableName, out fieldNames, out fieldTypes, out primaryKeys,
                    out columnSizes, out uniqueKeys, out allowDbNulls, out isAutoIncrements);
                // ReSharper restore RedundantAssignment
                var fields = "";
                // The separator goes before every field but the first, giving "a, b, c" with no
                // trailing comma.
                foreach (var fieldName in fieldNames)
                {
                    if (fields != "")
                    {
                        fields += ", ";
                    }
                    fields += DataBase.BeginDelimiter + fieldName + DataBase.EndDelimiter +
                              " AS " + DataBase.BeginDelimiter +
                              string.Join(" ", StringHelper.SplitCamelCase(fieldName)).Replace('_',
                                  ' ') + DataBase.EndDelimiter;
                }
                sqlSelect = "SELECT " + fields + " FROM " + DataBase.BeginDelimiter +
                         tableName +  DataBase.EndDelimiter;
            }
            else
            {
                sqlSelect = "SELECT * FROM " + DataBase.BeginDelimiter + tableName + DataBase.EndDelimiter;
            }
            // The WHERE clause is appended only when filtered is true and the text is non-empty,
            // and it is inserted exactly as given.
            if (filtered &&
                    !string.IsNullOrEmpty(where))
            {
                sqlSelect += " WHERE " + where;
            }
            return GetDataTableFromSelectWithDbParametersAndFilter(sqlSelect, filtered, parameters);
        }

        public static DataTableWithPositioning GetDataTableWithFilter(string tableName, string where, bool filtered,
            bool makeFriendColumnNames, params object[] parameters)
        {
            // The where text is passed by ref so the replacer can rewrite its placeholders before
            // it is concatenated into the SELECT, so the values only ever bind to the WHERE
            // clause.
            var parameterArray = ParameterReplacer.CreateParameters<DbParameter>(ref where, parameters);
            return GetDataTableWithDbParametersAndFilter(tableName, where, filtered, makeFriendColumnNames,
                parameterArray);
        }
        #endregion

        #region Get DataTable for UI from SQLSelect

        /// <summary>
        /// Fills DataTable from DataBase
        /// </summary>
        /// <param name="sqlSelect">SQL query to retrieve a DataTable from ORDBMS</param>
        /// convert this into a DataSet
        /// <returns>Filled DataTable</returns>
        public static DataTableWithPositioning GetDataTableFromSelectWithDbParameters(string sqlSelect, params DbParameter[] parameters)
        {
            // Passing true keeps any WHERE clause in the given SELECT unchanged.
            return GetDataTableFromSelectWithDbParametersAndFilter(sqlSelect, true, parameters);
        }

        public static DataTableWithPositioning GetDataTableFromSelect(string sqlSelect, params object[] parameters)
        {
            return GetDataTableFromSelectWithFilter(sqlSelect, true, parameters);
        }
        #endregion

        /// <summary>
        /// Fills DataTable from DataBase
        /// </summary>
        /// <param name="sqlSelect">SQL query to retrieve a dataset from ORDBMS</param>
        /// <param name="filtered">Whether the where clause of the query is kept</param>
        /// convert this into a DataSet
        /// <returns>Filled DataTable</returns>
        public static DataTableWithPositioning GetDataTableFromSelectWithDbParametersAndFilter(string sqlSelect,
                                                                                                                                bool filtered,
                                                                                                                                params DbParameter[] parameters)
        {
            // The match is ordinal and needs spaces on both sides, so a lowercase " where " is
            // left alone; everything from the last match on is removed, including any ORDER BY, so
            // "SELECT * FROM T WHERE a=1 ORDER BY b" becomes "SELECT * FROM T", while the
            // parameters are still passed.
            if (!filtered && sqlSelect.Contains(" WHERE "))
            {
                sqlSelect = sqlSelect.Substring(0, sqlSelect.LastIndexOf(" WHERE ", StringComparison.Ordinal));
            }
            // With DataSet caching enabled and at least one parameter, DoFillDataSet can return a
            // DataSet from the HTTP cache, so the same table instance may be returned to several
            // callers.
            var dataSet = DataSetUtility.GetDataSetWithDbParameters(sqlSelect, parameters);
            if ((dataSet != null) && dataSet.Tables.Count > 0)
            {
                // The cast holds because DoFillDataSet loads the rows into a
                // DataTableWithPositioning and adds it as the only table; null comes back when no
                // connection was initialized.
                return (DataTableWithPositioning)dataSet.Tables[0];
            }
            return null;
        }

        public static DataTableWithPositioning GetDataTableFromSelectWithFilter(string sqlSelect, bool filtered, params object[] parameters)
        {
            // sqlSelect goes by ref because the replacer may rewrite the text as it builds the
            // parameter array.
            var parameterArray = ParameterReplacer.CreateParameters<DbParameter>(ref sqlSelect, parameters);
            return GetDataTableFromSelectWithDbParametersAndFilter(sqlSelect, filtered, parameterArray);
        }
    }
    #endregion
}
