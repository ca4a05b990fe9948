using System;
using System.Collections;
using System.Collections.Generic;
using System.Data.Common;
using System.Linq;

using DataLibrary.DataAccess.DataBaseSchema;
using DataLibrary.DataAccess.Types;
using DataLibrary.DataAccess.SimpleDataAccess.Utility;
using DataLibrary.DataAccess.Internal;
using DataLibrary.HelperClasses;
using DataLibrary.Utility;
using DataLibrary.Utility.Array;

namespace DataLibrary.DataAccess.Utility
{
  /// <summary>
  /// Public facade that hands every call to CommandTextBuilderInternal.
  /// </summary>
  public class CommandTextBuilder
  {
    public static string GetColumnContainingName(string tableName, string partName)
    {
      return CommandTextBuilderInternal.GetColumnContainingNameInternal(tableName, partName);
    }

    /// <summary>
    /// On SqlClient this removes counter fields from fieldValues. The caller's table is changed.
    /// </summary>
    public static string GetInsertFields(Hashtable fieldValues, string[] fieldNames, bool[] isCounterField, Dictionary<string, bool> visualizations)
    {
      return CommandTextBuilderInternal.GetInsertFieldsInternal(fieldValues, fieldNames, isCounterField, visualizations);
    }

    public static void GetInsertValues(Hashtable fieldValues, ref string sql, ref DbParameter[] parameters, Dictionary<string, string> valueGenerator, Dictionary<string, string> decodes)
    {
      CommandTextBuilderInternal.GetInsertValuesInternal(fieldValues, ref sql, ref parameters, valueGenerator, decodes);
    }

    /// <summary>
    /// Creates a command to delete a table row.
    /// </summary>
    /// <param name="tableName">Table with the row to delete</param>
    /// <param name="oldFieldValues">List of fields with old (original) values</param>
    /// <param name="visualizations">Fields visualization list</param>
    /// <param name="primaryKeys">List of fields for key</param>
    /// <param name="sql">The SQL command object</param>
    /// <param name="parameters">Fila con los parametros del comando SQL</param>
    /// <param name="decodes">Functions to apply on the fields when saving</param>
    public static void GetSqlRowDelete(string tableName, Hashtable oldFieldValues, bool useOptimisticLocking, string[] primaryKeys, ref string sql, ref DbParameter[] parameters, Dictionary<string, bool> visualizations, Dictionary<string, string> decodes)
    {
      CommandTextBuilderInternal.GetSqlRowDeleteInternal(tableName, oldFieldValues, useOptimisticLocking, primaryKeys, ref sql, ref parameters, visualizations, decodes);
    }

    /// <summary>
    /// Creates a command to insert a new row.
    /// </summary>
    /// <param name="tableName">Table to insert</param>
    /// <param name="newFieldValues">List of fields with the new values</param>
    /// <param name="sql">The SQL command to execute </param>
    /// <param name="parameters">Parameters to include in the SQL command</param>
    /// <param name="valueGenerator">Functions that provide default values. If the field does not have a value a default one is assigned</param>
    /// <param name="decodes">Functions to apply on the fields when saving</param>
    /// <param name="visualizations">Fields visualization list</param>
    /// <param name="isFieldCounter">If true the field is specified as a counter.</param>
    public static void GetSqlRowInsert(string tableName, Hashtable newFieldValues, out string sql, ref DbParameter[] parameters, Dictionary<string, string> valueGenerator, Dictionary<string, string> decodes, Dictionary<string, bool> visualizations, bool[] isFieldCounter)
    {
      CommandTextBuilderInternal.GetSqlRowInsertInternal(tableName, newFieldValues, out sql, ref parameters, valueGenerator, decodes, visualizations, isFieldCounter);
    }

    /// <summary>
    /// Each parameter becomes "column=name" joined by AND. At least one parameter is needed.
    /// </summary>
    public static void GetSqlRowSelect(string tableName, out string sql, params DbParameter[] parameters)
    {
      sql = CommandTextBuilderInternal.GetSqlRowSelectInternal(tableName, parameters);
    }

    /// <summary>
    /// Creates a command for a select the information of a table row.
    /// </summary>
    /// <param name="tableName">Table is selected</param>
    /// <param name="newFieldValues">Not used for anything</param>
    /// <param name="oldFieldValues">List of fields with old (original) values</param>
    /// <param name="sql">The SQL command object to include the select text</param>
    /// <param name="parameters">Parameters to include in the SQL command</param>
    /// <param name="visualizations">Fields visualization list</param>
    /// <param name="decodes">Functions to apply on the fields when saving</param>
    public static void GetSqlRowSelect(string tableName, Hashtable newFieldValues, Hashtable oldFieldValues, out string sql, ref DbParameter[] parameters, Dictionary<string, bool> visualizations, Dictionary<string, string> decodes)
    {
      CommandTextBuilderInternal.GetSqlRowSelectInternal(tableName, oldFieldValues, out sql, ref parameters, visualizations, decodes);
    }

    /// <summary>
    /// Creates a command for an update the information of a row.
    /// </summary>
    /// <param name="tableName">Table with the row to update</param>
    /// <param name="newFieldValues">List of fields with the new values of each value</param>
    /// <param name="oldFieldValues">List of fields with old (original) values</param>
    /// <param name="sql">The SQL command object to include the select text</param>
    /// <param name="parameters">Parameters to include in the SQL command</param>
    /// <param name="primaryKeys">List of fields for key</param>
    /// <param name="visualizations">Fields visualization list</param>
    /// <param name="decodes">Functions to apply on the fields when saving</param>
    /// <param name="isCounterField">If true the field is specified as a counter.</param>
    public static void GetSqlRowUpdate(string tableName, Hashtable newFieldValues, Hashtable oldFieldValues, bool useOptimisticLocking, out string sql, ref DbParameter[] parameters, string[] primaryKeys, Dictionary<string, bool> visualizations, Dictionary<string, string> decodes, Dictionary<string, bool> isCounterField)
    {
      CommandTextBuilderInternal.GetSqlRowUpdateInternal(tableName, newFieldValues, oldFieldValues, useOptimisticLocking, out sql, ref parameters, primaryKeys, visualizations, decodes, isCounterField);
    }

    public static string[] GetStringArrayFromSelect(string sqlSelect, params DbParameter[] parameters)
    {
      return CommandTextBuilderInternal.GetStringArrayFromSelectInternal(sqlSelect, parameters);
    }

    /// <summary>
    /// Builds a String Collection from the first column of a select with parameters
    /// </summary>
    public static string[] GetStringArrayFromSelect(string sqlSelect, params object[] parameterValues)
    {
      // sqlSelect uses {0}, {1}… placeholders, which are replaced by the generated parameter names
      // Par0, Par1…
      return CommandTextBuilderInternal.GetStringArrayFromSelectInternal(ref sqlSelect, parameterValues);
    }

    /// <summary>
    /// Generates the SQL and the parameters of the SET part
    /// </summary>
    /// <param name="fieldValues">Dictionary with the names of the fields and the values for each</param>
    /// <param name="sql">Out - generated statement</param>
    /// <param name="parameters">Out - output parameters</param>
    /// <param name="primaryKeys">List of fields for key</param>
    /// <param name="decodes">Encodings to apply on the fields when updating</param>
    /// <param name="visualizations">Fields visualization list</param>
    /// <param name="isCounterField">If true the field is specified as a counter. It won't be updated</param>
    public static void GetUpdateSet(Hashtable fieldValues, ref string sql, out DbParameter[] parameters, string[] primaryKeys, Dictionary<string, string> decodes, Dictionary<string, bool> visualizations, Dictionary<string, bool> isCounterField)
    {
      CommandTextBuilderInternal.GetUpdateSetInternal(fieldValues, ref sql, out parameters, primaryKeys, decodes, visualizations, isCounterField);
    }

    /// <summary>
    /// With no parameters this returns "1=1", so the condition matches every row.
    /// </summary>
    public static string GetWhere(params DbParameter[] parameters)
    {
      return CommandTextBuilderInternal.GetWhereInternal(parameters);
    }

    /// <summary>
    /// Generates a list of conditions for each pair of field name and value
    /// </summary>
    /// <param name="values">List of field names and field values</param>
    /// <param name="parameters">Out - parameters used in the where</param>
    /// <returns>Where statement</returns>
    public static string GetWhere(out DbParameter[] parameters, params WritableTuplet<string, object>[] values)
    {
      string returnValue;
      CommandTextBuilderInternal.GetWhereInternal(values, out parameters, out returnValue);
      return returnValue;
    }

    /// <summary>
    /// Generates a list of conditions for each pair of field name and value
    /// </summary>
    /// <param name="values">List of field names and field values</param>
    /// <param name="parameters">Out - parameters used in the where</param>
    /// <returns>Where statement</returns>
    public static string GetWhere(out DbParameter[] parameters, Dictionary<string, object> values)
    {
      string returnValue;
      CommandTextBuilderInternal.GetWhereInternal(values, out parameters, out returnValue);
      return returnValue;
    }

    public static void GetWhere(Hashtable fieldValues, ref string sql, ref DbParameter[] parameters, Dictionary<string, bool> visualizations, Dictionary<string, string> decodes)
    {
      CommandTextBuilderInternal.GetWhereInternal(fieldValues, ref sql, ref parameters, visualizations, decodes);
    }
  }
}
