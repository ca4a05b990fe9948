/*
 * Builds SQL text and runs selects for the SqlCommandCreator helpers. The value-taking overloads
 * turn each value into a generated ANSI-string parameter and format its name into the SQL. They
 * then pass the SQL and the parameters to an overload that executes the query. The other methods
 * compose WHERE clauses, INSERT value lists and row selects from DbParameter lists, using
 * SourceColumn as the column name and ParameterName as the placeholder. Finding a column by
 * partial name goes through the table schema.
 */
using System;
using System.Data;
using System.Collections.Specialized;
using System.Collections;

using DataLibrary.DataAccess.Utility;
using DataLibrary.Visualization;

namespace DataLibrary.DataAccess.SqlUtility {
	public class SqlCommandCreatorInternal {

		#region Utilities

		/// <summary>
		/// Collects only the first column of each row, converted to string, in row order; an empty
		/// result gives an empty array, and the reader is closed after the loop.
		/// </summary>
		internal static string[] GetStringArrayFromSelectInternal(string sqlSelect, System.Data.Common.DbParameter[] parameters) {
			System.Data.Common.DbDataReader dataReader = DataReaderUtility.GetDataReaderWithDbParameters(sqlSelect, parameters);

			StringCollection resultArray = new StringCollection();
			while (dataReader.Read()) {
				resultArray.Add(DbConvert.ToString(dataReader[0]));
			}
			dataReader.Close();

            string[] returnValue = new string[resultArray.Count];
			resultArray.CopyTo(returnValue, 0);
			return returnValue;
		}
		internal static string[] GetStringArrayFromSelectInternal(ref string sqlSelect, object[] parameterValues) {
            System.Data.Common.DbParameter[] parameters = new System.Data.Common.DbParameter[parameterValues.Length];
			for (int i = 0; i < parameterValues.Length; i++) {
                // Parameters are named Par0, Par1 and so on by position; each entry in
                // parameterValues is then overwritten with the parameter's actual name, so the
                // caller's array comes back holding names, not values.
                parameters[i] = ParameterUtility.GetParameter<System.Data.Common.DbParameter>("Par" + i.ToString(), DbType.AnsiString, parameterValues[i]);
				parameterValues[i] = parameters[i].ParameterName;
			}
			// Fills the placeholders {0}, {1} and so on with those names; for example, "WHERE
			// a={0}" becomes "WHERE a=" followed by the name of Par0, and the ref argument
			// receives this text.
			sqlSelect = String.Format(sqlSelect, parameterValues);
			return SqlCommandCreator.GetStringArrayFromSelect(sqlSelect, parameters);
		}
		internal static object[][] GetFieldArrayFromSelectInternal(string sqlSelect, System.Data.Common.DbParameter[] parameters) {
            DataTable dt = DataTableUtility.GetDataTableFromSelectWithDbParameters(sqlSelect, parameters);

            System.Collections.Generic.List<object[]> fields = new System.Collections.Generic.List<object[]>();
			for (int i = 0; i < dt.Rows.Count; i++) {
				// Each row becomes its ItemArray, so the result holds one object array per row,
				// with the columns in table order.
				fields.Add(dt.Rows[i].ItemArray);
			}

			object[][] res = new object[fields.Count][];
			fields.CopyTo(res, 0);
			return res;
		}
		internal static object[][] GetFieldArrayFromSelectInternal(ref string sqlSelect, object[] parameterValues) {
            System.Data.Common.DbParameter[] parameters = new System.Data.Common.DbParameter[parameterValues.Length];
			for (int i = 0; i < parameterValues.Length; i++) {
                parameters[i] = ParameterUtility.GetParameter<System.Data.Common.DbParameter>("Par" + i.ToString(), DbType.AnsiString, parameterValues[i]);
				parameterValues[i] = parameters[i].ParameterName;
			}
			sqlSelect = String.Format(sqlSelect, parameterValues);
			return GetFieldArrayFromSelectInternal(sqlSelect, parameters);
		}
		internal static string GetSqlRowSelectInternal(string tableName, System.Data.Common.DbParameter[] parameters) {
			string where = "SELECT * FROM " + tableName + " WHERE ";
			for (int i = 0; i <= parameters.Length - 1; i++) {
				string parameterName;
				// The column name comes from SourceColumn when it is set; otherwise it is
				// ParameterName with a leading ':' or '@' removed, so "@Id" is compared against
				// column Id.
				if (!String.IsNullOrEmpty(parameters[i].SourceColumn)) {
					parameterName = parameters[i].SourceColumn;
				} else if (parameters[i].ParameterName.Substring(0, 1) == ":" || parameters[i].ParameterName.Substring(0, 1) == "@") {
					parameterName = parameters[i].ParameterName.Substring(1, parameters[i].ParameterName.Length - 1);
				} else {
					parameterName = parameters[i].ParameterName;
				}

				where = where + parameterName + "=" + parameters[i].ParameterName + " AND ";
			}

			where = where.Substring(0, where.Length - 4);
			return where;

		}

		#endregion


		#region Update etc (New in 1.0.0.1)

		internal static Hashtable ExtractUsedOldFieldValuesInternal(Hashtable oldFieldValues, bool useOptimisticLocking, string[] primaryKeys) {
			Hashtable usedOldFieldValues;
			if (useOptimisticLocking) {
				// Without optimistic locking, a new table keeps only the primary keys; a key
				// missing from oldFieldValues is stored as null, and a repeated key makes
				// Hashtable.Add throw.
				usedOldFieldValues = oldFieldValues;
			} else {
				// Insert only the primary keys
				usedOldFieldValues = new Hashtable();
				foreach (string fieldName in primaryKeys) {
					usedOldFieldValues.Add(fieldName, oldFieldValues[fieldName]);
				}
			}
			return usedOldFieldValues;
		}

		internal static string GetWhereInternal(string @operator, System.Data.Common.DbParameter[] parameters) {
			string where = " ";
		
			// With no parameters the clause is "1=1", which is always true.
			if (parameters == null || parameters.Length == 0) {
				where = "1=1";
			} else {
				foreach (System.Data.Common.DbParameter parameter in parameters) {
					// The single space marks an empty clause, so the operator goes only between
					// terms; with operator " AND " and columns A and B bound to @A and @B, the
					// result is " A=@A AND B=@B".
					if (where != " ") {
						where += @operator;
					}
					where = where + parameter.SourceColumn + "=" + parameter.ParameterName;
				}
			}

			return where;
		}

		#endregion


		internal static void GetInsertValuesInternal(Hashtable fieldValues, ref string sql,
            ref System.Data.Common.DbParameter[] parameters, System.Collections.Generic.Dictionary<string, string> valueGenerator,
            System.Collections.Generic.Dictionary<string, AssociatedField> decodes) {

			if (parameters == null) {
				// The array must be non-null on entry, even though GetParameters then replaces it
				// through the out argument.
				throw (new ArgumentNullException("parameters"));
			}
            ParameterUtility.GetParameters<System.Data.Common.DbParameter>(fieldValues, ref sql, out parameters, true, false);
			sql += " VALUES (";
			for (int i = 0; i <= parameters.Length - 1; i++) {
				string format = "{0}";
				// A SaveExpression is a format string wrapped around the parameter name; the
				// default "{0}" places the name alone.
				if (decodes != null && decodes.ContainsKey(parameters[i].SourceColumn) && !String.IsNullOrEmpty(decodes[parameters[i].SourceColumn].SaveExpression)) {
					format = decodes[parameters[i].SourceColumn].SaveExpression;
				}
				if (valueGenerator != null && valueGenerator.ContainsKey(parameters[i].SourceColumn) && valueGenerator[parameters[i].SourceColumn] != null && valueGenerator[parameters[i].SourceColumn] != "") {
					// A non-empty generator expression replaces the value only when the field
					// value is null or an empty string; the expression is written in parentheses
					// and the parameter slot is set to null.
					if (fieldValues[parameters[i].SourceColumn] == null || fieldValues[parameters[i].SourceColumn].ToString() == "") {
						sql += "(" + valueGenerator[parameters[i].SourceColumn] + ")";
						sql += ", ";
						// tag as null, so callers can skip it
						parameters[i] = null;
						continue;
					}
				}
                sql += String.Format(format, parameters[i].ParameterName);

				sql += ", ";
			}
			// Drops the trailing ", " and closes the list; for example, column Id with generator g
			// and an empty value, plus column Name bound to parameter p, gives " VALUES ((g), p)".
			sql = sql.Substring(0, sql.Length - 2) + ")";

		}
		internal static string GetColumnContainingNameInternal(string tableName, string partName) {
			string[] fieldNames;
			Type[] fieldTypes;
			string[] fieldStoreTypes;
			int[] fieldSizes;
			string[] defaultValues;
			Boolean[] nullableFields;
			Boolean[] keyFields;
			DataBaseSchema.SchemaUtility.GetSchema(tableName, out fieldNames, out fieldTypes, out fieldStoreTypes, out fieldSizes, out defaultValues, out nullableFields, out keyFields);
			StringCollection candidateNames = new StringCollection();
			foreach (string fieldName in fieldNames) {
				// String.Contains is case-sensitive and ordinal, so "name" does not match
				// "CustomerName".
				if (fieldName.Contains(partName)) {
					candidateNames.Add(fieldName);
				}
			}
			int foundIndex = -1;
			int foundLength = int.MaxValue;
			for (int i = 0; i < candidateNames.Count; i++) {
				int tmpLength = Math.Min(foundLength, candidateNames[i].Length);
				// Only a strictly shorter name replaces the current pick, so the shortest match
				// wins and ties keep the earlier column; for example, "Code" among "CodeA", "Code"
				// and "ZipCode" returns "Code".
				if (tmpLength < foundLength) {
					foundIndex = i;
					foundLength = tmpLength;
				}
			}
			if (foundIndex != -1) {
				return candidateNames[foundIndex];
			}
			// Reached when no column name contains partName.
			return null;
		}
	}
}
