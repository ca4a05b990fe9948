/*
 * Builds the SQL text and DbParameter arrays for row-level INSERT, UPDATE, DELETE and SELECT
 * commands from hashtables of field names and values. GetParameters creates one parameter per
 * field, named after the field with a provider-dependent prefix. The insert, SET and WHERE
 * builders then append their clauses to a shared sql string and compact the parameter array when
 * fields are dropped. UPDATE appends its SET clause, which ends with " WHERE ", before the WHERE
 * conditions, and lists the SET parameters before the WHERE ones. The delete and insert builders
 * record failures in DataBase.DbError before rethrowing.
 */
using System;
using System.Collections;
using System.Collections.Generic;
using System.Collections.Specialized;
using System.Data;
using System.Data.Common;
using System.Linq;
using System.Data.OleDb;
using System.Text;

using DataLibrary.DataAccess.DataBaseSchema;
using DataLibrary.DataAccess.Internal;
using DataLibrary.DataAccess.Types;
using DataLibrary.DataAccess.SimpleDataAccess.Utility;
using DataLibrary.HelperClasses;
using DataLibrary.Utility.Array;

namespace DataLibrary.DataAccess.Utility
{
  public class CommandTextBuilderInternal
  {
    /// <summary>
    /// With optimistic locking, all original values are returned, so the WHERE matches the row only
    /// if none of its fields changed. Otherwise a new table holds just the primary keys with their
    /// old values, and a duplicate key in primaryKeys makes Hashtable.Add throw.
    /// </summary>
    internal static Hashtable ExtractUsedOldFieldValues(Hashtable oldFieldValues, bool useOptimisticLocking, string[] primaryKeys)
    {
      if (useOptimisticLocking)
        return oldFieldValues;
      Hashtable usedFields = new Hashtable();
      foreach (string primaryKey in primaryKeys)
        usedFields.Add(primaryKey, oldFieldValues[primaryKey]);
      return usedFields;
    }

    /// <summary>
    /// Extracts a column name from the table that matches partially. If there is more than one will take the shortest one.
    /// </summary>
    /// <param name="tableName">Table to select the column from</param>
    /// <param name="partName">Part of the name of the column</param>
    internal static string GetColumnContainingNameInternal(string tableName, string partName)
    {
      string[] columNames;
      Type[] columTypes;
      string[] databaseNames;
      int[] maxLengths;
      string[] defaultValues;
      bool[] visibilities;
      bool[] isKeys;
      SchemaUtility.GetSchema(tableName, out columNames, out columTypes, out databaseNames, out maxLengths, out defaultValues, out visibilities, out isKeys);
      List<string> possibles = new List<string>();
      foreach (string columName in columNames)
      {
        if (columName.Contains(partName))
          possibles.Add(columName);
      }
      // Keeps the first of the shortest case-sensitive matches. For the matches OrderId and Id,
      // length goes from int.MaxValue to 7 and then to 2, so Id wins, and a later match of equal
      // length does not replace it. Returns null when nothing matches.
      int selected = -1;
      int length = int.MaxValue;
      for (int i = 0; i < possibles.Count; i++)
      {
        int newLength = Math.Min(length, possibles[i].Length);
        if (newLength < length)
        {
          selected = i;
          length = newLength;
        }
      }
      if (selected != -1)
        return possibles[selected];
      else
        return null;
    }

    /// <param name="fieldValues">Dictionary with field names as keys and the values for each field</param>
    /// <param name="isCounterField">Fields specified as counters</param>
    internal static string GetInsertFieldsInternal(Hashtable fieldValues, string[] fieldNames, bool[] isCounterField, Dictionary<string, bool> visualizations)
    {
      // For SqlClient, counter fields are removed from the caller's fieldValues, so the later
      // VALUES step no longer sees them either. fieldNames and isCounterField are read by the same
      // index over visualizations.Count, so they must share that order and be at least that long.
      int fieldCount = fieldValues.Count;
      // SQL Server does not need the counter because it is an identity field
      if (DataBase.ProviderName == "System.Data.SqlClient")
      {
        for (int i = 0; i < visualizations.Count; i++)
        {
          if (isCounterField[i])
          {
            fieldCount--;
            fieldValues.Remove(fieldNames[i]);
          }
        }
      }
      DbParameter[] parameters = new DbParameter[fieldCount];
      string sql = null;
      GetParameters(fieldValues, ref sql, ref parameters, true, false);
      sql = sql + " (";
      // sql starts null, which concatenation treats as empty. For fields A and B the column list
      // becomes " (A, B)" once the trailing ", " is cut.
      for (int i = 0; i <= fieldValues.Count - 1; i++)
        sql = sql + parameters[i].SourceColumn + ", ";
      return sql.Substring(0, sql.Length - 2) + ")";
    }
    internal static void GetInsertValuesInternal(Hashtable fieldValues, ref string sql, ref DbParameter[] parameters, Dictionary<string, string> valueGenerator, Dictionary<string, string> decodes)
    {
      // parameters must be non-null on entry even though it is replaced by a new array.
      if (parameters == null)
        throw new ArgumentNullException("parameters");

      parameters = new DbParameter[fieldValues.Count];
      GetParameters(fieldValues, ref sql, ref parameters, true, false);

      sql = sql + " VALUES (";
      for (int i = 0; i <= parameters.Length - 1; i++)
      {
        string saveExpression = "{0}";
        saveExpression = GetSaveExpression(parameters, decodes, i, saveExpression);

        // A field with a non-empty generator expression and a null or empty value gets the
        // expression inlined in parentheses, and its slot in parameters is set to null, so the
        // returned array can hold null entries.
        if (valueGenerator != null && valueGenerator.ContainsKey(parameters[i].SourceColumn) && valueGenerator[parameters[i].SourceColumn] != null && valueGenerator[parameters[i].SourceColumn] != "")
        {
          if (fieldValues[parameters[i].SourceColumn] == null || fieldValues[parameters[i].SourceColumn].ToString() == "")
          {
            sql = sql + "(" + valueGenerator[parameters[i].SourceColumn] + "), ";
            parameters[i] = null;
            continue;
          }
        }
        // Otherwise the save expression wraps the parameter name. With a decode of UPPER({0}) and
        // the parameter @NewName, this adds "UPPER(@NewName), ".
        sql = sql + string.Format(saveExpression, parameters[i].ParameterName) + ", ";
      }
      sql = sql.Substring(0, sql.Length - 2) + ")";
    }

    /// <summary>
    /// Creates the Parameters of a series of fields.
    /// </summary>
    /// <param name="fieldValues">The Fields and Values to use to make the Parameters.</param>
    /// <param name="sql">If addNew is false, it will add every parameter's name to a SQL String.</param>
    /// <param name="parameters">Filled with the Parameters for each field/value</param>
    /// <param name="addNew">Modifies the field names adding &quot;New&quot; to start of each field's name.</param>
    /// <param name="addModifiedSourceColumn">Modifies the SourceColumn by adding &quot;New&quot; to start of each field's name.</param>
    internal static void GetParameters(Hashtable fieldValues, ref string sql, ref DbParameter[] parameters, bool addNew, bool addModifiedSourceColumn)
    {
      // The incoming array is only checked for null and is then replaced by a new array of
      // fieldValues.Count. Parameter i matches the i-th key in the hashtable's own enumeration
      // order, and sql is neither read nor changed here.
      if (parameters == null)
        throw new ArgumentNullException("parameters");
      IEnumerator cursor = fieldValues.Keys.GetEnumerator();
      cursor.MoveNext();
      parameters = new DbParameter[fieldValues.Count];

      for (int i = 0; i <= fieldValues.Count - 1; i++)
      {
        // OleDb parameters are positional and all named "?". Other providers use the prefix
        // registered in AddedProviders when present, else "@", with "New" after the prefix when
        // addNew is true, so the key Name with addNew gives @NewName.
        switch (DataBase.ProviderName)
        {
          case "System.Data.OleDb":
            parameters[i] = new OleDbParameter();
            parameters[i].ParameterName = "?";
            break;
          default:
            parameters[i] = DataBase.Factory.CreateParameter();
            if (DataBase.AddedProviders.ContainsKey(DataBase.ProviderName))
            {
              if (addNew)
              {
                if (cursor.Current != null)
                  parameters[i].ParameterName = DataBase.AddedProviders[DataBase.ProviderName].ParameterPrefix + "New" + cursor.Current.ToString();
              }
              else
              {
                if (cursor.Current != null)
                  parameters[i].ParameterName = DataBase.AddedProviders[DataBase.ProviderName].ParameterPrefix + cursor.Current.ToString();
              }
            }
            else if (addNew)
            {
              if (cursor.Current != null)
                parameters[i].ParameterName = "@New" + cursor.Current.ToString();
            }
            else
            {
              if (cursor.Current != null)
                parameters[i].ParameterName = "@" + cursor.Current.ToString();
            }
            break;
        }
        if (cursor.Current != null)
        {
          parameters[i].Value = fieldValues[cursor.Current.ToString()];
          // SourceColumn keeps the plain field name unless addModifiedSourceColumn puts "New" in
          // front. The builders use it to find the field's column, value and decode entry.
          parameters[i].SourceColumn = (addModifiedSourceColumn ? "New" : "") + cursor.Current.ToString();
        }
        cursor.MoveNext();
      }
    }

    internal static string GetSaveExpression(DbParameter[] parameters, Dictionary<string, string> saveExpressions, int i, string saveExpression)
    {
      // A decode entry that is missing, null or empty leaves the caller's default expression in
      // place.
      if (saveExpressions != null && saveExpressions.ContainsKey(parameters[i].SourceColumn) && saveExpressions[parameters[i].SourceColumn] != null && saveExpressions[parameters[i].SourceColumn] != "")
        saveExpression = saveExpressions[parameters[i].SourceColumn];
      return saveExpression;
    }

    internal static void GetSqlRowDeleteInternal(string tableName, Hashtable oldFieldValues, bool useOptimisticLocking, string[] primaryKeys, ref string sql, ref DbParameter[] parameters, Dictionary<string, bool> visualizations, Dictionary<string, string> decodes)
    {
      // sql must be non-null on entry although it is overwritten.
      if (sql == null)
        throw new ArgumentNullException("sql");

      sql = "DELETE FROM " + tableName + " WHERE ";
      Hashtable usedFields = ExtractUsedOldFieldValues(oldFieldValues, useOptimisticLocking, primaryKeys);
      try
      {
        // Errors from building the conditions, such as having no usable field, are recorded in
        // DbError and rethrown wrapped.
        GetWhereInternal(usedFields, ref sql, ref parameters, visualizations, decodes);
      }
      catch (Exception exception)
      {
        DataBase.DbError = exception;
        throw ExceptionThrower.CreateException("Error in GetSqlRowDelete", exception);
      }
    }

    internal static void GetSqlRowInsertInternal(string tableName, Hashtable newFieldValues, out string sql, ref DbParameter[] parameters, Dictionary<string, string> valueGenerator, Dictionary<string, string> decodes, Dictionary<string, bool> visualizations, bool[] isFieldCounter)
    {
      // Field names come from the visualizations keys in dictionary order, which is the order used
      // to index isFieldCounter in GetInsertFieldsInternal.
      string[] fieldNames = new string[visualizations.Keys.Count];
      int i = 0;
      foreach (string visualizationName in visualizations.Keys)
      {
        fieldNames[i] = visualizationName;
        i++;
      }
      sql = "INSERT INTO " + tableName + CommandTextBuilderInternal.GetInsertFieldsInternal(newFieldValues, fieldNames, isFieldCounter, visualizations);

      try
      {
        CommandTextBuilderInternal.GetInsertValuesInternal(newFieldValues, ref sql, ref parameters, valueGenerator, decodes);
      }
      catch (Exception exception)
      {
        DataBase.DbError = exception;
        throw ExceptionThrower.CreateException("Error in GetSqlRowInsert", exception);
      }
    }

    internal static string GetSqlRowSelectInternal(string tableName, DbParameter[] parameters)
    {
      string sqlString = "SELECT * FROM " + tableName + " WHERE ";
      for (int i = 0; i <= parameters.Length - 1; i++)
      {
        string originalFieldName;
        if (!string.IsNullOrEmpty(parameters[i].SourceColumn))
          originalFieldName = parameters[i].SourceColumn;
        else if (parameters[i].ParameterName.Substring(0, 1) == ":" || // Oracle
                 parameters[i].ParameterName.Substring(0, 1) == "@")   // SQL Server
          originalFieldName = parameters[i].ParameterName.Substring(1, parameters[i].ParameterName.Length - 1);
        else
          originalFieldName = parameters[i].ParameterName;

        sqlString += originalFieldName + "=" + parameters[i].ParameterName + " AND ";
      }
      sqlString = sqlString.Substring(0, sqlString.Length - 4);
      return sqlString;
    }

    internal static void GetSqlRowSelectInternal(string tableName, Hashtable oldFieldValues, out string sql, ref DbParameter[] parameters, Dictionary<string, bool> visualizations, Dictionary<string, string> decodes)
    {
      sql = "select * from " + tableName + " WHERE ";
      // An empty array is passed in, so the result holds only the WHERE parameters.
      DbParameter[] parNewParan = new DbParameter[0];

      CommandTextBuilderInternal.GetWhereInternal(oldFieldValues, ref sql, ref parNewParan, visualizations, decodes);

      parameters = parNewParan;
    }

    internal static void GetSqlRowUpdateInternal(string tableName, Hashtable newFieldValues, Hashtable oldFieldValues, bool useOptimisticLocking, out string sql, ref DbParameter[] parameters, string[] primaryKeys, Dictionary<string, bool> visualizations, Dictionary<string, string> decodes, Dictionary<string, bool> isCounterField)
    {
      Hashtable usedFields = CommandTextBuilderInternal.ExtractUsedOldFieldValues(oldFieldValues, useOptimisticLocking, primaryKeys);
      sql = "UPDATE " + tableName;

      DbParameter[] setParams;
      Hashtable modifiedFields = new Hashtable();
      IEnumerator cursor = newFieldValues.Keys.GetEnumerator();
      cursor.MoveNext();

      for (int i = 0; i <= newFieldValues.Count - 1; i++)
      {
        if (HaveToProcessField(parameters, visualizations, i))
        {
          if (cursor.Current != null)
          {
            // A null new value is compared as DBNull.Value, so it counts as unchanged only when
            // the old value is DBNull.Value. Changed fields go into modifiedFields, with DBNull
            // for nulls.
            object newFieldValue = newFieldValues[cursor.Current.ToString()] ?? System.DBNull.Value;
            object oldFieldValue = oldFieldValues[cursor.Current.ToString()];
            if (!newFieldValue.Equals(oldFieldValue))
              modifiedFields.Add(cursor.Current.ToString(), newFieldValue == System.DBNull.Value ? System.DBNull.Value
                                                                                                 : newFieldValues[cursor.Current.ToString()]);
          }
        }
        cursor.MoveNext();
      }
      // An update with no changed field throws rather than sending an empty SET.
      if (modifiedFields.Count <= 0)
        throw ExceptionThrower.CreateException(DataLibrary.Utility.StringResource.GetString("Non ci sono informazioni da aggiornare."));

      CommandTextBuilderInternal.GetUpdateSetInternal(modifiedFields, ref sql, out setParams, primaryKeys, decodes, visualizations, isCounterField);

      DbParameter[] whereParams = new DbParameter[0];
      // The WHERE is built after the SET because GetUpdateSetInternal ends the text with " WHERE
      // ".
      CommandTextBuilderInternal.GetWhereInternal(usedFields, ref sql, ref whereParams, visualizations, decodes);

      // Merges the parameters of the SET and of the WHERE
      parameters = new DbParameter[setParams.Length + whereParams.Length];
      // SET parameters come first and WHERE parameters follow, matching their order in the text.
      for (int i = 0; i <= setParams.Length - 1; i++)
        parameters[i] = setParams[i];
      for (int i = 0; i <= whereParams.Length - 1; i++)
        parameters[i + setParams.Length] = whereParams[i];
    }

    internal static string[] GetStringArrayFromSelectInternal(string sqlSelect, DbParameter[] parameters)
    {
      DbDataReader dataReader;
      StringCollection names;
      string[] returnValue;

      // Collects the first column of each row as a string, and the reader is closed once all rows
      // are read.
      dataReader = DataReaderUtility.GetDataReader(sqlSelect, parameters);
      names = new StringCollection();
      
      while (dataReader.Read())
        names.Add(DbConvert.ToString(dataReader[0]));

      returnValue = new string[names.Count];
      names.CopyTo(returnValue, 0);
      dataReader.Close();

      return returnValue;
    }

    internal static string[] GetStringArrayFromSelectInternal(ref string sqlSelect, object[] parameterValues)
    {
      // Each value becomes an AnsiString parameter named from Par plus its index. The caller's
      // array entry is overwritten with that parameter's name, so string.Format puts the names
      // into the {0}, {1} placeholders; for "... WHERE A={0}" with one value, {0} becomes the name
      // built for Par0.
      DbParameter[] parBug = new DbParameter[parameterValues.Length];

      for (int i = 0; i < parameterValues.Length; i++)
      {
        parBug[i] = ParameterUtility.GetParameter<DbParameter>("Par" + i.ToString(), DbType.AnsiString, parameterValues[i]);
        parameterValues[i] = parBug[i].ParameterName;
      }

      sqlSelect = string.Format(sqlSelect, parameterValues);

      return GetStringArrayFromSelectInternal(sqlSelect, parBug);
    }

    internal static void GetUpdateSetInternal(Hashtable fieldValues, ref string sql, out DbParameter[] parameters, string[] primaryKeys, Dictionary<string, string> decodes, Dictionary<string, bool> visualizations, Dictionary<string, bool> isCounterField)
    {
      // The parameters carry "New" in their names, so they stay distinct from the plain-named
      // WHERE parameters for the same fields.
      parameters = new DbParameter[fieldValues.Count];
      GetParameters(fieldValues, ref sql, ref parameters, true, false);

      DbParameter[] returnValue = new DbParameter[fieldValues.Count];
      sql = sql + " SET ";
      int deletedParameters = 0;
      bool isAnyFieldSet = false;
      for (int i = 0; i <= fieldValues.Count - 1; i++)
      {
        bool isPrimaryKey = false;
        if (visualizations != null)
        {
          // A field is left out of SET only when visualizations is non-null, isCounterField marks
          // it as a counter, and it is one of the primary keys. In that case isCounterField must
          // hold every field name, or its indexer throws.
          if (isCounterField[parameters[i].SourceColumn])
          {
            for (int primaryKeyIndex = 0; primaryKeyIndex <= primaryKeys.Length - 1; primaryKeyIndex++)
            {
              if (parameters[i].SourceColumn == primaryKeys[primaryKeyIndex])
              {
                isPrimaryKey = true;
                break;
              }
            }
          }
        }
        if (!isPrimaryKey)
        {
          string saveExpression = "{0}";
          saveExpression = GetSaveExpression(parameters, decodes, i, saveExpression);
          sql = sql + parameters[i].SourceColumn + " = " + string.Format(saveExpression, parameters[i].ParameterName) + ", ";
          // Kept parameters are packed toward the front while deletedParameters counts the skipped
          // ones, and the array is then copied into one of the kept length.
          returnValue[i - deletedParameters] = parameters[i];
          isAnyFieldSet = true;
        }
        else
          deletedParameters = deletedParameters + 1;
      }
      if (!isAnyFieldSet)
        throw ExceptionThrower.CreateException(DataLibrary.Utility.StringResource.GetString("Nessun dato da aggiornare"));

      returnValue = ArrayHelper<DbParameter>.CopyArray(returnValue, new DbParameter[returnValue.Length - deletedParameters]);
      parameters = returnValue;

      // The trailing ", " is cut and " WHERE " is appended, so a WHERE clause must follow.
      sql = sql.Substring(0, sql.Length - 2) + " WHERE ";
    }

    internal static string GetWhereInternal(DbParameter[] parameters)
    {
      // Starting from a single space keeps AND off the first condition, and no parameters gives
      // the always-true 1=1. Parameters @A and @B on columns A and B give " A=@A AND B=@B".
      string returnValue = " ";
      if (parameters == null || parameters.Length == 0)
        returnValue = "1=1";
      else
      {
        foreach (DbParameter p in parameters)
        {
          if (returnValue != " ")
            returnValue += " AND ";
          returnValue = returnValue + p.SourceColumn + "=" + p.ParameterName;
        }
      }
      return returnValue;
    }

    /// <summary>
    /// Builds a where statement
    /// </summary>
    internal static void GetWhereInternal(WritableTuplet<string, object>[] values, out DbParameter[] parameters, out string returnValue)
    {
      parameters = new DbParameter[values.Length];
      for (int i = 0; i < values.Length; i++)
        parameters[i] = ParameterUtility.GetParameter<DbParameter>(values[i].Item1, DbType.AnsiString, values[i].Item2);
      returnValue = GetWhereInternal(parameters);
    }

    /// <summary>
    /// Builds a where statement
    /// </summary>
    internal static void GetWhereInternal(Dictionary<string, object> values, out DbParameter[] parameters, out string returnValue)
    {
      parameters = new DbParameter[values.Count];
      int i = 0;
      foreach (string fieldName in values.Keys)
      {
        parameters[i] = ParameterUtility.GetParameter<DbParameter>(fieldName, DbType.AnsiString, values[fieldName]);
        i++;
      }
      returnValue = GetWhereInternal(parameters);
    }

    internal static void GetWhereInternal(Hashtable fieldValues, ref string sql, ref DbParameter[] parameters, Dictionary<string, bool> visualizations, Dictionary<string, string> decodes)
    {
      parameters = ArrayHelper<DbParameter>.CopyArray(parameters, new DbParameter[fieldValues.Count]);
      // Parameters use plain names without "New", so they do not collide with the SET parameters
      // of an update.
      GetParameters(fieldValues, ref sql, ref parameters, false, false);
      int nullsCount = 0;
      for (int i = 0; i <= fieldValues.Count - 1; i++)
      {
        if (HaveToProcessField(parameters, visualizations, i))
        {
          // A DBNull value becomes an IS NULL test with no parameter. Fields that visualizations
          // does not mark true, and every field when visualizations is null, are left out. Both
          // cases null the slot and count it.
          if (fieldValues[parameters[i].SourceColumn] != null && fieldValues[parameters[i].SourceColumn] is DBNull)
          {
            sql = sql + parameters[i].SourceColumn + " IS NULL AND ";
            parameters[i] = null;
            nullsCount++;
          }
          else
          {
            // Passing null as the default lets a missing or empty decode fall back to the plain
            // parameter name.
            string saveExpression = GetSaveExpression(parameters, decodes, i, null);
            if (saveExpression == null || saveExpression == "")
              saveExpression = "{0}";
            sql = sql + parameters[i].SourceColumn + " = " + string.Format(saveExpression, parameters[i].ParameterName) + " AND ";
          }
        }
        else
        {
          parameters[i] = null;
          nullsCount++;
        }
      }
      // The surviving parameters are packed into an array of fieldValues.Count minus nullsCount,
      // so three fields with one DBNull leave two parameters.
      DbParameter[] newParams = new DbParameter[fieldValues.Count - 1 - nullsCount + 1];
      int actualParams = 0;
      for (int i = 0; i <= fieldValues.Count - 1; i++)
      {
        if (parameters[i] != null)
        {
          newParams[actualParams] = parameters[i];
          actualParams++;
        }
      }
      parameters = newParams;
      // With no conditions there is no row to name, and the WHERE would be left empty.
      if (!sql.EndsWith(" AND "))
        throw ExceptionThrower.CreateException(DataLibrary.Utility.StringResource.GetString("Nessun campo per la condizione."));
      // This removes the last "AND ", leaving a trailing space.
      sql = sql.Substring(0, sql.Length - 4);
    }

    internal static bool HaveToProcessField(DbParameter[] parameters, Dictionary<string, bool> fieldsToProcess, int i)
    {
      // A null dictionary processes no field, and a field missing from a non-null dictionary
      // throws KeyNotFoundException.
      bool shouldProcess = false;
      if (fieldsToProcess != null)
        shouldProcess = fieldsToProcess[parameters[i].SourceColumn];
      return shouldProcess;
    }
  }
}
