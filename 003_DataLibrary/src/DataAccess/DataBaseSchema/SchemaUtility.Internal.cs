/*
 * Caches each table's column schema (names, types, primary and unique key members, sizes,
 * nullability, auto-increment) in application state under keys of the form "table-Collection" and
 * answers questions from it. GetSchemaInternal first loads saved settings once, then returns the
 * cached arrays if the table is listed and its FieldNames entry is present. Otherwise it runs a
 * zero-row select through GetSchemaFromSelectInternal, which executes via GetDataKeyInfoInternal
 * with key-info behaviour and turns the provider's schema table into parallel arrays, then hands
 * the arrays to SaveIfModified. The two Check methods clear the table's cache entries first, so
 * they force a database read. All methods share the static _propertyValueUtility.
 */
using System;
using System.Collections.Generic;
using System.Data;
using System.Data.Common;
using System.Linq;
using DataLibrary.DataAccess;
using DataLibrary.DataAccess.Internal;
using DataLibrary.DataAccess.SimpleDataAccess.Utility;
using DataLibrary.DataAccess.Utility;
using DataLibrary.HelperClasses;
using DataLibrary.Collections;
using DataLibrary.Utility.Array;

namespace DataLibrary.DataAccess.DataBaseSchema
{
    /// <summary>
    /// Internal utility class for saving object informations, such as type, PK, unique key and nullable information.
    /// </summary>
    internal class SchemaUtilityInternal
    {

        /// <summary>
        /// Single instance shared by every method here and by SchemaUtility's public properties;
        /// its prefix keys the loaded flag, the key name and the cached-table list in application
        /// state.
        /// </summary>
        internal static PropertyValueUtility _propertyValueUtility=new PropertyValueUtility("SchemaUtility", "DbSchema.config");

        internal static bool CheckPrimaryKeyExistanceInternal(string tableName)
        {
            // Clear nulls the FieldNames entry, so the GetSchema call below reads the schema from
            // the database instead of returning cached arrays.
            SchemaUtility.Clear(tableName);
            string[] fieldNames;
            Type[] fieldTypes;
            string[] primaryKeys;
            int[] columnSizes;
            string[] uniqueKeys;
            bool[] allownulls;
            bool[] isAutoIncrement;
            SchemaUtility.GetSchema(tableName, out fieldNames, out fieldTypes, out primaryKeys, out columnSizes, out uniqueKeys, out allownulls, out isAutoIncrement);
            // A table counts as having a primary key when at least one column had IsKey set in the
            // schema read.
            return !(primaryKeys == null || primaryKeys.Length == 0);
        }

        internal static bool CheckUniqueKeyExistanceInternal(string tableName, string fieldName)
        {
            // Clearing first forces a fresh database read, as in CheckPrimaryKeyExistanceInternal.
            SchemaUtility.Clear(tableName);
            string[] fieldNames;
            Type[] fieldTypes;
            string[] primaryKeys;
            int[] columnSizes;
            string[] uniqueKeys;
            bool[] allowdbnulls;
            bool[] isAutoIncrement;
            SchemaUtility.GetSchema(tableName, out fieldNames, out fieldTypes, out primaryKeys, out columnSizes, out uniqueKeys, out allowdbnulls, out isAutoIncrement);
            bool result = false;

            if(uniqueKeys != null)
            {
                foreach(string list in uniqueKeys)
                {
                    // Exact ordinal comparison against fieldName as passed; unlike
                    // GetFieldSchemaInternal, no trimming or upper-casing is applied.
                    if(list == fieldName)
                    {
                        result = true;
                        break;
                    }
                }
            } else
            {
                return false;
            }

            return result;
        }

        /// <summary>
        /// Returns an open reader with key information, or null when no connection could be
        /// initialised; a null result makes GetSchemaFromSelectInternal throw DataBase.DbError.
        /// </summary>
        internal static DbDataReader GetDataKeyInfoInternal(string sql, CommandType databaseCommandType, DbParameter[] parameters)
        {
            DbDataReader reader = null;
            // Reset so that a later check of DbError reflects only this call.
            DataBase.DbError = null;

            DbConnection dbConnection;
            DbCommand dbCommand;

            InternalDataBaseUtility.InitializeConnectionCommandInternal(out dbConnection, out dbCommand);
            
            if(dbConnection != null)
            {
                dbCommand.CommandType = databaseCommandType;
                dbCommand.CommandText = sql;
                
                if(parameters != null)
                {
                    foreach(DbParameter par in parameters)
                    {
                        dbCommand.Parameters.Add(par);
                    }
                }
                
                // Tracks whether this call opened the connection, so a failure closes only a
                // connection it opened and leaves one opened elsewhere alone.
                bool openedHere = false;
                try
                {
                    if(dbCommand.Connection.State != ConnectionState.Open)
                    {
                        try
                        {
                            dbCommand.Connection.Open();
                            openedHere = true;
                        }
                        catch(Exception e)
                        {
                            DataBase.DbError = e;
                            throw ExceptionThrower.CreateException("Error opening Connection", e);
                        }

                        // The initialisation hook runs only when the connection was opened here,
                        // not on an already-open connection.
                        if(DataBase.InitializeOnOpen != null)
                        {
                            DataBase.InitializeOnOpen(dbCommand.Connection);
                        }

                    }

                    // The command text is passed through the filter immediately before execution,
                    // after parameters have been attached.
                    string comSql=InternalDataBaseUtility.FilterCommandInternal(dbCommand.CommandText);
                    
                    dbCommand.CommandText = comSql;
                    
                    // With CloseConnection, closing the reader also closes the connection, so the
                    // caller owns the connection through the reader and must close it.
                    reader = dbCommand.ExecuteReader(CommandBehavior.KeyInfo | CommandBehavior.CloseConnection);

                }
                catch(Exception ex)
                {
                    DataBase.DbError = ex;
                    if(openedHere)
                    {
                        dbCommand.Connection.Close();
                    }
                    // The message embeds a description of the command that failed, including its
                    // text after filtering.
                    throw ExceptionThrower.CreateException("Error in GetDataKeyInfo\n" + CommandDescriber.GetCommandDescription(dbCommand) + "\n" + ex.Message, ex);
                }
            }

            return reader;
        }

        /// <summary>
        /// Returns the field name as used for matching (trimmed and upper-cased when
        /// ConvertNamesToUpperCase is set); returnVal is false when there is no schema, the name is
        /// null or no column matches, and the out values then keep the defaults set below. Example:
        /// with upper-casing on, " id " becomes "ID", matches fieldNames[2], and type, size and
        /// nullability come from index 2 of their arrays.
        /// </summary>
        internal static string GetFieldSchemaInternal(string tableName, string fieldName, out Type fieldType, out bool isInPrimaryKey, out int columnSize, out bool isInUniqueKey, out bool allowDbNull, out bool returnVal)
        {
            allowDbNull = true;
            fieldType = null;
            isInPrimaryKey = false;
            isInUniqueKey = false;
            // -1 marks "no size known" when the field is not found.
            columnSize = -1;

            string[] fieldNames;
            Type[] fieldTypes;
            string[] primaryKeys;
            int[] columnSizes;
            string[] uniqueKeys;
            bool[] allowDbNulls;
            bool[] isAutoIncrement;
            SchemaUtility.GetSchema(tableName, out fieldNames, out fieldTypes, out primaryKeys, out columnSizes, out uniqueKeys,
                                    out allowDbNulls, out isAutoIncrement);

            if(fieldNames == null || fieldName == null)
            {
                returnVal = false;
                return fieldName;
            }

            if(DataBase.ConvertNamesToUpperCase)
            {
                fieldName = fieldName.ToUpper().Trim();
            }
            
            int index = -1;
            for(int i = 0; i < fieldNames.Length; i++)
            {
                // The second clause also trims and upper-cases the stored name, so a stored "Id "
                // still matches "ID" when upper-casing is on.
                if(fieldName == fieldNames[i] || (fieldName == fieldNames[i].ToUpper().Trim() && DataBase.ConvertNamesToUpperCase))
                {
                    index = i;
                    break;
                }
            }

            if(index < 0)
            {
                returnVal = false;
                return fieldName;
            }

            // Every entry is checked without breaking; primaryKeys and uniqueKeys must be non-null
            // here, which the database path guarantees by starting them as empty arrays.
            foreach(string tmpPKLst in primaryKeys)
            {
                if(tmpPKLst.Trim() == fieldName || (DataBase.ConvertNamesToUpperCase && tmpPKLst.ToUpper().Trim() == fieldName))
                {
                    isInPrimaryKey = true;
                }
            }

            foreach(string tmpUqLst in uniqueKeys)
            {
                if(tmpUqLst.Trim() == fieldName || (DataBase.ConvertNamesToUpperCase && tmpUqLst.ToUpper().Trim() == fieldName))
                {
                    isInUniqueKey = true;
                }
            }

            // The same index is valid for all the parallel arrays because
            // GetSchemaFromSelectInternal compacts them together.
            fieldType = fieldTypes[index];
            columnSize = columnSizes[index];
            allowDbNull = allowDbNulls[index];
            returnVal = true;
            return fieldName;
        }

        /// <summary>
        /// Describes the seven per-table collections and their element types; the suffixes must
        /// match the ones GetSchemaInternal reads and saves. LoadValuesFromConfigFile returns at
        /// once when IsLoaded is set, so the config file is read only once.
        /// </summary>
        static void LoadSchemaUtilitySettings()
        {
            WritableTuplet<string, Type>[] collectionNames=new WritableTuplet<string, Type>[]{WritableTuplet<string, Type>.Create("FieldNames", typeof(string)), WritableTuplet<string, Type>.Create("FieldTypes", typeof(Type)), WritableTuplet<string, Type>.Create("PrimaryKeys", typeof(string)), WritableTuplet<string, Type>.Create("ColumnSizes", typeof(int)), WritableTuplet<string, Type>.Create("UniqueKeys", typeof(string)), WritableTuplet<string, Type>.Create("AllowDbNulls", typeof(bool)), WritableTuplet<string, Type>.Create("IsAutoIncrement", typeof(bool))};
            // No single string values are stored per table, only the arrays.
            string[] objectNames=new string[]{};
            
            _propertyValueUtility.LoadValuesFromConfigFile(collectionNames, objectNames);
        }

        internal static void GetSchemaInternal(string tableName, out string[] fieldNames, out Type[] fieldTypes, out string[] primaryKeys, out int[] columnSizes, out string[] uniqueKeys, out bool[] allowDbNulls, out bool[] isAutoIncrement, out DataTable tmp, string keyName, string configFile, List<string> collection)
        {
            // Loading runs before the cache lookup so that schema saved to the config file is
            // already in application state.
            LoadSchemaUtilitySettings();
        
            fieldNames = null;
            fieldTypes = null;
            primaryKeys = null;
            columnSizes = null;
            uniqueKeys = null;
            allowDbNulls = null;
            isAutoIncrement = null;
            
            // The '|'-separated list of table names that have saved schema, as split in
            // LoadValuesFromConfigFile.
            string stringToSearch=_propertyValueUtility.GetStringToSearch();
            
            // True when the table name is not in the cached-name list, or its arrays were cleared
            // (Clear, RemoveSchemaFromCache), which forces a database read.
            bool repopulate = ArraySerializer.KeyValueNotContainsName(ref stringToSearch, tableName) || WebForms.HttpContextInternal.Application[tableName + "-FieldNames"] == null;

            if(!repopulate)
            {
                fieldNames = (string[])WebForms.HttpContextInternal.Application[tableName + "-FieldNames"];
                fieldTypes = (Type[])WebForms.HttpContextInternal.Application[tableName + "-FieldTypes"];
                primaryKeys = (string[])WebForms.HttpContextInternal.Application[tableName + "-PrimaryKeys"];
                columnSizes = (int[])WebForms.HttpContextInternal.Application[tableName + "-ColumnSizes"];
                uniqueKeys = (string[])WebForms.HttpContextInternal.Application[tableName + "-UniqueKeys"];
                allowDbNulls = (bool[])WebForms.HttpContextInternal.Application[tableName + "-AllowDbNulls"];
                isAutoIncrement = (bool[])WebForms.HttpContextInternal.Application[tableName + "-IsAutoIncrement"];

                // Cached names are upper-cased so lookups against upper-cased field names match,
                // as on the database path; these loops require all three arrays to be non-null.
                if(DataBase.ConvertNamesToUpperCase)
                {
                    for(int i = 0; i < fieldNames.Length; i++)
                    {
                        fieldNames[i] = fieldNames[i].ToUpper();
                    }
                    
                    for(int i = 0; i < primaryKeys.Length; i++)
                    {
                        primaryKeys[i] = primaryKeys[i].ToUpper();
                    }
                    
                    for(int i = 0; i < uniqueKeys.Length; i++)
                    {
                        uniqueKeys[i] = uniqueKeys[i].ToUpper();
                    }
                    
                }

                // A cache hit returns no DataTable; the provider's schema table is only available
                // when the schema was read from the database.
                tmp = null;
                return;
            }

            try
            {
                // The "WHERE 0=1" condition returns no rows, so only the column metadata is
                // fetched; tableName is concatenated into the SQL as given.
                tmp = SchemaUtility.GetSchemaFromSelect("SELECT * FROM " + tableName + " WHERE 0=1", out fieldNames, out fieldTypes, out primaryKeys, out columnSizes, out uniqueKeys, out allowDbNulls, out isAutoIncrement);
            }
            finally
            {
                // Runs whether or not the read succeeded, always registering tableName in the
                // cached-table list and passing whatever arrays the out variables hold.
                WritableTuplet<string, string>[] stringValue=new WritableTuplet<string, string>[0];
                WritableTuplet<string, Array>[] arrayValue=new WritableTuplet<string, Array>[]{WritableTuplet<string, Array>.Create("FieldNames", fieldNames), WritableTuplet<string, Array>.Create("FieldTypes", fieldTypes), WritableTuplet<string, Array>.Create("PrimaryKeys", primaryKeys), WritableTuplet<string, Array>.Create("ColumnSizes", columnSizes), WritableTuplet<string, Array>.Create("UniqueKeys", uniqueKeys), WritableTuplet<string, Array>.Create("AllowDbNulls", allowDbNulls), WritableTuplet<string, Array>.Create("IsAutoIncrement", isAutoIncrement)};
                // SaveIfModified adds the table to the cached-name list and, when a config file is
                // set, writes the arrays under "table-Collection" keys.
                _propertyValueUtility.SaveIfModified(tableName, stringValue, arrayValue);
            }

        }

        /// <summary>
        /// Turns the schema of a select into parallel per-column arrays plus separate primary and
        /// unique key name lists, then removes duplicate names from each.
        /// </summary>
        internal static void GetSchemaFromSelectInternal(string selectString, DbParameter[] parameters, out string[] fieldName, out Type[] fieldType, out string[] primaryKeys, out int[] columnSizes, out string[] uniqueKeys, out bool[] allowDbNull, out bool[] isAutoIncrement, out DataTable schemaTable)
        {
            DbDataReader reader = SchemaUtility.GetDataKeyInfo(selectString, CommandType.Text, parameters);
            if(reader == null)
            {
                // A null reader means no connection was available; the recorded error is rethrown.
                throw DataBase.DbError;
            }

            schemaTable = reader.GetSchemaTable();

            if(schemaTable == null)
            {
                throw ExceptionThrower.CreateException("Unable to get schema!");
            }

            // The schema table is already detached from the reader, so closing here, which also
            // closes the connection, is done before the rows are processed.
            reader.Close();
            fieldName = new string[schemaTable.Rows.Count];
            fieldType = new Type[schemaTable.Rows.Count];
            // Key lists start empty and grow by one element for each matching column.
            primaryKeys = new string[0];
            uniqueKeys = new string[0];
            columnSizes = new int[schemaTable.Rows.Count];
            allowDbNull = new bool[schemaTable.Rows.Count];
            isAutoIncrement = new bool[schemaTable.Rows.Count];
            int index = 0;

            foreach(DataRow row in schemaTable.Rows)
            {
                fieldName[index] = Convert.ToString(row["ColumnName"]);

                if(DataBase.ConvertNamesToUpperCase)
                {
                    fieldName[index] = fieldName[index].ToUpper();
                }

                columnSizes[index] = Convert.ToInt32(row["ColumnSize"]);

                // A size of 0 is replaced from the numeric metadata. Example: NumericPrecision 10
                // and NumericScale 2 give 10, then 11; a precision of 255 leaves the size at 0,
                // and a scale outside 1 to 254 adds nothing.
                if(columnSizes[index] == 0)
                {
                    if(Convert.ToInt32(row["NumericPrecision"]) != 255)
                    {
                        columnSizes[index] = Convert.ToInt32(row["NumericPrecision"]);
                    }

                    if(Convert.ToInt32(row["NumericScale"]) < 255 && Convert.ToInt32(row["NumericScale"]) > 0)
                    {
                        columnSizes[index]++;
                    }
                }
                
                fieldType[index] = (Type)row["DataType"];
                
                allowDbNull[index] = (Boolean)row["AllowDBNull"];

                // Providers whose schema table has no IsAutoIncrement column yield false for every
                // column.
                isAutoIncrement[index] = (row.Table.Columns.Contains("IsAutoIncrement")) && (Boolean)row["IsAutoIncrement"];

                // IsKey is filled in because the reader was run with key-info behaviour.
                if(Convert.ToBoolean(row["IsKey"]))
                {
                    primaryKeys = ArrayHelper<string>.CopyArray(primaryKeys, new string[primaryKeys.Length + 1]);
                    // ColumnName is re-read from the row and upper-cased separately rather than
                    // copied from fieldName.
                    primaryKeys[primaryKeys.Length - 1] = Convert.ToString(row["ColumnName"]);

                    if(DataBase.ConvertNamesToUpperCase)
                    {
                        primaryKeys[primaryKeys.Length - 1] = primaryKeys[primaryKeys.Length - 1].ToUpper();
                    }

                }

                if(Convert.ToBoolean(row["IsUnique"]))
                {
                    uniqueKeys = ArrayHelper<string>.CopyArray(uniqueKeys, new string[uniqueKeys.Length + 1]);
                    uniqueKeys[uniqueKeys.Length - 1] = Convert.ToString(row["ColumnName"]);

                    if(DataBase.ConvertNamesToUpperCase)
                    {
                        uniqueKeys[uniqueKeys.Length - 1] = uniqueKeys[uniqueKeys.Length - 1].ToUpper();
                    }
                }

                index++;
            }


            // Later duplicates are nulled and the first occurrence kept. Example:
            // ["ID","NAME","ID"] nulls index 2 with a count of 1, and compaction yields
            // ["ID","NAME"] with the other arrays taken from indexes 0 and 1. With upper-casing
            // on, "Id" and "ID" count as duplicates.
            int numOfNullsOrDuplicates = 0;

            for(index = 0; index < fieldName.Length; index++)
            {
                for(int i = index + 1; i < fieldName.Length; i++)
                {
                    if(fieldName[index] != null && fieldName[index] == fieldName[i])
                    {
                        fieldName[i] = null;

                        numOfNullsOrDuplicates++;
                    }
                }
            }

            if(numOfNullsOrDuplicates > 0)
            {
                // Names, sizes, types, allowDbNull and isAutoIncrement are compacted together, so
                // their indexes keep lining up after a duplicate.
                string[] tmpStrLst = new string[fieldName.Length - numOfNullsOrDuplicates];
                int[] tmpIntLst = new int[fieldName.Length - numOfNullsOrDuplicates];
                Type[] tmpTypLst = new Type[fieldName.Length - numOfNullsOrDuplicates];
                bool[] tmpNullLst = new bool[fieldName.Length - numOfNullsOrDuplicates];
                bool[] tmpAutoLst = new bool[fieldName.Length - numOfNullsOrDuplicates];
                index = 0;
                // The counter is reused as the write position in the compacted arrays.
                numOfNullsOrDuplicates = 0;
                for(; index < fieldName.Length; index++)
                {
                    if(fieldName[index] != null)
                    {
                        tmpStrLst[numOfNullsOrDuplicates] = fieldName[index];
                        tmpIntLst[numOfNullsOrDuplicates] = columnSizes[index];
                        tmpTypLst[numOfNullsOrDuplicates] = fieldType[index];
                        tmpNullLst[numOfNullsOrDuplicates] = allowDbNull[index];
                        tmpAutoLst[numOfNullsOrDuplicates] = isAutoIncrement[index];
                        numOfNullsOrDuplicates++;
                    }
                }

                fieldName = tmpStrLst;
                columnSizes = tmpIntLst;
                fieldType = tmpTypLst;
                allowDbNull = tmpNullLst;
                isAutoIncrement = tmpAutoLst;
            }

            // Primary key names are deduplicated the same way, keeping the first occurrence.
            numOfNullsOrDuplicates = 0;
            index = 0;

            for(; index < primaryKeys.Length; index++)
            {
                for(int i = index + 1; i < primaryKeys.Length; i++)
                {
                    if(primaryKeys[index] != null && primaryKeys[index] == primaryKeys[i])
                    {
                        primaryKeys[i] = null;
                        numOfNullsOrDuplicates++;
                    }
                }
            }

            if(numOfNullsOrDuplicates > 0)
            {
                string[] tmpStrLst = new string[primaryKeys.Length - numOfNullsOrDuplicates];
                index = 0;
                numOfNullsOrDuplicates = 0;

                for(; index < primaryKeys.Length; index++)
                {
                    if(primaryKeys[index] != null)
                    {
                        tmpStrLst[numOfNullsOrDuplicates] = primaryKeys[index];
                        numOfNullsOrDuplicates++;
                    }
                }
                primaryKeys = tmpStrLst;
            }

            // Unique key names are deduplicated the same way, keeping the first occurrence.
            numOfNullsOrDuplicates = 0;
            index = 0;

            for(; index < uniqueKeys.Length; index++)
            {
                for(int i = index + 1; i < uniqueKeys.Length; i++)
                {
                    if(uniqueKeys[index] != null && uniqueKeys[index] == uniqueKeys[i])
                    {
                        uniqueKeys[i] = null;
                        numOfNullsOrDuplicates++;
                    }
                }
            }

            if(numOfNullsOrDuplicates > 0)
            {
                string[] tmpStrLst = new string[uniqueKeys.Length - numOfNullsOrDuplicates];
                index = 0;
                numOfNullsOrDuplicates = 0;

                for(; index < uniqueKeys.Length; index++)
                {
                    if(uniqueKeys[index] != null)
                    {
                        tmpStrLst[numOfNullsOrDuplicates] = uniqueKeys[index];
                        numOfNullsOrDuplicates++;
                    }
                }
                uniqueKeys = tmpStrLst;
            }
        }

        /// <summary>
        /// Returns the index of the first name in tableNames that appears in stringToSearch
        /// preceded by a space and followed by a space, '(' or newline, or -1. Example: "SELECT *
        /// FROM Orders WHERE" with ["Customers","Orders"] returns 1. A name at the very start or
        /// end of the string is not matched, and stringToSearch must be non-null when the list has
        /// entries.
        /// </summary>
        internal static int SearchTableNameInternal(List<string> tableNames, string stringToSearch)
        {
            int index = -1;
            if (tableNames != null)
            {
                bool found = false;
                int i = 0;
                for (i = 0; i < tableNames.Count; i++)
                {
                    if (stringToSearch.Contains(" " + tableNames[i] + " ") || stringToSearch.Contains(" " + tableNames[i] + "(")
                        || stringToSearch.Contains(" " + tableNames[i] + "\n"))
                    {
                        found = true;
                        break;
                    }
                }
                // i holds the matching position only when the loop broke early; otherwise index
                // stays -1.
                if (found)
                {
                    index = i;
                }
            }
            else
            {
                index = -1;
            }
            return index;
        }
    }
}
