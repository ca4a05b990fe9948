/*
 * Builds the DbParameter arrays for delete, update and insert statements from three kinds of row
 * source: name/value tuplet arrays, a positioned DbDataReader and a DataRow. The DataRow overloads
 * copy the row into tuplets or plain arrays and pass them to the tuplet or array overloads, which
 * do the matching and ordering. Update arrays put the new values first and the WHERE values after
 * them. Every parameter is created with DbType.AnsiString through ParameterUtility.GetParameter.
 * The insert builders replace any value of type SelectDefinition with the scalar its SqlSelect
 * returns before returning the array.
 */
namespace DataLibrary.StatementBuilder
{
    using System;
    using System.Collections.Generic;
    using System.Data;
    using System.Data.Common;
    using DataLibrary.DataAccess;
    using DataLibrary.DataAccess.SimpleDataAccess.Utility;
    using DataLibrary.DataAccess.Utility;

    internal class ParameterBuilderInternal
    {
        #region Methods

        /// <summary>
        /// Builds one parameter per WHERE column, in WHERE-column order, by finding the tuplet
        /// whose name matches it without regard to case; the parameter takes the tuplet's own
        /// spelling of the name. A WHERE column with no matching tuplet leaves a null slot.
        /// Example: tuplets (ID,7),(Name,"x") and WHERE column "id" give one parameter named ID
        /// with value 7.
        /// </summary>
        internal static DbParameter[] MakeDeleteParametersInternal(WritableTuplet<string, object>[] columnValues, string[] columnsUsedInWhere)
        {
            var delParams = new DbParameter[columnsUsedInWhere.Length];

            // Update Where clause for selecting original row
            for (int j = 0, loopTo = columnsUsedInWhere.Length - 1; j <= loopTo; j++)
            {
                int i = 0;
                int columnValuesLength = columnValues.Length;
                do
                {
                    // The first matching tuplet wins, and the break stops the search, so a later
                    // tuplet with the same name is never read.
                    if ((columnValues[i].Item1.ToLower() ?? "") == (columnsUsedInWhere[j].ToLower() ?? ""))
                    {
                        delParams[j] = ParameterUtility.GetParameter<DbParameter>(columnValues[i].Item1, DbType.AnsiString, columnValues[i].Item2);
                        break;
                    }

                    i += 1;
                }
                while (i < columnValuesLength);
            }

            return delParams;
        }

        /// <summary>
        /// Lays out the SET parameters first and the WHERE parameters after them. Example: 3 new
        /// values and 2 WHERE columns give 5 slots, with the WHERE values at indices 3 and 4.
        /// columnNames must be at least as long as newValues, and every WHERE column must be a key
        /// of originalValues, or the dictionary lookup throws KeyNotFoundException.
        /// </summary>
        internal static DbParameter[] MakeUpdateParametersInternal(string[] columnsUsedInWhere, object[] newValues, string[] columnNames, Dictionary<string, object> originalValues)
        {
            var updParams = new DbParameter[newValues.Length + columnsUsedInWhere.Length];
            int newValuesLength = newValues.Length;
            int columnsUsedInWhereLength = columnsUsedInWhere.Length;
            for (int j = 0, loopTo = newValuesLength - 1; j <= loopTo; j++)
                updParams[j] = ParameterUtility.GetParameter<DbParameter>("New", columnNames[j], DbType.AnsiString, newValues[j]);
            for (int i = 0, loopTo1 = columnsUsedInWhereLength - 1; i <= loopTo1; i++)
                updParams[i + newValuesLength] = ParameterUtility.GetParameter<DbParameter>(columnsUsedInWhere[i], DbType.AnsiString, originalValues[columnsUsedInWhere[i]]);
            return updParams;
        }

        /// <summary>
        /// Splits the new-value tuplets into parallel name and value arrays, gathers each WHERE
        /// column's original value into a dictionary, then lets the array overload do the layout.
        /// </summary>
        internal static DbParameter[] MakeUpdateParametersInternal(WritableTuplet<string, object>[] rowWithNewValues, WritableTuplet<string, object>[] rowWithOriginalValues, string[] columnsUsedInWhere)
        {
            // extract values to use in update
            int rowWithNewValuesLength = rowWithNewValues.Length;
            var values = new object[rowWithNewValuesLength];
            var columnNames = new string[rowWithNewValuesLength];
            int j;
            var loopTo = rowWithNewValuesLength - 1;
            for (j = 0; j <= loopTo; j++)
            {
                values[j] = rowWithNewValues[j].Item2;
                columnNames[j] = rowWithNewValues[j].Item1;
            }

            // extract values to use in Where clause
            var originalValues = new Dictionary<string, object>();
            foreach (string s in columnsUsedInWhere)
            {
                int j1;
                var loopTo1 = rowWithOriginalValues.Length - 1;
                // Linear search; if no tuplet matches, j1 ends equal to the array length and the
                // read on the Add line throws IndexOutOfRangeException.
                for (j1 = 0; j1 <= loopTo1; j1++)
                {
                    // The row's column name and the WHERE column name are compared without regard to case.
                    if ((rowWithOriginalValues[j1].Item1.ToLower() ?? "") == (s.ToLower() ?? ""))
                        break;
                }

                // Keys keep the WHERE list's spelling, which the array overload looks up again; a
                // WHERE column listed twice makes Add throw ArgumentException.
                originalValues.Add(s, rowWithOriginalValues[j1].Item2);
            }

            return MakeUpdateParametersInternal(columnsUsedInWhere, values, columnNames, originalValues);
        }

        /// <summary>
        /// If all parameters are needed, ignore counters must be set to true
        /// </summary>
        internal static DbParameter[] MakeInsertParametersInternal(bool ignoreCounters, WritableTuplet<string, object>[] columnValues, WritableTuplet<string, object>[] otherFieldValues)
        {
            int columnValuesLength = columnValues.Length;
            if (otherFieldValues is null)
                otherFieldValues = new WritableTuplet<string, object>[0];
            int otherFieldValuesLength = otherFieldValues.Length;
            // Counts the entries that will be skipped so the result can be sized exactly; it stays
            // 0 when ignoreCounters is true.
            int nullValueCount = 0;

            // count null values to skip
            if (!ignoreCounters)
            {
                for (int i = 0; i < columnValues.Length; i++)
                {
                    // Only a C# null counts here; DBNull.Value is a real value and is kept.
                    if (columnValues[i].Item2 is null)
                        nullValueCount += 1;
                }

                for (int i = 0; i < otherFieldValuesLength; i++)
                {
                    if (otherFieldValues[i].Item2 is null)
                        nullValueCount += 1;
                }
            }

            var insertParameters = new DbParameter[columnValuesLength + otherFieldValuesLength - nullValueCount];
            // Number of entries skipped so far; subtracting it from the source index packs the
            // kept parameters with no gaps. Example: columns (A,1),(B,null),(C,3) and other fields
            // (D,null),(E,5) give a 3-slot array: A goes to 0, C to 2-1=1, and E to 3+1-2=2.
            int insertPArameterCounter = 0;
            for (int i = 0, loopTo = columnValuesLength - 1; i <= loopTo; i++)
            {
                if (!ignoreCounters && columnValues[i].Item2 is null)
                    insertPArameterCounter += 1;
                else
                    insertParameters[i - insertPArameterCounter] = ParameterUtility.GetParameter<DbParameter>(columnValues[i].Item1, DbType.AnsiString, columnValues[i].Item2);
            }

            for (int i = 0, loopTo1 = otherFieldValuesLength - 1; i <= loopTo1; i++)
            {
                if (!ignoreCounters && otherFieldValues[i].Item2 is null)
                    insertPArameterCounter += 1;
                else
                    insertParameters[columnValuesLength + i - insertPArameterCounter] = ParameterUtility.GetParameter<DbParameter>(otherFieldValues[i].Item1, DbType.AnsiString, otherFieldValues[i].Item2);
            }

            foreach (var p in insertParameters)
            {
                // Only the exact SelectDefinition type matches, not a subclass; its query runs
                // while the parameters are built, and the parameter keeps the single scalar
                // returned.
                if (p.Value is not null && p.Value.GetType() == typeof(SelectDefinition))
                    p.Value = ScalarUtility.GetScalar<object>(((SelectDefinition)p.Value).SqlSelect);
            }

            return insertParameters;
        }

        /// <summary>
        /// Reads the reader's current row, so the reader must already be positioned on a row; each
        /// WHERE value is looked up by column name.
        /// </summary>
        internal static DbParameter[] MakeDeleteParametersInternal(DbDataReader sourceDataReader, string[] columnsUsedInWhere)
        {
            var values = new object[sourceDataReader.FieldCount];
            var whereParamer = new DbParameter[columnsUsedInWhere.Length];
            int i;

            // extract row values
            var loopTo = sourceDataReader.FieldCount - 1;
            for (i = 0; i <= loopTo; i++)
                values[i] = sourceDataReader[i];

            // Update Where clause for selecting original row
            var loopTo1 = whereParamer.Length - 1;
            for (i = 0; i <= loopTo1; i++)
            {
                whereParamer[i] = ParameterUtility.GetParameter<DbParameter>(columnsUsedInWhere[i], DbType.AnsiString, sourceDataReader[columnsUsedInWhere[i]]);
            }

            return whereParamer;
        }

        /// <summary>
        /// Turns every reader field into a "New" SET parameter and then appends the WHERE
        /// parameters, all read from the same current row, so each WHERE value equals that column's
        /// SET value. Example: 4 fields and 1 WHERE column give 5 parameters, the WHERE one at
        /// index 4.
        /// </summary>
        internal static DbParameter[] MakeUpdateParametersInternal(DbDataReader sourceDataReader, string[] columnsUsedInWhere)
        {
            var values = new object[sourceDataReader.FieldCount];
            var updParams = new DbParameter[sourceDataReader.FieldCount + columnsUsedInWhere.Length];
            int i;

            // extract values to use in update
            var loopTo = sourceDataReader.FieldCount - 1;
            for (i = 0; i <= loopTo; i++)
            {
                values[i] = sourceDataReader[i];
                updParams[i] = ParameterUtility.GetParameter<DbParameter>("New", sourceDataReader.GetName(i), DbType.AnsiString, values[i]);
            }

            // Update Where clause for selecting original row
            var loopTo1 = columnsUsedInWhere.Length - 1;
            for (i = 0; i <= loopTo1; i++)
            {
                updParams[i + sourceDataReader.FieldCount] = ParameterUtility.GetParameter<DbParameter>(columnsUsedInWhere[i], DbType.AnsiString, sourceDataReader[columnsUsedInWhere[i]]);
            }

            return updParams;
        }

        /// <summary>
        /// Unlike the tuplet overload, every reader field and every extra field is kept whether or
        /// not its value is null; SelectDefinition values are then resolved the same way.
        /// </summary>
        internal static DbParameter[] MakeInsertParametersInternal(DbDataReader sourceDataReader, WritableTuplet<string, object>[] otherFieldValues)
        {
            var insertParameters = new DbParameter[sourceDataReader.FieldCount + otherFieldValues.Length];
            int i;
            var loopTo = sourceDataReader.FieldCount - 1;
            for (i = 0; i <= loopTo; i++)
                insertParameters[i] = ParameterUtility.GetParameter<DbParameter>(sourceDataReader.GetName(i), DbType.AnsiString, sourceDataReader[i]);
            var loopTo1 = otherFieldValues.Length - 1;
            for (i = 0; i <= loopTo1; i++)
                insertParameters[sourceDataReader.FieldCount + i] = ParameterUtility.GetParameter<DbParameter>(otherFieldValues[i].Item1, DbType.AnsiString, otherFieldValues[i].Item2);
            foreach (var p in insertParameters)
            {
                if (p.Value is not null && p.Value.GetType() == typeof(SelectDefinition))
                    p.Value = ScalarUtility.GetScalar<object>(((SelectDefinition)p.Value).SqlSelect);
            }

            return insertParameters;
        }

        /// <summary>
        /// A DataRow reports missing values as DBNull.Value rather than null, so with
        /// ignoreCounters false only null extra-field values are dropped and every row column is
        /// kept.
        /// </summary>
        internal static DbParameter[] MakeInsertParametersInternal(bool ignoreCounters, DataRow sourceDataRow, WritableTuplet<string, object>[] otherFieldValues)
        {
            // Filled by index, so every column of the row becomes a pair.
            var columnValues = new WritableTuplet<string, object>[sourceDataRow.Table.Columns.Count];
            for (int i = 0, loopTo = sourceDataRow.Table.Columns.Count - 1; i <= loopTo; i++)
            {
                columnValues[i] = WritableTuplet<string, object>.Create(sourceDataRow.Table.Columns[i].ColumnName, sourceDataRow[i]);
            }

            return MakeInsertParametersInternal(ignoreCounters, columnValues, otherFieldValues);
        }

        /// <summary>
        /// Only the first columnsUsedInWhere.Length slots are filled, each holding the WHERE column
        /// at the same index, so the tuplet overload's search for WHERE column j ends by slot j and
        /// never reads the empty slots after it.
        /// </summary>
        internal static DbParameter[] MakeDeleteParametersInternal(DataRow sourceDataRow, string[] columnsUsedInWhere)
        {
            int dataRowColumnCount = sourceDataRow.Table.Columns.Count;
            string[] whereColumns = columnsUsedInWhere;
            var columnValues = new WritableTuplet<string, object>[dataRowColumnCount];
            for (int i = 0, loopTo = whereColumns.Length - 1; i <= loopTo; i++)
                // A row marked Deleted keeps its values only in the Original version.
                columnValues[i] = WritableTuplet<string, object>.Create(whereColumns[i], sourceDataRow[whereColumns[i], sourceDataRow.RowState == DataRowState.Deleted ? DataRowVersion.Original : DataRowVersion.Default]);
            return MakeDeleteParametersInternal(columnValues, columnsUsedInWhere);
        }

        /// <summary>
        /// New values come from every column of rowWithNewValues in table order; WHERE values come
        /// from rowWithOriginalValues by name, using the row's default version. A WHERE column
        /// listed twice makes Dictionary.Add throw.
        /// </summary>
        internal static DbParameter[] MakeUpdateParametersInternal(DataRow rowWithNewValues, DataRow rowWithOriginalValues, string[] columnsUsedInWhere)
        {
            // extract values to use in update
            int dataRowColumnCount = rowWithNewValues.Table.Columns.Count;
            var values = new object[dataRowColumnCount];
            var columnNames = new string[dataRowColumnCount];
            int j;
            var loopTo = dataRowColumnCount - 1;
            for (j = 0; j <= loopTo; j++)
            {
                values[j] = rowWithNewValues[j];
                columnNames[j] = rowWithNewValues.Table.Columns[j].ColumnName;
            }

            // extract values to use in Where clause
            var originalValues = new Dictionary<string, object>();
            var loopTo1 = columnsUsedInWhere.Length - 1;
            for (j = 0; j <= loopTo1; j++)
            {
                string columnName = columnsUsedInWhere[j];
                originalValues.Add(columnName, rowWithOriginalValues[columnName]);
            }

            return MakeUpdateParametersInternal(columnsUsedInWhere, values, columnNames, originalValues);
        }
        #endregion
    }
}
