/*
 * Writes caller-supplied rows of name/value pairs to database tables. Delete, insert and update
 * each build or reuse a parameterized statement, let an optional hook adjust the values and
 * parameters, validate them against the table, align the parameters with the schema, execute, and
 * raise a notification event in a finally block. The merge method looks up each source row's
 * record by primary key and then updates it, inserts it or leaves it alone; afterwards it runs the
 * deletes and compares the rows saved with the rows processed. Statement text is passed by ref, so
 * the first call builds it and later calls on the same variable reuse it.
 */
using System;
using System.Data;
using System.Collections.Generic;
using System.Data.Common;

using DataLibrary;
using DataLibrary.WebForms;
using DataLibrary.Logger;
using DataLibrary.Delegates;
using DataLibrary.StatementBuilder;
using DataLibrary.DataAccess.Utility;
using DataLibrary.DataAccess.TableValues;
using DataLibrary.DataAccess.DataBaseSchema;
using DataLibrary.DataAccess.SimpleDataAccess.Utility;


namespace DataLibrary.DataAccess.MergeUtility
{
	/// <summary>
	/// The class holds no state of its own; the methods share only ValuesMergeHelper's events and
	/// DataBase.DbError.
	/// </summary>
	internal class ValuesMergeHelperInternal
	{
#region Methods

		#region Delete From Values

		/// <summary>
		/// Returns true only when the executed statement reports at least one affected row; a
		/// validation failure throws instead of returning false.
		/// </summary>
		internal static bool DeleteFromValuesInternal(WritableTuplet<string, object>[] columnValues, string tableName, string sourceTableName, ref string[] columnsUsedInWhere, ref string deleteSql, ProcessValuesBeforeSaveHandler processValuesBeforeSave, string[] primaryKeys)
		{
			DbParameter[] parameters;

			// A null deleteSql means the statement is built here; otherwise only fresh parameters
			// are made for the cached text.
			if (deleteSql == null)
				deleteSql = MergeCommandBuilder.MakeDeleteStatementFromValues(columnValues, tableName, sourceTableName, columnsUsedInWhere, out parameters);
			else
				parameters = ParameterBuilder.MakeDeleteParameters(columnValues, columnsUsedInWhere);

			// The hook runs before the placeholders are filled, so any change it makes to the
			// parameters shows up in the names put into the SQL.
			if (processValuesBeforeSave != null)
				processValuesBeforeSave(columnValues, parameters, sourceTableName, primaryKeys);

			bool retVal;

			// The formatted text is written back through ref, so the caller's variable holds the
			// finished statement for its next call.
			deleteSql = string.Format(deleteSql, ParameterNamesUtility.GetParameterNamesFromParameters(parameters));

			// Validation happens before any database work; on error DbError is set and the same
			// exception is thrown.
			string error = SetDataValidator.ValidateSetDataFromTableName(parameters, tableName);

			if (error != null)
			{
				DataBase.DbError = new Exception("L'aggiornamento è fallito a causa del campo: " + error);

				throw DataBase.DbError;
			}

			string[] columnNames;
			Type[] columnTypes;
			int[] maximumStringLenghts;
			string[] primaryKeyColumnNames;
			bool[] columnsMayBeNull;
			bool[] hasDefaultValues;

			// GetSchema writes its fourth output into the caller's columnsUsedInWhere array
			// through ref.
			SchemaUtility.GetSchema(tableName, out columnNames, out columnTypes, out columnsUsedInWhere, out maximumStringLenghts, out primaryKeyColumnNames, out columnsMayBeNull, out hasDefaultValues);

			ParameterUtility.ArrangeParameters(parameters, columnNames, columnTypes);

			try
			{
				retVal = SetUtility.SetData(deleteSql, CommandType.Text, parameters) > 0;
			}
			finally
			{
				// ValuesUpdated (not DataRowDeleted) is raised here even when SetData throws,
				// because it sits in finally.
				if (ValuesMergeHelper.ValuesUpdated != null)
					ValuesMergeHelper.ValuesUpdated(null, ValuesEventArgs.Create(columnValues));
			}

			return retVal;
		}

		#endregion

		#region Insert From Values

		/// <summary>
		/// Both columnValues and primaryKeys may be replaced for the caller; the result is true
		/// when at least one row was inserted.
		/// </summary>
		internal static bool InsertFromValuesInternal(ref WritableTuplet<string, object>[] columnValues, string tableName, ref string insertSql, bool ignoreCounters, ProcessValuesBeforeSaveHandler processValuesBeforeSave, ref string[] primaryKeys, WritableTuplet<string, object>[] otherFieldValues)
		{
			DbParameter[] parameters;

			// The builder receives columnValues by ref and may hand back a different array, which
			// the caller then sees.
			if (insertSql == null)
				insertSql = MergeCommandBuilder.MakeInsertStatementFromValues(ref columnValues, otherFieldValues, tableName, ignoreCounters, out parameters);
			else
				parameters = ParameterBuilder.MakeInsertParameters(ignoreCounters, columnValues, otherFieldValues);

			#region Getting Table Schema

			string[] columnNames;
			Type[] columnTypes;
			string[] primaryKeyColumnNames;
			int[] maximumStringLenghts;
			string[] columnsUsedInWhere;
			bool[] columnsmayBeNull;
			bool[] hasDefaultValues;

			SchemaUtility.GetSchema(tableName, out columnNames, out columnTypes, out primaryKeyColumnNames, out maximumStringLenghts, out columnsUsedInWhere, out columnsmayBeNull, out hasDefaultValues);

			// A null primaryKeys takes the schema's key columns, and the caller keeps them through
			// ref.
			if (primaryKeys == null)
				primaryKeys = primaryKeyColumnNames;

			#endregion

			// Unlike the delete and update paths, here the parameters are arranged before the hook
			// runs, and the hook receives tableName rather than a source table name.
			ParameterUtility.ArrangeParameters(parameters, columnNames, columnTypes);

			if (processValuesBeforeSave != null)
				processValuesBeforeSave(columnValues, parameters, tableName, primaryKeys);

			insertSql = string.Format(insertSql, ParameterNamesUtility.GetParameterNamesFromParameters(parameters));

			string error = SetDataValidator.ValidateSetDataFromTableName(parameters, tableName);

			if (error != null)
			{
				DataBase.DbError = new Exception("L'inserimento è fallito a causa del campo: " + error);

				throw DataBase.DbError;
			}

			bool retVal;

			try
			{
				retVal = SetUtility.SetDataWithDbParameters(insertSql, CommandType.Text, parameters) > 0;
			}
			finally
			{
				// ValuesInserted fires from finally, so it is raised even when the insert throws.
				if (ValuesMergeHelper.ValuesInserted != null)
					ValuesMergeHelper.ValuesInserted(null, ValuesEventArgs.Create(columnValues));
			}

			return retVal;
		}

		#endregion

		#region Merge From Values (1)

		/// <summary>
		/// Returns the number of rows saved. When that differs from the number processed, DbError
		/// is set but nothing is thrown.
		/// </summary>
		internal static int MergeFromValuesInternal(Type[] valuseTypes, WritableTuplet<string, object>[][] sourceValues, WritableTuplet<string, object>[][] deletedRows, string targetTableName, string sourceTableName, bool ignoreCounters, ProcessValuesBeforeSaveHandler processValuesBeforeSave, ref string[] primaryKeys, WritableTuplet<string, object>[] otherFieldValues)
		{
			WritableTuplet<string, object>[][] deleted = deletedRows;

			#region Getting Table Schema

			string[] columnNames;
			Type[] columnTypes;
			int[] maximumStringLenghts;
			string[] columnsUsedInWhere;
			string[] primaryKeyColumnNames;
			bool[] columnsmayBeNull;
			bool[] hasDefaultValues;

			SchemaUtility.GetSchema(targetTableName, out columnNames, out columnTypes, out primaryKeyColumnNames, out maximumStringLenghts, out columnsUsedInWhere, out columnsmayBeNull, out hasDefaultValues);

			if (primaryKeys == null)
				primaryKeys = primaryKeyColumnNames;

			#endregion

			// One parameter array is reused for every row, and each pass overwrites its slots.
			DbParameter[] selectPrimaryKeyParameters = new DbParameter[primaryKeys.Length];

			string updateSql = null;
			string insertSql = null;
			string deleteSql = null;

			int totalRowsSaved = 0;
			int totalRowsProcessed = 0;

			#region Fill string[] attachedColumns

			// Column names come from the first source row, so an empty sourceValues throws here.
			string[] attachedColumns = new string[sourceValues[0].Length];

			for (int i = 0; i < attachedColumns.Length; i++)
				attachedColumns[i] = sourceValues[0][i].Item1;

			#endregion

			int index;

			foreach (var row in sourceValues)
			{
				index = 0;

				// index advances in step with i, so both address the same key.
				for (int i = 0; i < primaryKeys.Length; i++)
				{
					#region Have a Default Value

					bool finded = false;

					// A value in otherFieldValues wins over the row's own value. The names are
					// matched case-sensitively, and otherFieldValues must not be null.
					foreach (var otherField in otherFieldValues)
						if (otherField.Item1 == primaryKeys[index])
						{
							selectPrimaryKeyParameters[i] = ParameterUtility.GetParameter<DbParameter>(primaryKeys[index], DbType.AnsiString, otherField.Item2);

							finded = true;

							break;
						}

					if (finded)
					{
						index++;

						continue;
					}

					#endregion

					// A key missing from the row leaves the index at -1, and row[-1] then throws.
					int primaryKeyIndex = -1;

					for (int dex = 0; dex < row.Length; dex++)
						if (row[dex].Item1.ToLower() == primaryKeys[index].ToLower())
						{
							primaryKeyIndex = dex;

							break;
						}

					selectPrimaryKeyParameters[i] = ParameterUtility.GetParameter<DbParameter>(primaryKeys[index], DbType.AnsiString, row[primaryKeyIndex].Item2);

					index++;
				}

				string selectSql = "SELECT * FROM " + targetTableName + " WHERE " + WhereBuilder.MakePrimaryKeysWhere(primaryKeys, selectPrimaryKeyParameters, 0);

				ParameterUtility.ArrangeParameters(selectPrimaryKeyParameters, columnNames, columnTypes);

				if (processValuesBeforeSave != null)
					processValuesBeforeSave(row, selectPrimaryKeyParameters, sourceTableName, primaryKeys);

				// The lookup reads the target table, not the source table.
				WritableTuplet<string, object>[][] sourceRows = ValueUtility.GetValuesFromSelect(selectSql, true, selectPrimaryKeyParameters);

				if (sourceRows.Length != 0)
				{
					bool haveSameValues = false;

					// Columns are compared by position, which assumes the SELECT returns them in
					// the row's order. The flag turns true at the first difference, so it marks a
					// changed row despite its name.
					for (int dex = 0; dex < sourceValues[0].Length; dex++)
						if (DbConvertUtility.Compare(valuseTypes[dex], sourceRows[0][dex].Item2, row[dex].Item2) != 0)
						{
							haveSameValues = true;

							break;
						}

					if (haveSameValues)
					{
						if (ValuesMergeHelper.UpdateFromValues(row, sourceRows[0], targetTableName, sourceTableName, primaryKeys, attachedColumns, ref updateSql, processValuesBeforeSave))
						{
							if (ValuesMergeHelper.ValuesUpdated != null)
								ValuesMergeHelper.ValuesUpdated(null, ValuesEventArgs.Create(row));

							totalRowsSaved++;
						}
						else
							if (DbConvert.ToBoolean(HttpContextInternal.Session["LogOnNoUpdate"]))
							{
								Dumper.LogDataTableValues(row, targetTableName, "Unable to insert the Row: ");

								Dumper.WriteToDisk(Environment.CurrentDirectory);
							}
					}
					else
						totalRowsSaved++;
				}
				else
				{
					// insertSql is shared by every row of this merge, so only the first insert
					// builds the statement.
					if (ValuesMergeHelper.InsertFromValues(row, targetTableName, ref insertSql, ignoreCounters, processValuesBeforeSave, primaryKeys, otherFieldValues))
					{
						if (ValuesMergeHelper.ValuesInserted != null)
							ValuesMergeHelper.ValuesInserted(null, ValuesEventArgs.Create(row));

						totalRowsSaved++;
					}
					else
						if (DbConvert.ToBoolean(HttpContextInternal.Session["LogOnNoInsert"]))
						{
							Dumper.LogDataTableValues(row, targetTableName, "Unable to insert the Row: ");

							Dumper.WriteToDisk(Environment.CurrentDirectory);
						}
				}

				totalRowsProcessed++;
			}

			// Deletes run after all updates and inserts. Each delete adds to totalRowsProcessed,
			// and a successful one also to totalRowsSaved.
			for (int i = 0; deleted != null && i < deleted.Length; i++, totalRowsProcessed++)
				if (ValuesMergeHelper.DeleteFromValues(deleted[i], targetTableName, sourceTableName, primaryKeys, ref deleteSql, processValuesBeforeSave, primaryKeys))
				{
					if (ValuesMergeHelper.DataRowDeleted != null)
						ValuesMergeHelper.DataRowDeleted(null, ValuesEventArgs.Create(deleted[i]));

					totalRowsSaved++;
				}
				else
					if (DbConvert.ToBoolean(HttpContextInternal.Session["LogOnNoDelete"]))
					{
						Dumper.LogDataTableValues(deleted[i], targetTableName, "Unable to delete the Row: ");

						Dumper.WriteToDisk(Environment.CurrentDirectory);
					}

			// For example, one unchanged row, one updated row, one failed insert and one
			// successful delete give 3 saved of 4 processed, so DbError reads "Salvate 3 di 4
			// righe." and the method returns 3.
			if (totalRowsProcessed != totalRowsSaved)
				DataBase.DbError = new Exception("Salvate " + totalRowsSaved.ToString() + " di " + totalRowsProcessed + " righe.");

			return totalRowsSaved;
		}

		#endregion

		#region Update From Values

		/// <summary>
		/// Returns true when at least one row was updated. The original values feed the WHERE
		/// clause built from columnsUsedInWhere.
		/// </summary>
		internal static bool UpdateFromValuesInternal(WritableTuplet<string, object>[] rowWithNewValues, WritableTuplet<string, object>[] rowWithOriginalValues, string tableName, string sourceTableName, string[] primaryKeys, ref string[] columnsUsedInWhere, ref string updateSql, ProcessValuesBeforeSaveHandler processValuesBeforeSave)
		{
			DbParameter[] parameters;

			if (updateSql == null)
			{
				// Dictionary.Add throws ArgumentException if the original row repeats a column
				// name.
				Dictionary<string, object> originalValuesDictionary = new Dictionary<string, object>();

				foreach (var originalValues in rowWithOriginalValues)
					originalValuesDictionary.Add(originalValues.Item1, originalValues.Item2);

				// Names and new values are split out of the pairs and passed in matching order.
				updateSql = MergeCommandBuilder.MakeUpdateStatementFromValues(columnsUsedInWhere, WritableTuplet<string, object>.CreateSecondTypeArrayFromDuetArray(rowWithNewValues), primaryKeys, WritableTuplet<string, object>.CreateFirstTypeArrayFromDuetArray(rowWithNewValues), originalValuesDictionary, tableName, sourceTableName, out parameters);
			}
			else
				parameters = ParameterBuilder.MakeUpdateParameters(rowWithNewValues, rowWithOriginalValues, columnsUsedInWhere);

			if (processValuesBeforeSave != null)
				processValuesBeforeSave(rowWithNewValues, parameters, sourceTableName, primaryKeys);

			bool retVal;

			// The formatted statement goes back to the caller through ref and is reused for the
			// following rows.
			updateSql = string.Format(updateSql, ParameterNamesUtility.GetParameterNamesFromParameters(parameters));

			string error = SetDataValidator.ValidateSetDataFromTableName(parameters, tableName);

			if (error != null)
			{
				DataBase.DbError = new Exception("L'aggiornamento è fallito a causa del campo: " + error);

				throw DataBase.DbError;
			}

			string[] columnNames;
			Type[] columnTypes;
			int[] maximumStringLenghts;
			string[] primaryKeyColumnNames;
			bool[] columnsMayBeNull;
			bool[] hasDefaultValues;

			// As in delete, the fourth output of GetSchema replaces the caller's
			// columnsUsedInWhere.
			SchemaUtility.GetSchema(tableName, out columnNames, out columnTypes, out columnsUsedInWhere, out maximumStringLenghts, out primaryKeyColumnNames, out columnsMayBeNull, out hasDefaultValues);

			ParameterUtility.ArrangeParameters(parameters, columnNames, columnTypes);

			try
			{
				retVal = SetUtility.SetData(updateSql, CommandType.Text, parameters) > 0;
			}
			finally
			{
				// ValuesUpdated is raised even when SetData throws.
				if (ValuesMergeHelper.ValuesUpdated != null)
					ValuesMergeHelper.ValuesUpdated(null, ValuesEventArgs.Create(rowWithNewValues));
			}

			return retVal;
		}

		#endregion

		#region Update From Values (2)

		/// <summary>
		/// Returns how many rows were updated. The schema comes from tableName, but the records are
		/// read from targetTableName.
		/// </summary>
		internal static int UpdateFromValuesInternal(WritableTuplet<string, object>[][] tableValues, string tableName, string sourceTableName, ref string[] primaryKeys, string targetTableName, ProcessValuesBeforeSaveHandler processValuesBeforeSave)
		{
			int count = 0;
			string updateSql = null;

			#region Getting Table Schema

			string[] columnNames;
			Type[] columnTypes;
			string[] primaryKeyColumnNames;
			int[] maximumStringLenghts;
			bool[] columnsmayBeNull;
			string[] columnsUsedInWhere;
			bool[] hasDefaultValues;

			SchemaUtility.GetSchema(tableName, out columnNames, out columnTypes, out primaryKeyColumnNames, out maximumStringLenghts, out columnsUsedInWhere, out columnsmayBeNull, out hasDefaultValues);

			if (primaryKeys == null)
				primaryKeys = primaryKeyColumnNames;

			#endregion


			foreach (WritableTuplet<string, object>[] values in tableValues)
			{
				// The row's key values (names matched without regard to case) are the WHERE
				// parameters, so each row reads its own record.
				DbParameter[] keyParameters = new DbParameter[primaryKeys.Length];
				// Array.IndexOf finds the first matching position, so a key name listed twice
				// fills one slot and leaves the other null.
				foreach (string key in primaryKeys)
					keyParameters[Array.IndexOf(primaryKeys, key)] = ParameterUtility.GetParameter<DbParameter>(key, DbType.AnsiString, Array.Find(values, v => v.Item1.ToLower() == key.ToLower()).Item2);

				string selectSql = "SELECT * FROM " + targetTableName + " WHERE " + WhereBuilder.MakePrimaryKeysWhere(primaryKeys, keyParameters, 0);

				ParameterUtility.ArrangeParameters<DbParameter>(keyParameters, columnNames, columnTypes);

				WritableTuplet<string, object>[][] sourceRows = ValueUtility.GetValuesFromSelect(selectSql, true, keyParameters);

				// A row with no stored record is skipped. It is neither inserted nor counted.
				if (sourceRows.Length != 0)
				{
					// Each row's own column names become the attached columns, and updateSql is
					// built once and shared across rows.
					if (ValuesMergeHelper.UpdateFromValues(values, sourceRows[0], tableName, sourceTableName, primaryKeys, WritableTuplet<string, object>.CreateFirstTypeArrayFromDuetArray(values), ref updateSql, processValuesBeforeSave))
						count++;
					else
					{
						// A failed update is logged and written to disk here whatever the session
						// flags say.
						Dumper.LogDataTableValues(values, tableName, "Unable to insert the Row: ");

						Dumper.WriteToDisk(Environment.CurrentDirectory);
					}
				}
			}

			return count;
		}

		#endregion

		#endregion



	}
}
