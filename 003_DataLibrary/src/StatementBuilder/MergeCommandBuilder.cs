using System.Collections.Generic;
using System.Linq;
using System.Data;
using DataLibrary.DataAccess.SimpleDataAccess.Utility;
using DataLibrary.DataAccess.Utility;
using System.Data.Common;

namespace DataLibrary.StatementBuilder
{
    /// <summary>
    /// This builds Merge Commands such as <see cref="SelectCommand"/>, <see cref="InsertCommand"/>,
    /// and <see cref="DeleteCommand"/>. This class has several function overH
    /// Facilitates Ease Of Use and Making Updates such as <see cref="DataLibrary.DataAccess.SimpleDataAccess.Merge"/>.
    /// </summary>
    public class MergeCommandBuilder
    {
        /// <summary>
        /// Makes the delete statement from valuesMade a delete statement from the values.
        /// </summary>
        /// <param name="columnValues">The columnValues MUST NOT contain null.</param>
        /// <param name="tableName">SQL Table you want to delete data from.</param>
        /// <param name="sourceTableName">Name of the source data row table.</param>
        /// <param name="columnsUsedInWhere">The columns used in where.</param>
        /// <param name="parameters">The parameters.</param>
        /// <returns></returns>
        public static string MakeDeleteStatementFromValues(WritableTuplet<string, object>[] columnValues, string tableName, string sourceTableName,   string[] columnsUsedInWhere, out DbParameter[] parameters)
        {
            parameters = ParameterBuilder.MakeDeleteParameters(columnValues,columnsUsedInWhere);
            return CreateStatementHelper.CreateDeleteStatement(tableName, columnsUsedInWhere);
        }

        /// <summary>
        /// Makes the insert statement from values.
        /// </summary>
        /// <param name="columnValues">The column values MUST NOT contain null.</param>
        /// <param name="otherFieldValues">The other field values.</param>
        /// <param name="tableName">Name of the table.</param>
        /// <param name="ignoreCounters">if set to <c>true</c> FIelds which are <see cref="DataColumn.AutoIncrement"/> = true will not be included
        /// in the returned Insert Statement.</param>
        /// <param name="parameters">The parameters.</param>
        public static string MakeInsertStatementFromValues(ref WritableTuplet<string, object>[] columnValues, WritableTuplet<string, object>[] otherFieldValues, string tableName, bool ignoreCounters, out DbParameter[] parameters)
        {
            parameters = ParameterBuilder.MakeInsertParameters(ignoreCounters, columnValues, otherFieldValues);
            return CreateStatementHelper.CreateInsertStatement(tableName, ref columnValues, otherFieldValues, columnValues, ignoreCounters); 
        }

        /// <summary>
        /// Makes the update statement from values.
        /// </summary>
        /// <param name="columnsUsedInWhere">The columns used in where. These Columns must exist in the tableToUpdate, and spell matter.</param>
        /// <param name="newValues">The new values. MUST NOT contain null. This are used in the SET part of the UPDATE statement in addition to the where </param>
        /// <param name="primaryKeys">The primary keys. The primary keys which are used in the where part of the update statement.
        /// Primary Keys must be defined in relation to spellings in <see cref="ColumnNames"/>. our theory is you should not need to
        /// Include the sourceTableName as a part to the primary key one Columnnames is like a feather weight primary key for the specific field.</param>
        /// <param name="columnNames">The column names are the columns which are added to an SQLUpdate statement in addition to the where.</param>
        /// <param name="originalValues">The original values these are the values that we expect to exist in the 
        /// table to update row BEFORE we update. They are used in the where to ensure that the update does not
        /// take over records which have been already updated. The assumption being BEGIN transaction,
        /// then do SELECT, then if the select has not changed then we update, commit our changes,
        /// and end transaction, otherwise we rollback and we fail.</param>
        /// <param name="tableName">SQL Table name of the table to update. The table to be updated may be
        /// different from the source data row table, but names of <see cref="ColumnNames"/> must be the same in both tables</param>
        /// <param name="sourceTableName">Name of the source data row table.</param>
        /// <param name="parameters">Parameters.</param>
        /// <returns></returns>
        public static string MakeUpdateStatementFromValues(string[] columnsUsedInWhere, object[] newValues, string[] primaryKeys, string[] columnNames, Dictionary<string, object> originalValues, string tableName, string sourceTableName, out DbParameter[] parameters)
        {
            parameters = ParameterBuilder.MakeUpdateParameters(columnsUsedInWhere, newValues, columnNames, originalValues);
            return CreateStatementHelper.CreateUpdateStatement(tableName, primaryKeys, columnsUsedInWhere);
        }

        /// <summary>
        /// Makes a delete command from source data reader.
        /// </summary>
        /// <param name="sourceDataReader">The source data reader.</param>
        /// <param name="tableName">The name of the table that we are trying to delete from.</param>
        /// <param name="sourceTableName">Name of the source data row table.</param>
        /// <param name="columnsUsedInWhere">The columns used in where.</param>
        /// <param name="parameters">The parameters.</param>
        /// <returns></returns>
        public static string MakeDeleteStatementFromDataReader(DbDataReader sourceDataReader, string tableName, string sourceTableName, string[] columnsUsedInWhere, out DbParameter[] parameters)
        {
            parameters = ParameterBuilder.MakeDeleteParameters(sourceDataReader, columnsUsedInWhere);
            return CreateStatementHelper.CreateDeleteStatement(tableName, columnsUsedInWhere);
        }

        /// <summary>
        /// Makes the insert statement from data reader.
        /// </summary>
        /// <param name="sourceDataReader">The source data reader.</param>
        /// <param name="tableName">Name of the table.</param>
        /// <param name="sourceTableName">Name of the source data row table.</param>
        /// <param name="insertSql">The insert SQL string.</param>
        /// <param name="parameters">The parameters.</param>
        /// <param name="otherFieldValues">The other field values.</param>
        /// <i>Required</i>
        /// <i>Required</i>
        /// <returns></returns>
        public static string MakeInsertStatementFromDataReader(DbDataReader sourceDataReader, string tableName, string sourceTableName, ref string insertSql, out DbParameter[] parameters, params WritableTuplet<string, object>[] otherFieldValues)
        {
            parameters = ParameterBuilder.MakeInsertParameters(sourceDataReader, otherFieldValues);
            return CreateStatementHelper.CreateInsertStatement(sourceDataReader, tableName, ParameterNamesUtility.GetParameterNamesFromParameters(parameters), otherFieldValues);
        }

        /// <summary>
        /// Makes the update statement from data reader.
        /// </summary>
        /// <param name="sourceDataReader">The source data reader.</param>
        /// <param name="tableName">Name of the table.</param>
        /// <param name="sourceTableName">Name of the source data row table.</param>
        /// <param name="columnsUsedInWhere">The columns used in where.</param>
        /// <param name="parameters">The parameters.</param>
        public static string MakeUpdateStatementFromDataReader(DbDataReader sourceDataReader, string tableName, string sourceTableName, string[] columnsUsedInWhere, out DbParameter[] parameters)
        {
            parameters = ParameterBuilder.MakeUpdateParameters(sourceDataReader, columnsUsedInWhere); 
            return CreateStatementHelper.CreateUpdateStatement(sourceDataReader, tableName, columnsUsedInWhere, parameters);
        }

        /// <summary>
        /// Makes the delete statement from data row.
        /// </summary>
        /// <param name="sourceDataRow">The source data row.</param>
        /// <param name="tableName">Name of the table.</param>
        /// <param name="sourceTableName">Name of the source data row table.</param>
        /// <param name="columnsUsedInWhere">The columns used in where.</param>
        /// <param name="parameters">The parameters.</param>
        public static string MakeDeleteStatementFromDataRow(DataRow sourceDataRow, string tableName, string sourceTableName, string[] columnsUsedInWhere, out DbParameter[] parameters)
        {
            parameters = ParameterBuilder.MakeDeleteParameters(sourceDataRow, columnsUsedInWhere);
            return CreateStatementHelper.CreateDeleteStatement(tableName, columnsUsedInWhere);
        }

        /// <summary>
        /// Makes the insert statement from data row.
        /// </summary>
        /// <param name="sourceDataRow">The source data row.</param>
        /// <param name="tableName">Name of the table.</param>
        /// <param name="sourceTableName">Name of the source data row table.</param>
        /// <param name="parameters">The parameters.</param>
        /// <param name="ignoreCounters">if set to <c>true</c> FIelds which are <see cref="DataColumn.AutoIncrement"/> = true will not be included
        /// in the returned Insert Statement.</param>
        /// <param name="otherFieldValues">The other field values.</param>
        /// <i>Required</i>
        public static string MakeInsertStatementFromDataRow(DataRow sourceDataRow, string tableName, string sourceTableName, out DbParameter[] parameters, bool ignoreCounters, WritableTuplet<string, object>[] otherFieldValues)
        {
            parameters = ParameterBuilder.MakeInsertParameters(ignoreCounters, sourceDataRow, otherFieldValues);
            return CreateStatementHelper.CreateInsertStatement(sourceDataRow, tableName, ignoreCounters, otherFieldValues);
        }


        /// <summary>
        /// Makes the update statement from data row.
        /// </summary>
        /// <param name="rowWithNewValues">The row with new values.</param>
        /// <param name="rowWithOriginalValues">The row with original values.</param>
        /// <param name="tableName">Name of the table.</param>
        /// <param name="sourceTableName">Name of the source data row table.</param>
        /// <param name="columnsUsedInWhere">The columns used in where.</param>
        /// <param name="parameters">The parameters.</param>
        /// <remarks>
        /// <para><b>Note: Operations</b> </para>
        /// This function works on the concept of two or more rows.
        /// The <b>first</b> row <b>rowWithNewValues</b>. This is used to find the and set (update column values) their
        /// counterpart row the source data row <b>rowWithOriginalValues</b>. The columns to update of are identified by constructing a WhereStatement
        /// from the columns of <b>rowWithNewValues</b>. DEFINETLY NOT WITHIN. This change is based on the concept that
        /// we take in a new value, find the same column of the original table, and seta new value to that original column.
        /// <para><b>Note: Returns</b> </para>
        /// <para>The statement returned is an update statement which is used to update a row on the original data source</para>
        /// with the values of a corresponding column value of the rowWithNewValues which the
        /// whereStatementParameters columns equal to their corresponding rowWithOriginalValues columns. The same tableName that the DataRows came
        /// from is used to construct this update statement. 
        /// </remarks>
        public static string MakeUpdateStatementFromDataRow(DataRow rowWithNewValues, DataRow rowWithOriginalValues, string tableName, string sourceTableName, string[] columnsUsedInWhere, out DbParameter[] parameters)
        {
            parameters = ParameterBuilder.MakeUpdateParameters(rowWithNewValues, rowWithOriginalValues, columnsUsedInWhere); 
            return CreateStatementHelper.CreateUpdateStatement(rowWithNewValues,tableName, columnsUsedInWhere);
        }

    }

}
