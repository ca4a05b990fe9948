using System.Linq;
using System.Data;
using DataLibrary.DataAccess;
using DataLibrary.DataAccess.Utility;
using System.Data.Common;
using DataLibrary.DataAccess.SimpleDataAccess.Utility;
using DataLibrary.DataAccess.SimpleDataAccess;
using CoreLibrary;

namespace DataLibrary.StatementBuilder
{
    /// <summary>
    /// Helper two create strings representing SQL statements. The Statements are intended to be some of the most common uses of these operations
    /// </summary>
    public class CreateStatementHelper
    {
        /// <summary>
        /// Makes a insert statement
        /// </summary>
        /// <param name="tableName"><b>Required</b>  The name of the Table The ColumnValues will be inserted into.</param>
        /// <param name="columnValues">The WritableTuplets which containes the column names and values of the columns to insert. These columns and values will be inserted into tableName. <b>MUST</b> not contain <b>null</b>s</param>
        /// <param name="otherFieldValues">The other field values.</param>
        /// <param name="sourceDataRowColumnNames">The source data row column names. <b>MUST</b> not contain <b>null</b>s</param>
        /// <param name="ignoreCounters">If true that the fields that are identified as Counters by this provide. The will not be included in the Insert Statement.</param>
        /// <returns>
        /// An SQl statement which will INSERT into the table specified by tableName the values specified by ColumnValues.
        /// </returns>
        public static string CreateInsertStatement(string tableName, ref WritableTuplet<string, object>[] columnValues, WritableTuplet<string, object>[] otherFieldValues, WritableTuplet<string, object>[] sourceDataRowColumnNames, bool ignoreCounters)
        {
            return (CreateStatementHelperInternal.CreateInsertStatementInternal(tableName, ref columnValues, otherFieldValues, sourceDataRowColumnNames, ignoreCounters));
        }

        /// <summary>
        /// helper method used in statements. This is used to mod SQL Server database inserts. It makes the SQL statement that SQL Server needs when you insert a
        /// value into a table where the fields Identity is set to True.
        /// </summary>
        /// <param name="tableName">Name of the table you are building an Insert Statement for.</param>
        /// <param name="insertSql">The destination insert statement you want to arrangte for this counters statment.</param>
        /// <param name="onOff">If set to <c>true</c> file is in the "ON" state , "OFF" state if false.</param>
        /// <returns></returns>
        public static string ArrangeInsertForCounters(string tableName, out string insertSql, bool onOff)
        {
            insertSql = CreateStatementHelperInternal.ArrangeInsertForCountersInternal(tableName, out insertSql, onOff);  
            return insertSql;
        }

        /// <summary>
        /// Makes an Update statement.
        /// </summary>
        /// <param name="tableName">Name of the table that will be having rows updated on. <b>Required</b></param>
        /// <param name="primaryKeys">
        /// The primary keys used in the where part of the update statement. These Primary keys
        /// determine the field values to use in the Where part of the update statement.
        /// They are used to ensure concurrency checking. If none are passed all the ColumnNames are used.
        /// </param>
        /// <param name="sourceDataRowTableColumnNames">
        /// The source data row column names which are used to create the other part of the update statement. <b>Required</b>
        /// </param>
        /// <returns>
        /// An SQL Update Statement that will update all the
        /// fields on the table specifed by tableName with the values found in columnValues.
        /// </returns>
        public static string CreateUpdateStatement(string tableName, string[] primaryKeys, string[] sourceDataRowTableColumnNames)
        {
            return CreateStatementHelperInternal.CreateUpdateStatementInternal(tableName, primaryKeys, sourceDataRowTableColumnNames);
        }

        /// <summary>
        /// Makes a delete statement. This function just returns a delete statement with its where built based on all columns passed in.
        /// </summary>
        /// <param name="tableName">The name of the table that will be deleted from.</param>
        /// <returns>
        /// An SQL statement that will delete all the rows from the table name passed in.
        /// </returns>
        public static string CreateDeleteStatement(string tableName)
        {
            return CreateStatementHelperInternal.CreateDeleteStatementInternal(tableName, null);
        }

        /// <summary>
        /// Makes a Delete statement. The deleteColumns(where part) are deleted from the table to Deleted table.
        /// </summary>
        /// <param name="tableName">The name of the table that will be deleted from.</param>       
        /// <param name="columnsUsedInWhere">The columns used in where part.</param>
        /// <returns>
        /// An SQL statement that will delete all the rows from the table name passed in.
        /// </returns>
        public static string CreateDeleteStatement(string tableName, string[] columnsUsedInWhere)
        {
            return CreateStatementHelperInternal.CreateDeleteStatementInternal(tableName, columnsUsedInWhere);
        }

        /// <summary>
        /// Creates a select statement.
        /// </summary>
        /// <param name="tableName">Name of the table the resulting statemen will <b>SELECT FROM </b>.</param>
        /// <param name="columnsUsedInWhere">The columns used in where part.</param>
        /// <returns>
        /// A string representing an Select statemetn and it fall between the start and end delimiters for the database provider we are using.
        /// </returns>
        public static string CreateSelectStatement(string tableName, string[] columnsUsedInWhere)
        {
            return CreateSelectStatement(tableName, null, columnsUsedInWhere, null);
        }

        /// <summary>
        /// Creates a select statement.
        /// </summary>
        /// <param name="tableName">Name of the table the resulting statemen will <b>SELECT FROM </b>.</param>
        /// <param name="columnsUsedInWhere">The columns used in where part.</param>
        /// <param name="operators"></param>
        /// <returns>
        /// A string representing an Select statemetn and it fall between the start and end delimiters for the database provider we are using.
        /// </returns>
        public static string CreateSelectStatement(string tableName, string[] columnsUsedInWhere, Operators[] operators)
        {
            return CreateSelectStatement(tableName, null, columnsUsedInWhere, operators);
        }

        /// <summary>
        /// Creates a select statement.
        /// </summary>
        /// <param name="tableName">Name of the table.</param>
        /// <param name="columnsInSelectList">The columns in select list.</param>
        /// <param name="columnsUsedInWhere">The columns used in where part.</param>
        /// <param name="operators"></param>
        /// <returns></returns>
        public static string CreateSelectStatement(string tableName, string[] columnsInSelectList, string[] columnsUsedInWhere, Operators[] operators)
        {
            return CreateStatementHelperInternal.CreateSelectStatementInternal(tableName, columnsInSelectList, columnsUsedInWhere, operators);
        }

        /// <summary>
        /// Makes an Insert Statement with the source table as a Data Reader.
        /// </summary>
        /// <param name="sourceDataReader">The source data reader.</param>
        /// <param name="tableName">Name of the table that will be inserted into.</param>
        /// <param name="otherFieldValues">The other field values.</param>
        /// <returns>
        /// An Insert Statement with the source table as a Data Reader.
        /// </returns>
        public static string CreateInsertStatement(DbDataReader sourceDataReader, string tableName, params WritableTuplet<string, object>[] otherFieldValues)
        {
            return CreateInsertStatement(sourceDataReader, tableName, null, otherFieldValues);
        }

        /// <summary>
        /// Makes a Insert statement.
        /// </summary>
        /// <param name="sourceDataReader">The source data reader.</param>
        /// <param name="tableName">Name of the table.</param>
        /// <param name="columnNames">The column names.</param>
        /// <param name="otherFieldValues">The other field values.</param>
        /// <returns></returns>
        public static string CreateInsertStatement(DbDataReader sourceDataReader, string tableName, string[] columnNames, params WritableTuplet<string, object>[] otherFieldValues)
        {
           return CreateStatementHelperInternal.CreateInsertStatementInternal(sourceDataReader, tableName, ref columnNames, otherFieldValues);
        }
      

        /// <summary>
        /// Makes an Update Statement.
        /// </summary>
        /// <param name="sourceDataReader">The source data reader.</param>
        /// <param name="tableName">Name of the table.</param>
        /// <param name="columnsUsedInWhere">The columns used to construct the where part of this update statement.</param>
        /// <returns></returns>
        public static string CreateUpdateStatement(DbDataReader sourceDataReader, string tableName, string[] columnsUsedInWhere, DbParameter[] parameters)
        {
            return CreateStatementHelperInternal.CreateUpdateStatementInternal(sourceDataReader, tableName, columnsUsedInWhere, parameters);
        }

        /// <summary>
        /// Makes a Delete statement that takes destinationTableNames and the tableContainingNames sourceDataRowTableColumnNames this means that the Delete statment made up of the destinationTableNames can be contructed from the data within the tableContainingNames.
        /// </summary>
        /// <param name="columnsUsedInWhere">This is the tableToDeleteFrom Column Names.</param>
        /// <param name="tableToDeleteFrom">The table to delete from.</param>
        /// <returns>
        /// A Delete statment made up of the destinationTableNames can be contructed from the sourceDataRowTableColumnNames.
        /// </returns>
        public static string CreateDeleteStatement(DataTable tableToDeleteFrom, string[] columnsUsedInWhere)
        {
            int tableToDeleteFromColumnsCount = tableToDeleteFrom.Columns.Count;
            string tableToDeleteFromTableName = tableToDeleteFrom.TableName;
            string[] tableContainingNamesColumnNames = new string[tableToDeleteFrom.Columns.Count];
            for (int i = 0; i < tableToDeleteFrom.Columns.Count; i++)
            {
                tableContainingNamesColumnNames[i] = tableToDeleteFrom.Columns[i].ColumnName;
            }
            return CreateStatementHelperInternal.CreateDeleteStatementInternal(ref columnsUsedInWhere, tableToDeleteFromColumnsCount, tableToDeleteFromTableName, tableContainingNamesColumnNames);
        }

        /// <summary>
        /// Makes a Delete statement. This function just returns a delete statement with its where built based on all columns of tableToDeleteFrom passed in.
        /// </summary>
        /// <param name="tableToDeleteFrom">The table to delete from.</param>
        /// <returns>
        /// An SQL statement that will delete all the rows from the table name passed in.
        /// </returns>
        public static string CreateDeleteStatement(DataTable tableToDeleteFrom)
        {
            return CreateDeleteStatement(tableToDeleteFrom, null);
        }

        /// <summary>
        /// Makes a Insert Statement.
        /// </summary>
        /// <param name="sourceDataRow">The source data row.</param>
        /// <param name="tableName">Name of the table.</param>
        /// <param name="ignoreCounters">if set to <c>true</c> FIelds which are <see cref="DataColumn.AutoIncrement"/> = true will not be included
        /// in the returned Insert Statement.</param>
        /// <param name="otherFieldValues">The other field values.</param>
        /// <returns></returns>
        public static string CreateInsertStatement(DataRow sourceDataRow, string tableName, bool ignoreCounters, params WritableTuplet<string, object>[] otherFieldValues)
        {
            return CreateInsertStatement(sourceDataRow, tableName, null, ignoreCounters, otherFieldValues);
        }

        /// <summary>
        /// Makes a Insert statement.
        /// </summary>
        /// <param name="sourceDataRow">The source data row.</param>
        /// <param name="tableName">Name of the table.</param>
        /// <param name="columnNames">The column names.</param>
        /// <param name="ignoreCounters">if set to <c>true</c> FIelds which are <see cref="DataColumn.AutoIncrement"/> = true will not be included
        /// in the returned Insert Statement.</param>
        /// <param name="otherFieldValues">The other field values.</param>
        /// <returns></returns>
        public static string CreateInsertStatement(DataRow sourceDataRow, string tableName, WritableTuplet<string, object>[] columnNames, bool ignoreCounters, params WritableTuplet<string, object>[] otherFieldValues)
        {
            WritableTuplet<string, object>[] sourceDataRowColumnNames = new WritableTuplet<string, object>[sourceDataRow.Table.Columns.Count];
            for (int i = 0; i < sourceDataRow.Table.Columns.Count; i++)
            {
                sourceDataRowColumnNames[i] = WritableTuplet<string, object>.Create(sourceDataRow.Table.Columns[i].ColumnName, sourceDataRow[i]);
            }
            return CreateInsertStatement(tableName, ref columnNames, otherFieldValues, sourceDataRowColumnNames, ignoreCounters);
        }

        /// <summary>
        /// Makes an Update Statement.
        /// </summary>
        /// <param name="sourceDataRow">The source data row.</param>
        /// <param name="tableName">Name of the table.</param>
        /// <param name="primaryKeys">The primary keys. These Primary keys
        /// determine the field values to use in the Where part of the update statement.
        /// They are used to ensure concurrency checking.</param>
        /// <returns></returns>
        public static string CreateUpdateStatement(DataRow sourceDataRow, string tableName, string[] primaryKeys)
        {
            string[] sourceDataRowTableColumnNames = new string[sourceDataRow.Table.Columns.Count];
            for (int i = 0; i < sourceDataRow.Table.Columns.Count; i++)
            {
                sourceDataRowTableColumnNames[i] = sourceDataRow.Table.Columns[i].ColumnName;
            }
            return CreateUpdateStatement(tableName, primaryKeys, sourceDataRowTableColumnNames);
        }
    }
}
