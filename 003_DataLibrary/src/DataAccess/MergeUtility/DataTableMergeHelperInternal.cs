/*
 * Computes the differences between two DataTables in memory, and writes DataTable rows to a
 * database table one statement at a time. GetDiffsTableInternal joins an actual table and an old
 * table through three DataRelations. It fills a merged table with changed rows first, then rows
 * missing from the actual table, then rows new to it. The single-row writers build a SQL template
 * on first use and hand it back through a ref argument so later rows can reuse it; they then fill,
 * check and run the parameters and raise a DataTableMergeHelper event. MergeFromDataTableInternal
 * and UpdateFromDataTableInternal look up each source row by key in the target before choosing to
 * update, insert or skip it.
 */
using System;
using System.Data;

using DataLibrary.Delegates;
using DataLibrary.DataAccess.SimpleDataAccess.Utility;

namespace DataLibrary.DataAccess.MergeUtility
{
    /// <summary>
    /// Holds no fields of its own; the state these methods share is the static DataTableMergeHelper
    /// event properties and DataBase.DbError, which several of them set.
    /// </summary>
    internal class DataTableMergeHelperInternal
    {
        /// <summary>
        /// Adds r to the DataSet and gives mergedTable one column per column of actualTable, with
        /// the same name and DataType in the same order; the loaders rely on that order because
        /// they copy rows into mergedTable by ItemArray position.
        /// </summary>
        internal static void CreateMergeTable(DataTable actualTable, DataTable mergedTable, DataSet dataSetContainingMerge, DataRelation r)
        {
            dataSetContainingMerge.Relations.Add(r);

            for (int i = 0; i < actualTable.Columns.Count; i++)
            {
                mergedTable.Columns.Add(actualTable.Columns[i].ColumnName, actualTable.Columns[i].DataType);
            }
        }
        /// <summary>
        /// Deletes the database row matching sourceDataRow and returns true when the command
        /// affects at least one row. When deleteSql is null it builds the statement template and
        /// parameters together; otherwise it only rebuilds parameters, so one template can serve a
        /// batch of rows of the same shape.
        /// </summary>
        internal static bool DeleteFromDataRowInternal(System.Data.DataRow sourceDataRow, string tableName, string sourceTableName, ref string[] columnsUsedInWhere, ref string deleteSql, ProcessDataRowBeforeSaveHandler processRowBeforeSave, string[] primaryKeys)
        {
            System.Data.Common.DbParameter[] parameters;
            if (deleteSql == null)
            {
                deleteSql = DataLibrary.StatementBuilder.MergeCommandBuilder.MakeDeleteStatementFromDataRow(sourceDataRow, tableName, sourceTableName, columnsUsedInWhere, out parameters);
            }
            else
            {
                parameters = DataLibrary.StatementBuilder.ParameterBuilder.MakeDeleteParameters(sourceDataRow, columnsUsedInWhere);
            }
            // The hook runs before formatting, so the parameter names it leaves in place are the
            // ones written into the SQL text.
            if (processRowBeforeSave != null) processRowBeforeSave.Invoke(sourceDataRow, parameters, sourceTableName, primaryKeys);
            // Fills the template's composite-format placeholders with the parameter names; the ref
            // deleteSql holds this formatted text afterwards.
            deleteSql = System.String.Format(deleteSql, DataLibrary.DataAccess.Utility.ParameterNamesUtility.GetParameterNamesFromParameters(parameters));
            // A non-null result names a rejected column; the error is stored in DataBase.DbError
            // as well as thrown, so code that only inspects DbError also sees it.
            string columnNameInError = DataLibrary.DataAccess.Utility.SetDataValidator.ValidateSetDataFromTableName(parameters, tableName);
            if (columnNameInError != null)
            {
                DataLibrary.DataAccess.DataBase.DbError = new Exception("L'aggiornamento è fallito a causa del campo: " + columnNameInError);
                throw DataLibrary.DataAccess.DataBase.DbError;
            }
            string[] columnNamesInTable;
            Type[] columnTypesInTable;
            int[] columnDataLengthsInTable;
            string[] columnTypeNamesInTable;
            bool[] columnNullabilityInTable;
            bool[] autoIncrement;
            // The ref columnsUsedInWhere is overwritten with the schema column list that the
            // insert and merge methods use as default keys, so the caller's array changes after
            // every call.
            DataLibrary.DataAccess.DataBaseSchema.SchemaUtility.GetSchema(tableName, out columnNamesInTable, out columnTypesInTable, out columnsUsedInWhere, out columnDataLengthsInTable, out columnTypeNamesInTable, out columnNullabilityInTable, out autoIncrement);
            ParameterUtility.ArrangeParameters(parameters, columnNamesInTable, columnTypesInTable);
            bool isUpdated;
            try
            {
                // A command that matches no row yields false here rather than an error from this
                // method.
                isUpdated = SetUtility.SetDataWithDbParameters(deleteSql, System.Data.CommandType.Text, parameters) > 0;
            }
            finally
            {
                // Placed in finally, so DataRowUpdated fires whether the command succeeds, affects
                // no row or throws; handlers get a null sender.
                if (DataTableMergeHelper.DataRowUpdated != null)
                    DataTableMergeHelper.DataRowUpdated(null, DataRowEventArgs.Create (sourceDataRow));
            }
            return isUpdated;
        }
        /// <summary>
        /// Returns a difference table with three kinds of rows. Actual rows whose key exists in
        /// oldTable but whose values differ are marked Modified. Old rows whose key is absent from
        /// actualTable are marked Deleted. Actual rows whose key is absent from oldTable are loaded
        /// Unchanged. Both tables need the same column count with matching types, and each
        /// primaryKeys name must be a column of both. The caller's tables are renamed and moved out
        /// of their DataSets into a private one.
        /// </summary>
        internal static DataTable GetDiffsTableInternal(DataTable actualTable, DataTable oldTable, string[] primaryKeys)
        {
            actualTable.TableName = "ActualTable";
            oldTable.TableName = "OldTable";
            if (actualTable.DataSet != null) actualTable.DataSet.Tables.Remove(actualTable);
            // A DataTable belongs to at most one DataSet, so both are detached before joining ds.
            // Relations on oldTable's DataSet are cleared first because DataTableCollection.Remove
            // refuses a table that still takes part in a relation.
            if (oldTable.DataSet != null)
            {
                oldTable.DataSet.Relations.Clear();
                oldTable.DataSet.Tables.Remove(oldTable);
            }
            DataTable mergedTable = new DataTable("MergedTable");
            using (var ds = new DataSet())
            {
                // The order matters: InitializeColumnsForFirstRelationship reads the column counts
                // from Tables[0] and Tables[1].
                ds.Tables.Add(actualTable);
                ds.Tables.Add(oldTable);

                DataColumn[] actualtablecolumns, oldtablecolumns;
                InitializeColumnsForFirstRelationship(actualTable, oldTable, ds, out actualtablecolumns, out oldtablecolumns);

                // Relation over every column, with actual as parent and old as child, and no
                // constraints so duplicate rows are allowed. An actual row has children here only
                // when some old row equals it in all columns.
                DataRelation r = new DataRelation("CatchEquals", actualtablecolumns, oldtablecolumns, false);

                CreateMergeTable(actualTable, mergedTable, ds, r);

                //for deleted rows there is just a relation in case of full rows submitted (same number of columns in new dataset and old dataset) or primary keys compared or all key fields in new dataset to see in the old dataset 
                //this relation is used for the rows to be deleted
                DataColumn[] actualTablePrimaryKeyColumns, oldTablePrimaryKeyColumns;
                InitializeColumsForRelationship(actualTable, oldTable, primaryKeys, out actualTablePrimaryKeyColumns, out oldTablePrimaryKeyColumns);

                // Key-only relation with oldTable as parent. An actual row with a parent here has
                // an old row with the same key, and an old row with no children has no actual row
                // with its key.
                DataRelation r2 = new DataRelation("CatchDeleted", oldTablePrimaryKeyColumns, actualTablePrimaryKeyColumns, false);

                ds.Relations.Add(r2);

                //for updated rows we need both relationships because join is successful only he have the same data in both tables
                //Esta relacion es utilizada para obtener los registros que estan modificados
                int updatedRows = LoadUpdatedRows(mergedTable, ds, r, r2);

                // Each loader starts from the previous total, so the counts are cumulative
                // positions in mergedTable. With 2 changed rows and 3 missing keys, the deleted
                // rows sit at positions 2 to 4 and deletedRows becomes 5.
                int deletedRows = updatedRows;
                deletedRows = LoadDeletedRows(oldTable, mergedTable, updatedRows, r2, deletedRows);

                //this relation is used for the rows to be inserted in the old dataset to be merged to the new dataset
                DataRelation r3 = new DataRelation("CatchInserted", actualTablePrimaryKeyColumns, oldTablePrimaryKeyColumns, false);

                // The key relation reversed, with actual as parent, so actual rows with no old row
                // of the same key show up as rows without children.
                ds.Relations.Add(r3);

                int insertedRows = deletedRows;
                insertedRows = LoadInsertedRows(actualTable, oldTable, mergedTable, r3, insertedRows);
            }
            return mergedTable;
        }
        /// <summary>
        /// Collects every column of each table in order as the two sides of the all-column
        /// relation; ds.Tables[0] and [1] must be actualTable and oldTable, in that order.
        /// </summary>
        internal static void InitializeColumnsForFirstRelationship(DataTable actualTable, DataTable oldTable, DataSet ds, out DataColumn[] actualtablecolumns, out DataColumn[] oldtablecolumns)
        {
            actualtablecolumns = new DataColumn[ds.Tables[0].Columns.Count];
            for (int i = 0; i < actualtablecolumns.Length; i++)
            {
                actualtablecolumns[i] = actualTable.Columns[i];
            }
            oldtablecolumns = new DataColumn[ds.Tables[1].Columns.Count];
            for (int i = 0; i < oldtablecolumns.Length; i++)
            {
                oldtablecolumns[i] = oldTable.Columns[i];
            }
        }
        /// <summary>
        /// Resolves each primaryKeys name to its column in both tables, keeping primaryKeys order
        /// so the two arrays pair up position by position.
        /// </summary>
        internal static void InitializeColumsForRelationship(DataTable actualTable, DataTable oldTable, string[] primaryKeys, out DataColumn[] actualTablePrimaryKeyColumns, out DataColumn[] oldTablePrimaryKeyColumns)
        {
            actualTablePrimaryKeyColumns = new DataColumn[primaryKeys.Length];
            for (int i = 0; i < actualTablePrimaryKeyColumns.Length; i++)
            {
                actualTablePrimaryKeyColumns[i] = actualTable.Columns[primaryKeys[i]];
            }
            oldTablePrimaryKeyColumns = new DataColumn[primaryKeys.Length];
            for (int i = 0; i < oldTablePrimaryKeyColumns.Length; i++)
            {
                oldTablePrimaryKeyColumns[i] = oldTable.Columns[primaryKeys[i]];
            }
        }
        /// <summary>
        /// Inserts sourceDataRow into tableName and returns true when the command affects a row. As
        /// with the other row writers, it builds the template only when insertSql is null and
        /// otherwise rebuilds just the parameters; ignoreCounters and otherFieldValues reach both
        /// builders.
        /// </summary>
        internal static bool InsertFromDataRowInternal(System.Data.DataRow sourceDataRow, string tableName, string sourceTableName, ref string insertSql, bool ignoreCounters, ProcessDataRowBeforeSaveHandler processRowBeforeSave, ref string[] primaryKeys, DataLibrary.DataAccess.SimpleDataAccess.Utility.WritableTuplet<string,object>[] otherFieldValues)
        {
            System.Data.Common.DbParameter[] parameters;
            if (insertSql == null)
            {
                insertSql = DataLibrary.StatementBuilder.MergeCommandBuilder.MakeInsertStatementFromDataRow(sourceDataRow, tableName, sourceTableName, out parameters, ignoreCounters, otherFieldValues);
            }
            else
            {
                parameters = DataLibrary.StatementBuilder.ParameterBuilder.MakeInsertParameters(ignoreCounters, sourceDataRow, otherFieldValues);
            }
            string[] columnNamesInTable;
            Type[] columnTypesInTable;
            string[] columnNamesPart0;
            int[] columnDataLengthsInTable;
            string[] columnTypeNamesInTable;
            bool[] columnNullabilityInTable;
            bool[] autoIncrement;
            DataLibrary.DataAccess.DataBaseSchema.SchemaUtility.GetSchema(tableName, out columnNamesInTable, out columnTypesInTable, out columnNamesPart0, out columnDataLengthsInTable, out columnTypeNamesInTable, out columnNullabilityInTable, out autoIncrement);
            // A null primaryKeys is replaced through the ref with the schema key list, and the
            // caller keeps that list.
            if (primaryKeys == null) primaryKeys = columnNamesPart0;
            // Unlike delete and update, parameters are arranged before the hook runs, so the hook
            // sees the arranged parameters.
            ParameterUtility.ArrangeParameters(parameters, columnNamesInTable, columnTypesInTable);
            if (processRowBeforeSave != null) processRowBeforeSave.Invoke(sourceDataRow, parameters, sourceTableName, primaryKeys);
            insertSql = System.String.Format(insertSql, DataLibrary.DataAccess.Utility.ParameterNamesUtility.GetParameterNamesFromParameters(parameters));
            string columnNameInError = DataLibrary.DataAccess.Utility.SetDataValidator.ValidateSetDataFromTableName(parameters, tableName);
            if (columnNameInError != null)
            {
                DataLibrary.DataAccess.DataBase.DbError = new Exception("L'inserimento è fallito a causa del campo: " + columnNameInError);
                throw DataLibrary.DataAccess.DataBase.DbError;
            }
            bool isInserted;
            try
            {
                isInserted = SetUtility.SetDataWithDbParameters(insertSql, System.Data.CommandType.Text, parameters) > 0;
            }
            finally 
            {
                // Raised in finally, so DataRowInserted fires even when the insert affects nothing
                // or throws.
                if (DataTableMergeHelper.DataRowInserted != null)
                {
                    DataTableMergeHelper.DataRowInserted(null, DataRowEventArgs.Create(sourceDataRow));
                }
            }
            return isInserted;
        }
        /// <summary>
        /// Appends each oldTable row that has no actualTable row with the same key (found through
        /// r2) and returns the new running total. If GetChildRows throws, the row is treated as
        /// having no children and is appended too.
        /// </summary>
        internal static int LoadDeletedRows(DataTable oldTable, DataTable mergedTable, int updatedRows, DataRelation r2, int deletedRows)
        {
            mergedTable.BeginLoadData();

            for (int i = 0; i < oldTable.Rows.Count; i++)
            {
                DataRow[] childs;
                DataRow dr = oldTable.Rows[i];
                try
                {
                    childs = dr.GetChildRows(r2);
                }
                catch (Exception)
                {
                    childs = null;
                }
                if (childs == null || childs.Length == 0)
                {
                    deletedRows++;
                    mergedTable.LoadDataRow(oldTable.Rows[i].ItemArray, true);
                }
            }
            mergedTable.EndLoadData();
            // Rows were loaded with acceptChanges true, so Delete marks them Deleted instead of
            // removing them and indices stay valid. Only positions updatedRows to deletedRows-1,
            // the rows added by this call, are deleted.
            for (int i = updatedRows; i < deletedRows; i++)
            {
                mergedTable.Rows[i].BeginEdit();
                mergedTable.Rows[i].Delete();
                mergedTable.Rows[i].EndEdit();
            }
            return deletedRows;
        }
        /// <summary>
        /// Appends each actualTable row with no oldTable row of the same key (found through r3) and
        /// returns the running total. These rows are loaded with acceptChanges true and not edited
        /// afterwards, so they stay Unchanged, unlike the Modified and Deleted rows before them. A
        /// failing GetChildRows again counts as no match.
        /// </summary>
        internal static int LoadInsertedRows(DataTable actualTable, DataTable oldTable, DataTable mergedTable, DataRelation r3, int insertedRows)
        {
            mergedTable.BeginLoadData();
            for (int i = 0; i < actualTable.Rows.Count; i++)
            {
                DataRow[] childs;
                DataRow dr = actualTable.Rows[i];
                try
                {
                    childs = dr.GetChildRows(r3);
                }
                catch (Exception)
                {
                    childs = null;
                }
                if (childs == null || childs.Length == 0)
                {
                    insertedRows++;
                    mergedTable.LoadDataRow(actualTable.Rows[i].ItemArray, true);
                }
            }
            mergedTable.EndLoadData();
            return insertedRows;
        }
        /// <summary>
        /// Appends actual rows that have no exact match on all columns but an old row with their key
        /// (r2), that is the changed rows. New rows are left to LoadInsertedRows.
        /// </summary>
        internal static int LoadUpdatedRows(DataTable mergedTable, DataSet ds, DataRelation r, DataRelation r2)
        {
            int updatedRows = 0;
            mergedTable.BeginLoadData();

            // Tables[0] is actualTable, as added in GetDiffsTableInternal.
            for (int i = 0; i < ds.Tables[0].Rows.Count; i++)
            {
                DataRow dRow = ds.Tables[0].Rows[i];
                DataRow[] childs = dRow.GetChildRows(r);
                if (childs.Length == 0 && dRow.GetParentRows(r2).Length != 0)
                {
                    updatedRows++;
                    // acceptChanges true loads the row as Unchanged; the loop below changes its
                    // state.
                    mergedTable.LoadDataRow(dRow.ItemArray, true);
                }
            }

            mergedTable.EndLoadData();

            // Assigning each value back to itself inside an edit turns the Unchanged rows into
            // Modified ones. This assumes mergedTable was empty before the loop, as it is in
            // GetDiffsTableInternal, so the changed rows occupy positions 0 to updatedRows-1.
            for (int i = 0; i < updatedRows; i++)
            {
                mergedTable.Rows[i].BeginEdit();
                for (int j = 0; j < mergedTable.Columns.Count; j++)
                {
                    mergedTable.Rows[i][j] = mergedTable.Rows[i].ItemArray[j];
                }
                mergedTable.Rows[i].EndEdit();
            }
            return updatedRows;
        }
        /// <summary>
        /// Writes each row of sourceDataTable to targetTableName and returns how many writes were
        /// accepted. Each non-deleted row is looked up by key: an existing record is updated only
        /// when some column differs, and a missing one is inserted. Rows marked Deleted are deleted
        /// afterwards. Statement templates are built on first use and reused for later rows.
        /// otherFieldValues must not be null, because the key loop enumerates it.
        /// </summary>
        internal static int MergeFromDataTableInternal(System.Data.DataTable sourceDataTable, string targetTableName, string sourceTableName,
            bool ignoreCounters, ProcessDataRowBeforeSaveHandler processRowBeforeSave,
            ref string[] primaryKeys, DataLibrary.DataAccess.SimpleDataAccess.Utility.WritableTuplet<string, object>[] otherFieldValues)
        {
            //sourceDataTable values based
            var sourceRows = CollectionWrapper<DataRow>.Create(sourceDataTable.Rows);
            var sourceColumns = CollectionWrapper<DataColumn>.Create(sourceDataTable.Columns);
            //deletions
            var sourceDataRows = CollectionWrapper<DataRow>.Create(sourceDataTable.GetChanges(DataRowState.Deleted)?.Rows);

            // GetChanges(Deleted) returns null when no row is marked Deleted, hence the ?. on the
            // deletion list and the null check in the deletion loop.
            int acceptedRows = 0;

            string[] columnNamesInTable;
            Type[] columnTypesInTable;

            int[] columnDataLengthsInTable;
            string[] columnNamesPartO;
            string[] columnTypeNamesInTable;
            bool[] columnNullabilityInTable;
            bool[] autoIncrement;

            int rowsCount = sourceRows.Count;
            int columnsCount = sourceColumns.Count;
            DataLibrary.DataAccess.DataBaseSchema.SchemaUtility.GetSchema(targetTableName,
                out columnNamesInTable, out columnTypesInTable, out columnNamesPartO, out columnDataLengthsInTable, out columnTypeNamesInTable, out columnNullabilityInTable, out autoIncrement);
            // Without explicit keys the schema key list is used, and it is handed back to the
            // caller through the ref.
            if (primaryKeys == null) primaryKeys = columnNamesPartO;

            // One parameter array serves every row; each slot is overwritten before the next
            // lookup.
            System.Data.Common.DbParameter[] toSearchRowParameters = new System.Data.Common.DbParameter[primaryKeys.Length];
            string insertSql = null;
            string updateSql = null;
            string deleteSql = null;
            int index = 0;
            // Every source column name, in source order, becomes the WHERE column list given to
            // UpdateFromDataRow.
            string[] columnsUsedInWhere = new string[columnsCount];
            for (int i = 0; i < columnsUsedInWhere.Length; i++)
                columnsUsedInWhere[i] = sourceColumns[i].ColumnName;
            for (int rowIndex = 0; rowIndex < rowsCount; rowIndex++)
            {
                // Rows marked Deleted have no current values; the deletion pass below handles them.
                if (sourceRows[rowIndex].RowState == DataRowState.Deleted) continue;
                int primaryKeyValueIndex = 0;
                // A key value given in otherFieldValues takes priority over the row's own value.
                for (int i = 0; i < primaryKeys.Length; i++)
                {
                    bool found = false;
                    foreach (var s in otherFieldValues)
                    {
                        if (s.Item1 == primaryKeys[primaryKeyValueIndex])
                        {
                            // The first otherFieldValues entry whose name equals the key supplies
                            // its value. Key parameters start as AnsiString, and ArrangeParameters
                            // below receives the schema names and types for them.
                            toSearchRowParameters[i] = ParameterUtility.GetParameter<System.Data.Common.DbParameter>(primaryKeys[primaryKeyValueIndex], System.Data.DbType.AnsiString, s.Item2);
                            found = true;
                            break;
                        }
                    }
                    if (!found)
                    {
                        toSearchRowParameters[i] = ParameterUtility.GetParameter<System.Data.Common.DbParameter>(primaryKeys[primaryKeyValueIndex], System.Data.DbType.AnsiString, sourceRows[rowIndex][primaryKeys[primaryKeyValueIndex]]);
                    }
                    ++primaryKeyValueIndex;
                }
                // Key values travel as parameters, while the table name is part of the SQL text.
                string sqlWhere = "SELECT * FROM " + targetTableName + " WHERE " + DataLibrary.DataAccess.Utility.WhereBuilder.MakePrimaryKeysWhere(primaryKeys, toSearchRowParameters, 0);
                ParameterUtility.ArrangeParameters(toSearchRowParameters, columnNamesInTable, columnTypesInTable);
                // Here the hook sees only the key parameters; it is also passed on to
                // UpdateFromDataRow or InsertFromDataRow.
                if (processRowBeforeSave != null) processRowBeforeSave.Invoke(sourceRows[rowIndex], toSearchRowParameters, sourceTableName, primaryKeys);
                var currentLikeSelect = DataTableUtility.GetDataTableFromSelectWithDbParametersAndFilter(sqlWhere, true, toSearchRowParameters);
                // Only the first returned record is compared and used as the original values.
                if (currentLikeSelect.Rows.Count > 0)
                {
                    bool updateIt = false;
                    for (int i = 0; i < columnsCount; i++)
                    {
                        // Columns are compared by position, so the source columns must follow the
                        // target's SELECT * order. For example, source (Id, Name) against a target
                        // read as (Id, Name, Stamp) compares Id with Id and Name with Name, and
                        // any non-zero Compare result triggers an update.
                        if (DataLibrary.DataAccess.Utility.DbConvertUtility.Compare(sourceColumns[i].DataType, currentLikeSelect.Rows[0][i], sourceRows[rowIndex][i]) != 0)
                        {
                            //Logic for updating a record.
                            updateIt = true;
                            break;
                        }
                    }
                    // A row identical to the stored record needs no write but still counts as
                    // accepted.
                    if (updateIt)
                    {
                        if (DataTableMergeHelper.UpdateFromDataRow(sourceRows[rowIndex], currentLikeSelect.Rows[0], targetTableName, sourceTableName, primaryKeys, columnsUsedInWhere, ref updateSql, processRowBeforeSave))
                        {
                            // After a successful update, DataRowUpdated is raised here as well.
                            if (DataTableMergeHelper.DataRowUpdated != null)
                                DataTableMergeHelper.DataRowUpdated(null, DataRowEventArgs.Create(sourceRows[rowIndex]));
                            acceptedRows++;
                        }
                        else
                        {
                            // A failed update is dumped only when the session value LogOnNoUpdate
                            // converts to true; the dump is written to the current directory and
                            // the row is not counted.
                            if (DataLibrary.DataAccess.Utility.DbConvert.ToBoolean(DataLibrary.WebForms.HttpContextInternal.Session["LogOnNoUpdate"]))
                            {
                                DataLibrary.Logger.Dumper.LogDataTableCurrentRow(sourceRows[rowIndex], targetTableName, "Unable to insert the Row: ");
                                DataLibrary.Logger.Dumper.WriteToDisk(System.Environment.CurrentDirectory);
                            }
                        }
                    }
                    else acceptedRows++;
                }
                else if (DataTableMergeHelper.InsertFromDataRow(sourceRows[rowIndex], targetTableName, sourceTableName, ref insertSql, ignoreCounters, processRowBeforeSave, primaryKeys, otherFieldValues))
                {
                    if (DataTableMergeHelper.DataRowInserted != null)
                        DataTableMergeHelper.DataRowInserted(null, DataRowEventArgs.Create(sourceRows[rowIndex]));
                    acceptedRows++;
                }
                else
                {
                    // Same rule for failed inserts, controlled by the session value LogOnNoInsert.
                    if (DataLibrary.DataAccess.Utility.DbConvert.ToBoolean(DataLibrary.WebForms.HttpContextInternal.Session["LogOnNoInsert"]))
                    {
                        DataLibrary.Logger.Dumper.LogDataTableCurrentRow(sourceRows[rowIndex], targetTableName, "Unable to insert the Row: ");
                        DataLibrary.Logger.Dumper.WriteToDisk(System.Environment.CurrentDirectory);
                    }
                }
                // index counts processed rows; the deletion loop below adds each deletion to it.
                index++;

            }

            // Runs after all upserts; each deleted row advances index whether or not its delete
            // succeeds. primaryKeys is passed both as the WHERE columns and as the keys.
            for (int i = 0; sourceDataRows != null && i < sourceDataRows.Count; i++, index++)
            {
                if (DataTableMergeHelper.DeleteFromDataRow(sourceDataRows[i], targetTableName, sourceTableName, primaryKeys, ref deleteSql, processRowBeforeSave, primaryKeys))
                {
                    if (DataTableMergeHelper.DataRowDeleted != null)
                        DataTableMergeHelper.DataRowDeleted(null, DataRowEventArgs.Create(sourceDataRows[i]));
                    acceptedRows++;
                }
                else
                {
                    if (DataLibrary.DataAccess.Utility.DbConvert.ToBoolean(DataLibrary.WebForms.HttpContextInternal.Session["LogOnNoDelete"]))
                    {
                        DataLibrary.Logger.Dumper.LogDataTableCurrentRow(sourceDataRows[i], targetTableName, "Unable to delete the Row: ");
                        DataLibrary.Logger.Dumper.WriteToDisk(System.Environment.CurrentDirectory);
                    }
                }
            }

            // DbError is set but not thrown, so a partial save still returns normally. For
            // example, 10 rows processed with 8 accepted puts 8 and 10 in the message and returns
            // 8.
            if (index != acceptedRows)
            {
                DataLibrary.DataAccess.DataBase.DbError = new Exception("Salvate " + acceptedRows + " di " + index + " righe.");
            }

            return acceptedRows;
        }
        /// <summary>
        /// Updates the record described by rowWithOriginalValues with the values of
        /// rowWithNewValues and returns true when a row is affected. The template caching, hook,
        /// validation and finally-raised DataRowUpdated follow DeleteFromDataRowInternal, and the
        /// ref columnsUsedInWhere is likewise replaced by the schema key list.
        /// </summary>
        internal static bool UpdateFromDataRowInternal(System.Data.DataRow rowWithNewValues, System.Data.DataRow rowWithOriginalValues, string tableName, string sourceTableName, string[] primaryKeys, ref string[] columnsUsedInWhere, ref string updateSql, ProcessDataRowBeforeSaveHandler processRowBeforeSave)
        {
            System.Data.Common.DbParameter[] parameters;
            if (updateSql == null)
            {
                updateSql = DataLibrary.StatementBuilder.MergeCommandBuilder.MakeUpdateStatementFromDataRow(rowWithNewValues, rowWithOriginalValues, tableName, sourceTableName, columnsUsedInWhere, out parameters);
            }
            else
            {
                parameters = DataLibrary.StatementBuilder.ParameterBuilder.MakeUpdateParameters(rowWithNewValues, rowWithOriginalValues, columnsUsedInWhere);
            }
            if (processRowBeforeSave != null) processRowBeforeSave.Invoke(rowWithNewValues, parameters, sourceTableName, primaryKeys);
            updateSql = System.String.Format(updateSql, DataLibrary.DataAccess.Utility.ParameterNamesUtility.GetParameterNamesFromParameters(parameters));
            string columnNameInError = DataLibrary.DataAccess.Utility.SetDataValidator.ValidateSetDataFromTableName(parameters, tableName);
            if (columnNameInError != null)
            {
                DataLibrary.DataAccess.DataBase.DbError = new Exception("L'aggiornamento è fallito a causa del campo: " + columnNameInError);
                throw DataLibrary.DataAccess.DataBase.DbError;
            }
            string[] columnNamesInTable;
            Type[] columnTypesInTable;
            int[] columnDataLengthsInTable;
            string[] columnTypeNamesInTable;
            bool[] columnNullabilityInTable;
            bool[] autoIncrement;
            DataLibrary.DataAccess.DataBaseSchema.SchemaUtility.GetSchema(tableName, out columnNamesInTable, out columnTypesInTable, out columnsUsedInWhere, out columnDataLengthsInTable, out columnTypeNamesInTable, out columnNullabilityInTable, out autoIncrement);
            ParameterUtility.ArrangeParameters(parameters, columnNamesInTable, columnTypesInTable);
            bool isUpdated;
            try
            {
                isUpdated = SetUtility.SetDataWithDbParameters(updateSql, System.Data.CommandType.Text, parameters) > 0;
            }
            finally 
            {
                if (DataTableMergeHelper.DataRowUpdated != null)
                    DataTableMergeHelper.DataRowUpdated(null, DataRowEventArgs.Create(rowWithNewValues));
            }

            return isUpdated;
        }
        /// <summary>
        /// Updates records for source rows whose key is found in targetTableName. Rows without a
        /// match are skipped, uncounted and unlogged. Lookups read targetTableName, but the schema,
        /// the default keys and the writes use tableName. primaryKeys doubles as the WHERE column
        /// list, and every failed update is logged regardless of session settings.
        /// </summary>
        internal static int UpdateFromDataTableInternal(System.Data.DataTable sourceDataTable, string tableName, string sourceTableName, ref string[] primaryKeys, string targetTableName, ProcessDataRowBeforeSaveHandler processRowBeforeSave)
        {
            int acceptedRows = 0;

            string updateSql = null;

            string[] columnNamesInTable;
            Type[] columnTypesInTable;

            int[] columnDataLengthsInTable;
            string[] columnsUsedInWhere;
            string[] columnTypeNamesInTable;
            bool[] columnNullabilityInTable;
            bool[] autoIncrement;

            DataLibrary.DataAccess.DataBaseSchema.SchemaUtility.GetSchema(tableName,
                out columnNamesInTable, out columnTypesInTable, out columnsUsedInWhere, out columnDataLengthsInTable, out columnTypeNamesInTable, out columnNullabilityInTable, out autoIncrement);
            if (primaryKeys == null) primaryKeys = columnsUsedInWhere;

            for (int i = 0; i < sourceDataTable.Rows.Count; i++)
            {
                // The row's key values are the WHERE parameters, so each row reads its own record.
                var keyParameters = new System.Data.Common.DbParameter[primaryKeys.Length];
                for (int k = 0; k < primaryKeys.Length; k++)
                    keyParameters[k] = ParameterUtility.GetParameter<System.Data.Common.DbParameter>(primaryKeys[k], System.Data.DbType.AnsiString, sourceDataTable.Rows[i][primaryKeys[k]]);
                string sqlWhere = "SELECT * FROM " + targetTableName + " WHERE " + DataLibrary.DataAccess.Utility.WhereBuilder.MakePrimaryKeysWhere(primaryKeys, keyParameters, 0);
                ParameterUtility.ArrangeParameters<System.Data.Common.DbParameter>(keyParameters, columnNamesInTable, columnTypesInTable);
                // Each row gets a fresh key parameter array, unlike the merge loop, which reuses
                // one.
                var currentLikeSelect = DataTableUtility.GetDataTableFromSelectWithDbParametersAndFilter(sqlWhere, true, keyParameters);
                if (currentLikeSelect.Rows.Count > 0)//if the record in the target table exists we need to update it based on primary keys in the production table
                {
                    if (DataTableMergeHelper.UpdateFromDataRow(sourceDataTable.Rows[i], currentLikeSelect.Rows[0], tableName, sourceTableName, primaryKeys, primaryKeys, ref updateSql, processRowBeforeSave))
                    {
                        acceptedRows++;
                    }
                    else
                    {
                        DataLibrary.Logger.Dumper.LogDataTableCurrentRow(sourceDataTable.Rows[i], tableName, "Unable to insert the Row: ");
                        DataLibrary.Logger.Dumper.WriteToDisk(System.Environment.CurrentDirectory);
                    }
                }
            }
            return acceptedRows;
        }

    }
}
