using System;
using System.Collections.Generic;
using System.Linq;
using DataLibrary.DataAccess.SimpleDataAccess.Utility;
using System.Data.Common;
using System.Data;
using System.Data.OleDb;
using DataLibrary.DataAccess.Utility;
using DataLibrary.DataAccess.SimpleDataAccess;
using DataLibrary.DataAccess;

namespace DataLibrary.StatementBuilder
{
    /// <summary>
    /// This ParameterBuilder makes SQLParameter[] or OleDbParameter[] from various forms.And
    /// should be the only non-security function inwhich you use to make these arrays.
    /// This class is responsible for facilitation other SimpleDataAccess and Merge Classes.
    /// </summary>
    /// <remarks>
    /// <para>
    /// Operators who what a Parameter to build SQL Statements  Are encouraged to use the functions provided by this
    /// class to build their parameters. The functions in this class and the functions specifiying
    /// where o find things should be used When building parameters. This allows for less
    /// code changes when dealing with emergency situations.
    /// </para>
    /// </remarks>
    public class ParameterBuilder
    {
        /// <summary>
        /// Makes the insert parameters. This makes an insert statement from a general set of Value Pairs.
        /// </summary>
        /// <param name="ignoreCounters">If true and the database provider is <b>SqlServer</b> , the the
        /// resulting statement will be enclosed by a conditional which does not allow insert statements
        /// into a table which has an <see cref="DataColumn.AutoIncrement"/> column to be inside the statement.
        /// If false then the statement will allow inserts into counter columns, however if the column contains
        /// Identity specification constaints these columns will get <b>NULL</b> values collected from the database.</param>
        /// <param name="columnValues">The WritableTuplets which containes the column names and values of the columns to insert. These columns and values will be inserted into tableName. <b>MUST</b> not contain <b>null</b>s</param>
        /// <param name="otherFieldValues">The Value Pair which contains an Array of Fields name and values to attach to the inserted row in addition
        /// to the attached data row field values. When passing a value pair the tuplet1 would be the column name, and tuplet2 would be the
        /// value of the column name.</param>
        /// <returns>
        /// An array of type DbParameter which is used to insert data into this ColumnValues CopyFrom the source table.
        /// </returns>
        public static DbParameter[] MakeInsertParameters(bool ignoreCounters, WritableTuplet<string,object>[] columnValues, WritableTuplet<string, object>[] otherFieldValues)
        {
            return ParameterBuilderInternal.MakeInsertParametersInternal(ignoreCounters,columnValues,otherFieldValues);
        }

        /// <summary>
        /// Makes the update parameters.
        /// </summary>
        /// <param name="rowWithNewValues">The row with new values.</param>
        /// <param name="rowWithOriginalValues">The row with original values.</param>
        /// <param name="columnsUsedInWhere">The where statement parameters.</param>
        /// <returns>
        /// An array UpdateParameters which constitues the parameters used to update row1 with values in row2 which are identify by using whereStatementParameters.
        /// Each row is respectively parameterized. With the prefix <b>@p1Row{colum-count}</b> for <b>rowWithNewValues,</b> and 
        /// <b>@p2Row{1}column-count}</b> for columnsUsedInWhere . Values from table1 Row1 are added
        /// to table2 row1 cells only when the table2ColumnNames spelling is the same as the table1Column names. Cells which are not selected are
        /// ignored, and checked with table1 Row1 fields selected (by using table2columnsnames)  are checked, and compared with
        /// values supplied in row2. This parameter is used to ensure concurrency checking.
        /// </returns>
        public static DbParameter[] MakeUpdateParameters(WritableTuplet<string, object>[] rowWithNewValues, WritableTuplet<string, object>[] rowWithOriginalValues, string[] columnsUsedInWhere)
        {
            return ParameterBuilderInternal.MakeUpdateParametersInternal(rowWithNewValues, rowWithOriginalValues, columnsUsedInWhere);
        }

        /// <summary>
        /// Makes the update parameters.
        /// </summary>
        /// <param name="columnsUsedInWhere">The columns used in where. These Columns must exist in the table to update, and the spelling must match columnNames spelling</param>
        /// <param name="newValues">The new values. This is the values which are used to SET the tableToUpdate that are identified by using the columnNames </param>
        /// <param name="columnNames">The column names. These are the columns which are used to build the Set Portion of the update statment. The column values must be in the same order
        /// that values is in, otherwise you will get unexpected results.</param>
        /// <param name="originalValues">The original values. This is the values oftableToUpdate which we expect to exist before update. This is used to ensure concurrency.
        /// No values must be null, all the columns in columnsUsedInWhere must be in this dictionary or this function will throw an exception.</param>
        /// <returns></returns>
        public static DbParameter[] MakeUpdateParameters(string[] columnsUsedInWhere, object[] newValues, string[] columnNames, Dictionary<string, object> originalValues)
        {
            return ParameterBuilderInternal.MakeUpdateParametersInternal(columnsUsedInWhere, newValues, columnNames, originalValues);
        }

        /// <summary>
        /// Makes the delete parameters.
        /// </summary>
        /// <param name="columnValues">The columnValues CopyFrom the source table.</param>
        /// <param name="columnsUsedInWhere">The where statement parameters.</param>
        /// <returns>
        /// An array of parameters containing the column values FROM the Column values passed in with the parameter names equal to the columns.
        /// </returns>
        public static DbParameter[] MakeDeleteParameters(WritableTuplet<string, object>[] columnValues, string[] columnsUsedInWhere)
        {
            return ParameterBuilderInternal.MakeDeleteParametersInternal(columnValues, columnsUsedInWhere); 
        }

        /// <summary>
        /// Makes the delete parameters.
        /// </summary>
        /// <param name="sourceDataReader">The source data reader supplying the DataRow.</param>
        /// <param name="columnsUsedInWhere">The columns used in the 'Where' portion of the resulting statement built from
        /// these parameters.</param>
        /// <returns>
        /// An array of parameters containing the column values CopyFrom the FIRST row of source reader which is
        /// specifed in the whereStatementparameters. The names returned
        /// are the same as the column names with the prefix "@p"
        /// </returns>
        public static DbParameter[] MakeDeleteParameters(DbDataReader sourceDataReader, string[] columnsUsedInWhere)
        {
            return ParameterBuilderInternal.MakeDeleteParametersInternal(sourceDataReader, columnsUsedInWhere);
        }

        /// <summary>
        /// Makes the update parameters.
        /// </summary>
        /// <param name="sourceDataReader">The source DataReader.</param>
        /// <param name="columnsUsedInWhere">The columns used in where.</param>
        /// <returns>
        /// An array UpdateParameters which makes up the parameters used to update row1 with values in row2 which are identify
        /// by using whereStatementParameters. Each row is respectively parameterized. With the prefix @p1Row1 for table1, and 
        /// @p2Row1 for table2. Values from table1 row1 are added to table2 row1 cells only when the table2ColumnNames spelling
        /// is the same as the table1Column names. Cells which are not selected are ignored, and checked with table1 row1 fields selected (by using table2columnsnames) 
        /// are checked, and compared with values supplied in row2
        /// </returns>
        public static DbParameter[] MakeUpdateParameters(DbDataReader sourceDataReader, string[] columnsUsedInWhere)
        {
            return ParameterBuilderInternal.MakeUpdateParametersInternal(sourceDataReader, columnsUsedInWhere);
        }

        /// <summary>
        /// Makes the insert parameters.
        /// </summary>
        /// <param name="sourceDataReader">The source DataReader.</param>
        /// <param name="otherFieldValues">The other field values.</param>
        /// <returns>
        /// An array of paramerters which specify the parameters that should be used to insert the row specified in sourceDataRow
        /// and the values in otherFieldValues into a table that has matching column names as those in the sourceDataTable.
        /// </returns>
        /// <remarks>
        /// Note: the names of the parameters which are returned are the same as those which are returned in the statements
        /// built from the Create Statement Helper. They are all of type Insert.
        /// </remarks>
        public static DbParameter[] MakeInsertParameters(DbDataReader sourceDataReader, params WritableTuplet<string, object>[] otherFieldValues)
        {
            return ParameterBuilderInternal.MakeInsertParametersInternal(sourceDataReader,otherFieldValues);
        }

        /// <summary>
        /// Makes the insert parameters.
        /// </summary>
        /// <param name="ignoreCounters">If true and the database provider is <b>SqlServer</b> , the the
        /// resulting statement will be enclosed by a conditional which does not allow insert statements
        /// into a table which has an <see cref="DataColumn.AutoIncrement"/> column to be inside the statement.
        /// If false then the statement will allow inserts into counter columns, however if the column contains
        /// Identity specification constaints these columns will get <b>NULL</b> values collected from the database.</param>
        /// <param name="sourceDataRow">The source data row.</param>
        /// <param name="otherFieldValues">The other field values.</param>
        /// <returns>
        /// An array of paramerters which specify the parameters that should be used to insert the row specified in sourceDataRow
        /// and the values of the columns specified in otherFieldValues into a table that has matching column names as those in the sourceDataTable.
        /// </returns>
        /// <remarks>
        /// Note: the names of the parameters are given the same name created by <see cref="DataLibrary.DataAccess.SimpleDataAccess.Merge"/>. They are all of <b>Insert</b> Operation Types.
        /// </remarks>
        public static DbParameter[] MakeInsertParameters(bool ignoreCounters, DataRow sourceDataRow, params WritableTuplet<string,object>[] otherFieldValues)
        {
            return ParameterBuilderInternal.MakeInsertParametersInternal(ignoreCounters, sourceDataRow, otherFieldValues); 
        }
        /// <summary>
        /// Makes the delete parameters.
        /// </summary>
        /// <param name="sourceDataRow">The source data row.</param>
        /// <param name="columnsUsedInWhere">The where statement parameters.</param>
        /// <returns>
        /// An array of parameters containing the column values LINKTO CopyFrom the FIRST row of source of the Column values passed in with the parameter names equal to the columns.
        /// </returns>
        public static DbParameter[] MakeDeleteParameters(DataRow sourceDataRow, string[] columnsUsedInWhere)
        {
            return ParameterBuilderInternal.MakeDeleteParametersInternal(sourceDataRow, columnsUsedInWhere);
        }
        /// <summary>
        /// Makes the update parameters.
        /// </summary>
        /// <param name="rowWithNewValues">The row with new values.</param>
        /// <param name="rowWithOriginalValues">The row with original values.</param>
        /// <param name="columnsUsedInWhere">The where statement parameters.</param>
        /// <returns>
        /// An array UpdateParameters which constitues the parameters used to update row1 with values in row2 which are identify by using whereStatementParameters.
        /// Each row is respectively parameterized. With the prefix <b>@p1Row{colum-count}</b> for <b>rowWithNewValues,</b> and 
        /// <b>@p2Row{1}column-count}</b> for columnsUsedInWhere . Values from table1 Row1 are added
        /// to table2 row1 cells only when the table2ColumnNames spelling is the same as the table1Column names. Cells which are not selected are
        /// ignored, and checked with table1 Row1 fields selected (by using table2columnsnames)  are checked, and compared with
        /// values supplied in row2. This parameter is used to ensure concurrency checking.
        /// </returns>
        public static DbParameter[] MakeUpdateParameters(DataRow rowWithNewValues, DataRow rowWithOriginalValues, string[] columnsUsedInWhere)
        {
            return ParameterBuilderInternal.MakeUpdateParametersInternal(rowWithNewValues, rowWithOriginalValues, columnsUsedInWhere); 
        }

        
    }
}
