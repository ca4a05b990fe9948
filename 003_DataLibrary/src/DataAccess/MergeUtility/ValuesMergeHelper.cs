/*
 * Public entry points that write arrays of column-value pairs instead of DataRows. Every method
 * forwards to ValuesMergeHelperInternal, and the short overloads fill in a null pre-save hook or a
 * fresh SQL template. Three event handlers are kept in the session under fixed keys, so each
 * session has its own handlers. Several arguments taken by value here are passed on by ref, so
 * replacements the internal code makes to them stay in local copies and never reach the caller.
 */
using System;

using DataLibrary.Delegates;
using DataLibrary.DataAccess.SimpleDataAccess.Utility;

namespace DataLibrary.DataAccess.MergeUtility
{
    /// <summary>
    /// It wraps some of the binary Functionalities for listing merge data purposes. It is highly improbable that you need to use any of this code. This is meant to be internally used
    /// in the framework.
    /// </summary>
    public class ValuesMergeHelper
    {
        /// <summary>
        /// Returns whatever the session holds under DataRowDeleted cast to ValuesHandler; a stored
        /// value of another type makes the getter throw InvalidCastException, and assigning null
        /// stores null.
        /// </summary>
        public static ValuesHandler DataRowDeleted
        {
            get
            {
                return (ValuesHandler)WebForms.HttpContextInternal.Session["DataRowDeleted"];
            }
            set
            {
                WebForms.HttpContextInternal.Session["DataRowDeleted"] = value;
            }
        }
        /// <summary>
        /// Same session-backed pattern, under the key ValuesInserted.
        /// </summary>
        public static ValuesHandler ValuesInserted
        {
            get
            {
                return (ValuesHandler)WebForms.HttpContextInternal.Session["ValuesInserted"];
            }
            set
            {
                WebForms.HttpContextInternal.Session["ValuesInserted"] = value;
            }
        }
        /// <summary>
        /// Same session-backed pattern, under the key ValuesUpdated.
        /// </summary>
        public static ValuesHandler ValuesUpdated
        {
            get
            {
                return (ValuesHandler)WebForms.HttpContextInternal.Session["ValuesUpdated"];
            }
            set
            {
                WebForms.HttpContextInternal.Session["ValuesUpdated"] = value;
            }
        }
        /// <summary>
        /// Overload with no pre-save hook; its parameter order differs from the full overload,
        /// which takes primaryKeys last.
        /// </summary>
        public static bool DeleteFromValues(DataLibrary.DataAccess.SimpleDataAccess.Utility.WritableTuplet<string, object>[] columnValues, string tableName, string sourceTableName, string[] primaryKeys, string[] columnsUsedInWhere, ref string deleteSql)
        {
            return DeleteFromValues(columnValues, tableName, sourceTableName, columnsUsedInWhere, ref deleteSql, null, primaryKeys);
        }
        public static bool DeleteFromValues(DataLibrary.DataAccess.SimpleDataAccess.Utility.WritableTuplet<string, object>[] columnValues, string tableName, string sourceTableName, string[] columnsUsedInWhere, ref string deleteSql, ProcessValuesBeforeSaveHandler processValuesBeforeSave, string[] primaryKeys)
        {
            // columnsUsedInWhere is a by-value parameter, so changes made through the internal ref
            // stay local, while deleteSql is returned to the caller for reuse.
            return ValuesMergeHelperInternal.DeleteFromValuesInternal(columnValues, tableName, sourceTableName, ref columnsUsedInWhere, ref deleteSql, processValuesBeforeSave, primaryKeys);
        }
        /// <summary>
        /// Starts from a null insertSql, so the statement is built anew on every call; the ref
        /// overload lets one template serve many rows.
        /// </summary>
        public static bool InsertFromValues(DataLibrary.DataAccess.SimpleDataAccess.Utility.WritableTuplet<string, object>[] columnValues, string tableName, ProcessValuesBeforeSaveHandler processValuesBeforeSave, bool ignoreCounters, string[] primaryKeys, DataLibrary.DataAccess.SimpleDataAccess.Utility.WritableTuplet<string, object>[] otherFieldValues)
        {
            string insertSql = null;
            return InsertFromValues(columnValues, tableName, ref insertSql, ignoreCounters, processValuesBeforeSave, primaryKeys, otherFieldValues);
        }
        public static bool InsertFromValues(DataLibrary.DataAccess.SimpleDataAccess.Utility.WritableTuplet<string, object>[] columnValues, string tableName, ref string insertSql, bool ignoreCounters, ProcessValuesBeforeSaveHandler processValuesBeforeSave, string[] primaryKeys, DataLibrary.DataAccess.SimpleDataAccess.Utility.WritableTuplet<string, object>[] otherFieldValues)
        {
            // columnValues and primaryKeys are passed by ref to the internal method but are local
            // copies here.
            return ValuesMergeHelperInternal.InsertFromValuesInternal(ref columnValues, tableName, ref insertSql, ignoreCounters, processValuesBeforeSave, ref primaryKeys, otherFieldValues);
        }
        public static int MergeFromValues(Type[] valuseTypes, DataLibrary.DataAccess.SimpleDataAccess.Utility.WritableTuplet<string, object>[][] tableValues, string targetTableName, DataLibrary.DataAccess.SimpleDataAccess.Utility.WritableTuplet<string, object>[][] deletedRows, string sourceTableName,
            string[] primaryKeys, DataLibrary.DataAccess.SimpleDataAccess.Utility.WritableTuplet<string, object>[] otherFieldValues, bool ignoreCounters)
        {
            // Reorders the arguments, putting deletedRows before targetTableName and
            // ignoreCounters before the keys, and supplies no hook.
            return MergeFromValues(valuseTypes, tableValues, deletedRows, targetTableName, sourceTableName, ignoreCounters, null, primaryKeys, otherFieldValues);
        }
        /// <summary>
        /// otherFieldValues is a params array, so callers may list extra field values inline;
        /// passing none gives an empty array.
        /// </summary>
        public static int MergeFromValues(Type[] valuseTypes, DataLibrary.DataAccess.SimpleDataAccess.Utility.WritableTuplet<string, object>[][] sourceValues, DataLibrary.DataAccess.SimpleDataAccess.Utility.WritableTuplet<string, object>[][] deletedRows, string targetTableName, string sourceTableName,
            bool ignoreCounters, ProcessValuesBeforeSaveHandler processValuesBeforeSave, string[] primaryKeys, params DataLibrary.DataAccess.SimpleDataAccess.Utility.WritableTuplet<string,object>[] otherFieldValues)
        {
            return ValuesMergeHelperInternal.MergeFromValuesInternal(valuseTypes, sourceValues, deletedRows, targetTableName, sourceTableName, ignoreCounters, processValuesBeforeSave, ref primaryKeys, otherFieldValues);
        }
        public static bool UpdateFromValues(DataLibrary.DataAccess.SimpleDataAccess.Utility.WritableTuplet<string, object>[] newDataRow, DataLibrary.DataAccess.SimpleDataAccess.Utility.WritableTuplet<string, object>[] originalDataRow, string tableName, string sourceTableName, string[] primaryKeys, string[] columnsUsedInWhere, ref string updateSql)
        {
            // Single-row update with no pre-save hook.
            return UpdateFromValues(newDataRow, originalDataRow, tableName, sourceTableName, primaryKeys, columnsUsedInWhere, ref updateSql, null);
        }
        public static bool UpdateFromValues(DataLibrary.DataAccess.SimpleDataAccess.Utility.WritableTuplet<string, object>[] rowWithNewValues, DataLibrary.DataAccess.SimpleDataAccess.Utility.WritableTuplet<string, object>[] rowWithOriginalValues, string tableName, string sourceTableName, string[] primaryKeys, string[] columnsUsedInWhere, ref string updateSql, ProcessValuesBeforeSaveHandler processValuesBeforeSave)
        {
            return ValuesMergeHelperInternal.UpdateFromValuesInternal(rowWithNewValues, rowWithOriginalValues, tableName, sourceTableName, primaryKeys, ref columnsUsedInWhere, ref updateSql, processValuesBeforeSave);

        }
        public static int UpdateFromValues(DataLibrary.DataAccess.SimpleDataAccess.Utility.WritableTuplet<string, object>[][] tableValues, string tableName, string sourceTableName, string[] primaryKeys, string targetTableName)
        {
            // Table-wide update with no pre-save hook.
            return UpdateFromValues(tableValues, tableName, sourceTableName, primaryKeys, targetTableName, null);
        }
        public static int UpdateFromValues(DataLibrary.DataAccess.SimpleDataAccess.Utility.WritableTuplet<string, object>[][] tableValues, string tableName, string sourceTableName, string[] primaryKeys, string targetTableName, ProcessValuesBeforeSaveHandler processRowBeforeSave)
        {
            // The ref to primaryKeys points at this method's copy, so any default keys chosen
            // internally are not returned.
            return ValuesMergeHelperInternal.UpdateFromValuesInternal(tableValues, tableName, sourceTableName, ref primaryKeys, targetTableName, processRowBeforeSave);
        }

    }
}
