/*
 * Applies the rows of an open DbDataReader to a database table as deletes, inserts, updates or
 * merges, with one parameterized statement per row. Each batch method reads the reader to its end,
 * passes each row to a per-row method, and then closes the reader. The SQL text is built from the
 * first row and handed back through a ref string, so later rows only build new parameters. Each
 * per-row method validates its parameters against the table, runs the statement and raises the
 * matching DataReaderMergeHelper event in a finally block. Rows that affect nothing are logged
 * through Dumper, while a failed validation throws and ends the batch.
 */
using System;
using System.Data.Common;
using System.Data;
using DataLibrary.DataAccess.DataBaseSchema;
using DataLibrary.DataAccess.SimpleDataAccess.Utility;
using DataLibrary.Delegates;
using DataLibrary.Logger;
using DataLibrary.StatementBuilder;
using DataLibrary.DataAccess.Utility;

namespace DataLibrary.DataAccess.MergeUtility
{
    /// <summary>
    /// Holds only static methods, so state between rows lives in the batch methods' locals and in
    /// the ref SQL strings they pass down.
    /// </summary>
    internal class DataReaderMergeHelperInternal
    {
        #region Internal Static Methods

        #region DeleteFromDataReaderInternal Methods

        /// <summary>
        /// Deletes the target row for each source row, using the resolved keys as WHERE columns,
        /// and returns how many deletes affected at least one row. The ref lets the caller see the
        /// key list actually used.
        /// </summary>
        internal static int DeleteFromDataReaderInternal(DbDataReader sourceDataReader, string tableName, string sourceTableName, ProcessRowBeforeSaveHandler processRowBeforeSave, ref string[] primaryKeys)
        {
            int rowsDeleted = 0;

            string[] columnNames;
            Type[] columnTypes;
            int[] columnSizes;
            string[] columnNamesInPKOrder;
            bool[] isPrimaryKeyColumn;
            bool[] columnIsNotNullable;

            // Only schemaKeys is read afterwards; the other outputs are required by the GetSchema
            // signature.
            SchemaUtility.GetSchema(tableName, out columnNames, out columnTypes, out string[] schemaKeys, out columnSizes, out columnNamesInPKOrder,
                out isPrimaryKeyColumn, out columnIsNotNullable);

            // The caller's keys are used; an empty list is replaced with the table's schema keys,
            // as in MergeFromDataReaderInternal.
            if (primaryKeys.Length == 0) primaryKeys = schemaKeys;

            // With no caller keys and no schema keys, null is what the per-row method receives as
            // its WHERE columns.
            if (primaryKeys.Length == 0)
            {
                primaryKeys = null;
            }

            // Starts null so the first row builds the DELETE text; the per-row call stores it back
            // through ref and later rows reuse it.
            string deleteSql = null;

            while (sourceDataReader.Read())
            {
                if (DeleteFromDataReaderInternal(sourceDataReader, tableName, sourceTableName, primaryKeys, ref deleteSql, processRowBeforeSave))
                {
                    rowsDeleted++;
                }
                else
                {
                    // A delete that affects zero rows does not stop the loop. The row is logged
                    // with its values, Dumper is asked to write to the process's current working
                    // directory, and reading goes on.
                    Dumper.LogDataReaderCurrentRow(sourceDataReader, tableName, "Unable to delete the Row: ");
                    Dumper.WriteToDisk(Environment.CurrentDirectory);
                }
            }

            // Reached only after a full read; an exception from a row leaves the reader open here.
            sourceDataReader.Close();

            return rowsDeleted;
        }

        /// <summary>
        /// Deletes the target row matching the current reader row on columnsUsedInWhere and returns
        /// true when the statement affected at least one row.
        /// </summary>
        internal static bool DeleteFromDataReaderInternal(DbDataReader sourceDataReader, string tableName, string sourceTableName, string[] columnsUsedInWhere, ref string deleteSql, ProcessRowBeforeSaveHandler processRowBeforeSave, params string[] primaryKeys)
        {
            DbParameter[] parameters;

            bool rowDeleted;

            string dataValidationFieldName;

            string[] columnNames;
            Type[] columnTypes;
            int[] columnSizes;
            string[] keyColumnNames;

            bool[] isPrimaryKeyColumn;
            bool[] columnIsNotNullable;

            if (deleteSql == null)
            {
                // On the first row the builder returns SQL with format placeholders plus matching
                // parameters. string.Format then writes the parameter names into the placeholders,
                // so the cached text already holds final names.
                deleteSql = MergeCommandBuilder.MakeDeleteStatementFromDataReader(sourceDataReader, tableName, sourceTableName, columnsUsedInWhere, out parameters);

                deleteSql = string.Format(deleteSql, ParameterNamesUtility.GetParameterNamesFromParameters(parameters));
            }
            else
            {
                // Later rows reuse the cached text and only build parameters from the current row,
                // so every call sharing one deleteSql must pass the same WHERE columns.
                parameters = ParameterBuilder.MakeDeleteParameters(sourceDataReader, columnsUsedInWhere);
            }

            // A non-null result names a field that failed validation. The exception is stored in
            // DataBase.DbError and thrown, so nothing is sent for this row.
            dataValidationFieldName = SetDataValidator.ValidateSetDataFromTableName(parameters, tableName);
            if (dataValidationFieldName != null)
            {
                DataBase.DbError = new System.Exception("L'aggiornamento è fallito a causa del campo: " + dataValidationFieldName);
                throw DataBase.DbError;
            }

            // This call overwrites the local columnsUsedInWhere with schema keys. It runs after
            // the statement and parameters are built; moving it earlier would change the columns
            // the WHERE uses.
            SchemaUtility.GetSchema(tableName, out columnNames, out columnTypes, out columnsUsedInWhere, out columnSizes, out keyColumnNames, out isPrimaryKeyColumn,
                out columnIsNotNullable);
            // The schema's column names and types are passed to ArrangeParameters just before
            // execution.
            ParameterUtility.ArrangeParameters<DbParameter>(parameters, columnNames, columnTypes);

            try
            {
                // Any positive affected-row count means deleted, and 0 returns false.
                rowDeleted = SetUtility.SetData(deleteSql, CommandType.Text, parameters) > 0;
            }
            finally
            {
                // Runs in finally, so the handler gets a null sender and the current row even when
                // SetData throws or deletes nothing.
                if (DataReaderMergeHelper.RowDeleted != null)
                {
                    DataReaderMergeHelper.RowDeleted(null, DataReaderRowEventArgs.Create(sourceDataReader));
                }
            }

            return rowDeleted;
        }

        #endregion

        #region InsertFromDataReaderInternal Methods

        /// <summary>
        /// Inserts one target row per source row and counts the inserts that affected rows.
        /// primaryKeys is not resolved here; each row call falls back to schema order when it is
        /// null.
        /// </summary>
        internal static int InsertFromDataReaderInternal(DbDataReader sourceDataReader, string tableName, string sourceTableName, ProcessRowBeforeSaveHandler processRowBeforeSave, string[] primaryKeys, WritableTuplet<string, object>[] otherFieldValues)
        {
            int rowsInserted = 0;
            // Shared across rows through ref, so only the first row builds the INSERT text.
            string insertSql = null;

            while (sourceDataReader.Read())
            {
                if (InsertFromDataReader(sourceDataReader, tableName, sourceTableName, ref insertSql, processRowBeforeSave, primaryKeys, otherFieldValues))
                {
                    rowsInserted++;
                }
                else
                {
                    Dumper.LogDataReaderCurrentRow(sourceDataReader, tableName, "Unable to insert the Row: ");
                    Dumper.WriteToDisk(Environment.CurrentDirectory);
                }
            }

            sourceDataReader.Close();

            return rowsInserted;
        }

        /// <summary>
        /// Inserts the current reader row plus otherFieldValues and returns true when the INSERT
        /// affected a row.
        /// </summary>
        internal static bool InsertFromDataReader(DbDataReader sourceDataReader, string tableName, string sourceTableName, ref string insertSql, ProcessRowBeforeSaveHandler processRowBeforeSave, string[] primaryKeys, params WritableTuplet<string, object>[] otherFieldValues)
        {
            DbParameter[] parameters;

            if (insertSql == null)
            {
                // insertSql goes in by ref and also receives the return value. Unlike update and
                // delete, no string.Format step follows.
                insertSql = MergeCommandBuilder.MakeInsertStatementFromDataReader(sourceDataReader, tableName, sourceTableName, ref insertSql, out parameters, otherFieldValues);
            }
            else
            {
                // Later rows rebuild only the parameters, from the reader and otherFieldValues.
                parameters = ParameterBuilder.MakeInsertParameters(sourceDataReader, otherFieldValues);
            }

            string[] columnNames;
            Type[] columnTypes;
            string[] columnNamesInPKOrder;
            int[] columnSizes;
            string[] keyColumnNames;

            bool[] isPrimaryKeyColumn;
            bool[] columnIsNotNullable;

            SchemaUtility.GetSchema(tableName, out columnNames, out columnTypes, out columnNamesInPKOrder, out columnSizes, out keyColumnNames, out isPrimaryKeyColumn, out columnIsNotNullable);

            // Only null is replaced; an empty array reaches processRowBeforeSave as it is.
            if (primaryKeys == null)
            {
                primaryKeys = columnNamesInPKOrder;
            }

            if (processRowBeforeSave != null)
            {
                // Runs before validation on the same parameter array, so values the callback sets
                // are the ones validated and inserted.
                processRowBeforeSave(sourceDataReader, parameters, sourceTableName, primaryKeys);
            }

            string dataValidationFieldName;

            dataValidationFieldName = SetDataValidator.ValidateSetDataFromTableName(parameters, tableName);
            if (dataValidationFieldName != null)
            {
                DataBase.DbError = new System.Exception("L'inserimento è fallito a causa del campo: " + dataValidationFieldName);
                throw DataBase.DbError;
            }

            ParameterUtility.ArrangeParameters<DbParameter>(parameters, columnNames, columnTypes);

            bool rowInserted;

            try
            {
                rowInserted = SetUtility.SetData(insertSql, CommandType.Text, parameters) > 0;
            }
            finally
            {
                // Aggiungo un evento generale: magari devi scrivere un log...
                if (DataReaderMergeHelper.RowInserted != null)
                {
                    DataReaderMergeHelper.RowInserted(null, DataReaderRowEventArgs.Create(sourceDataReader));
                }
            }

            return rowInserted;
        }

        #endregion

        #region MergeFromDataReaderInternal Methods

        /// <summary>
        /// Upserts each source row: it counts target rows with the same key values, then updates
        /// when any exist and inserts otherwise. The return value counts successful updates and
        /// inserts together.
        /// </summary>
        internal static int MergeFromDataReaderInternal(DbDataReader sourceDataReader, string tableName, string sourceTableName, ProcessRowBeforeSaveHandler processRowBeforeSave, ref string[] primaryKeys, WritableTuplet<string, object>[] otherFieldValues)
        {
            int rowsInserted = 0;

            string[] columnNames;
            Type[] columnTypes;
            string[] columnNamesInPKOrder;
            int[] columnSizes;
            string[] keyColumnNames;

            bool[] isPrimaryKeyColumn;
            bool[] columnIsNotNullable;

            SchemaUtility.GetSchema(tableName, out columnNames, out columnTypes, out columnNamesInPKOrder, out columnSizes, out keyColumnNames, out isPrimaryKeyColumn, out columnIsNotNullable);

            // Null or empty keys fall back to the schema's key order, and the ref hands this
            // choice back to the caller.
            if (primaryKeys == null || primaryKeys.Length == 0)
            {
                primaryKeys = columnNamesInPKOrder;
            }

            // Allocated once and refilled for every row, with one parameter per key column.
            DbParameter[] primaryKeysAsParameters = new DbParameter[primaryKeys.Length];

            // Each text is built by the first row that takes its path and reused after, so a batch
            // may build one or both.
            string updateSql = null;
            string insertSql = null;

            int counter = 0;

            string[] fieldNames = new string[sourceDataReader.FieldCount];

            for (int i = 0; i < fieldNames.Length; i++)
            {
                fieldNames[i] = sourceDataReader.GetName(i);
            }

            while (sourceDataReader.Read())
            {
                int i = 0;
                for (int j = 0; j < primaryKeys.Length; j++)
                {
                    // i and j advance together and index the same key. Each key becomes an
                    // AnsiString parameter named after the column, holding the current row's value
                    // looked up by name.
                    primaryKeysAsParameters[j] = ParameterUtility.GetParameter<DbParameter>(primaryKeys[i], DbType.AnsiString, sourceDataReader[primaryKeys[i]]);
                    i++;
                }

                // The WHERE clause comes from WhereBuilder over the key names and this row's key
                // parameters, so the count is per row.
                string countString = "SELECT COUNT(*) FROM " + tableName + " WHERE " + WhereBuilder.MakePrimaryKeysWhere(primaryKeys, primaryKeysAsParameters, 0);
                ParameterUtility.ArrangeParameters<DbParameter>(primaryKeysAsParameters, columnNames, columnTypes);
                // Converted, not unboxed: providers return COUNT(*) as int or long.
                if (DbConvert.ToInt32(ScalarUtility.GetScalar<object>(countString, CommandType.Text, primaryKeysAsParameters)) > 0)
                {
                    // A count of 1 or more takes this path, with the key list as the update's
                    // WHERE columns.
                    if (UpdateFromDataReaderInternal(sourceDataReader, tableName, sourceTableName, primaryKeys, ref updateSql, processRowBeforeSave))
                    {
                        // UpdateFromDataReaderInternal already raises RowUpdated in its finally;
                        // InsertFromDataReader does the same with RowInserted.
                        rowsInserted++;
                    }
                    else
                    {
                        Dumper.LogDataReaderCurrentRow(sourceDataReader, tableName, "Unable to update the Row: ");
                        Dumper.WriteToDisk(Environment.CurrentDirectory);
                    }
                }
                else if (InsertFromDataReader(sourceDataReader, tableName, sourceTableName, ref insertSql, processRowBeforeSave, primaryKeys, otherFieldValues))
                {
                    rowsInserted++;
                }
                else
                {
                    Dumper.LogDataReaderCurrentRow(sourceDataReader, tableName, "Unable to insert the Row: ");
                    Dumper.WriteToDisk(Environment.CurrentDirectory);
                }

                counter++;
            }

            // counter counts rows read. For example, 10 rows read with 8 saved stores an exception
            // reading "Salvate 8 di 10 righe." in DataBase.DbError without throwing, and 8 is
            // returned.
            if (counter != rowsInserted)
            {
                DataBase.DbError = new Exception("Salvate " + rowsInserted + " di " + counter + " righe.");
            }

            sourceDataReader.Close();
            return rowsInserted;
        }

        #endregion

        #region UpdateFromDataReaderInternal Methods

        /// <summary>
        /// Updates the target row for each source row, using the resolved keys as WHERE columns,
        /// and returns how many updates affected a row.
        /// </summary>
        internal static int UpdateFromDataReaderInternal(DbDataReader sourceDataReader, string tableName, string sourceTableName, ProcessRowBeforeSaveHandler processRowBeforeSave, ref string[] primaryKeys)
        {
            int rowsUpdated = 0;

            string[] columnNames;
            Type[] columnTypes;
            string[] columnNamesInPKOrder;
            int[] columnSizes;
            string[] keyColumnNames;

            bool[] isPrimaryKeyColumn;
            bool[] columnIsNotNullable;

            SchemaUtility.GetSchema(tableName, out columnNames, out columnTypes, out columnNamesInPKOrder, out columnSizes, out keyColumnNames, out isPrimaryKeyColumn, out columnIsNotNullable);

            // Null or empty keys fall back to schema key order; the ref passes the result back.
            if (primaryKeys == null || primaryKeys.Length == 0)
            {
                primaryKeys = columnNamesInPKOrder;
            }

            string updateSql = null;

            while (sourceDataReader.Read())
            {
                if (UpdateFromDataReaderInternal(sourceDataReader, tableName, sourceTableName, primaryKeys, ref updateSql, processRowBeforeSave))
                {
                    rowsUpdated++;
                }
                else
                {
                    Dumper.LogDataReaderCurrentRow(sourceDataReader, tableName, "Unable to update the Row: ");
                    Dumper.WriteToDisk(Environment.CurrentDirectory);
                }
            }

            sourceDataReader.Close();

            return rowsUpdated;
        }

        /// <summary>
        /// Updates the target row matching the current reader row on columnsUsedInWhere and returns
        /// true when at least one row was affected.
        /// </summary>
        internal static bool UpdateFromDataReaderInternal(DbDataReader sourceDataReader, string tableName, string sourceTableName, string[] columnsUsedInWhere, ref string updateSql, ProcessRowBeforeSaveHandler processRowBeforeSave)
        {
            DbParameter[] parameters;

            bool rowUpdated;

            string dataValidationFieldName;

            string[] columnNames;
            Type[] columnTypes;
            int[] columnSizes;
            string[] keyColumnNames;

            bool[] isPrimaryKeyColumn;
            bool[] columnIsNotNullable;

            // Se non esiste l'update SQL lo creo
            if (updateSql == null)
            {
                // First row: the builder returns SQL with placeholders and its parameters, and
                // string.Format inserts the parameter names before the text is cached.
                updateSql = MergeCommandBuilder.MakeUpdateStatementFromDataReader(sourceDataReader, tableName, sourceTableName, columnsUsedInWhere, out parameters);

                updateSql = string.Format(updateSql, ParameterNamesUtility.GetParameterNamesFromParameters(parameters));
            }
            else
            {
                // Later rows reuse updateSql and build only new parameters, so the WHERE columns
                // must match those used to build it.
                parameters = ParameterBuilder.MakeUpdateParameters(sourceDataReader, columnsUsedInWhere);
            }

            if (processRowBeforeSave != null)
            {
                // Gets the WHERE columns as its key list and runs before validation, so changes it
                // makes to the parameters are validated and saved.
                processRowBeforeSave(sourceDataReader, parameters, sourceTableName, columnsUsedInWhere);
            }

            dataValidationFieldName = SetDataValidator.ValidateSetDataFromTableName(parameters, tableName);
            if (dataValidationFieldName != null)
            {
                DataBase.DbError = new System.Exception("L'aggiornamento è fallito a causa del campo: " + dataValidationFieldName);
                throw DataBase.DbError;
            }

            // Overwrites the local columnsUsedInWhere with schema keys only after the statement,
            // parameters and callback have used it.
            SchemaUtility.GetSchema(tableName, out columnNames, out columnTypes, out columnsUsedInWhere, out columnSizes, out keyColumnNames, out isPrimaryKeyColumn, out columnIsNotNullable);
            ParameterUtility.ArrangeParameters<DbParameter>(parameters, columnNames, columnTypes);

            try
            {
                rowUpdated = SetUtility.SetData(updateSql, CommandType.Text, parameters) > 0;
            }
            finally
            {
                // Fires from finally with a null sender, whether the update succeeded, changed
                // nothing or threw.
                if (DataReaderMergeHelper.RowUpdated != null)
                {
                    DataReaderMergeHelper.RowUpdated(null, DataReaderRowEventArgs.Create(sourceDataReader));
                }
            }

            return rowUpdated;
        }

        #endregion

        #endregion
    }
}
