/*
 * Declares delegate signatures that let callers plug custom steps into ADO.NET data access:
 * per-row callbacks for tables and readers, setup on an open connection, command-text rewriting,
 * null-value creation, pre-save processing, scalar queries and message building.
 */
using System;
using System.Data;
using System.Data.Common;
using DataLibrary.DataAccess.SimpleDataAccess.Utility;
using System.Collections.Generic;
using System.Collections;

namespace DataLibrary.Delegates
{
    public delegate void DataTableRowHandler
        (object sender, DataRowEventArgs e);
    public delegate void DataReaderRowHandler
        (object sender, DataReaderRowEventArgs e);

    /// <summary>
    /// The method to call for initializing the DataAccess object eventually connecting it to an already open database
    /// </summary>
    public delegate void InitializeOnOpenHandler(DbConnection databaseConnection);
    /// <summary>
    /// Delegate called for transforming the string replacing ?1, ?2, etc... with the relative strings.
    /// </summary>
    public delegate string AddWhereToCommandTextDelegate(string commandText, bool isSelect, bool isInsert, bool isUpdate, bool isDelete);
    /// <summary>
    /// Takes a column's DbType and returns the object to use as that type's null value.
    /// </summary>
    public delegate object ExtractDefaultNullValueHandler(DbType dbTypeToGenerateNull);
    /// <summary>
    /// The three pre-save hooks share the parameter array, table name and key names, and differ
    /// only in where the row comes from: a DbDataReader, a DataRow or an array of name-value
    /// tuples.
    /// </summary>
    public delegate void ProcessRowBeforeSaveHandler(DbDataReader sourceDataReader, DbParameter[] fieldValues, string tableName, string[] primaryKeys);
    public delegate void ProcessDataRowBeforeSaveHandler(DataRow sourceDataReader, DbParameter[] fieldValues, string tableName, string[] primaryKeys);
    public delegate void ProcessValuesBeforeSaveHandler(WritableTuplet<string, object>[] columnValues, DbParameter[] fieldValues, string tableName, string[] primaryKeys);

    public delegate DataTable ReadDataFromSourceDatabaseDelegate(string allDataTableFiles, DataSet dataSetContainingColumnNames, System.ComponentModel.Component component);

    public delegate void ProcessActionIfNeededDelegate(string action, string tableName);

    /// <summary>
    /// Hands back through two out parameters the text to put before and after a value, given the
    /// field's Type and a flag for including time.
    /// </summary>
    public delegate void GetToCharToDateDelegate(Type fieldType, bool insertIime, out string strBefore, out string strAfter);

    public delegate void ValuesHandler
        (object sender, ValuesEventArgs e);

    public delegate string FromDualDelegate();

    public delegate string ConstructMessageDelegate(string tableName, Dictionary<string, object> values);
    public delegate object GetObjectValueDelegate(int i, IList list);
    public delegate string GetStringValueDelegate(int i, IList list);
    public delegate WritableTuplet<string, object>[] GetValuesDelegate(string tablename);

    /// <summary>
    /// The scalar delegates cover every mix of command type and parameter form, whether none,
    /// DbParameter objects or raw values; params lets callers list them inline.
    /// </summary>
    public delegate object GetScalar(string commandText);
    public delegate object GetScalarWithParameters(string commandText, params DbParameter[] parameters);
    public delegate object GetScalarWithValues(string commandText, params object[] parameterValues);
    public delegate object GetScalarCommandTypeWithParameters(string commandText, CommandType commandType, params DbParameter[] parameters);
    public delegate object GetScalarCommandTypeWithValues(string commandText, CommandType commandType, params object[] parameterValues);
    public delegate object GetStoredProcedureReturnValue(string storedProcedureName, params object[] parameters);
}
