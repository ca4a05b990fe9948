using System;
using System.Collections.Generic;
using System.Data;
using System.Data.Common;
using DataLibrary.DataAccess.SimpleDataAccess.Utility;
using DataLibrary.HelperClasses;
using System.Linq;
using DataLibrary.Collections;

namespace DataLibrary.DataAccess.DataBaseSchema
{
    /// <summary>
    /// Keeps per-prefix settings in web application and session state, and loads or saves cached
    /// arrays through the config file named at construction.
    /// </summary>
    public class PropertyValueUtility
    {

        string _prefix;

        string _configFile;

        public PropertyValueUtility(string prefix,string configFile)
        {
            _prefix=prefix;
            _configFile=configFile;
        }

        public bool IsLoaded
        {
            get
            {
                // A missing flag is stored as false before the cast, so the unboxing cast never
                // sees null.
                if(WebForms.HttpContext.Application[_prefix + "_IsLoaded"] == null)
                {
                    WebForms.HttpContext.Application[_prefix + "_IsLoaded"]=false;
                }
                return (bool)WebForms.HttpContext.Application[_prefix + "_IsLoaded"];
            }
            set
            {
                WebForms.HttpContext.Application[_prefix + "_IsLoaded"]=value;
            }
        }

        public string ConfigFile
        {
            get
            {
                // The session value wins over the constructor value, so one session can point at
                // another config file without touching other sessions.
                if(WebForms.HttpContext.Session[_prefix + "_ConfigFile"] == null)
                {
                    WebForms.HttpContext.Session[_prefix + "_ConfigFile"]=_configFile;
                }
                return (string)WebForms.HttpContext.Session[_prefix + "_ConfigFile"];
            }
            set
            {
                WebForms.HttpContext.Session[_prefix + "_ConfigFile"]=value;    
            }
        }


        internal string KeyName
        {
            get
            {
                // The key name is stored once in application state and defaults to the prefix plus
                // "_InCache", for example "SchemaUtility_InCache".
                if(WebForms.HttpContext.Application[_prefix + "_KeyName"] == null)
                {
                    WebForms.HttpContext.Application[_prefix + "_KeyName"]=_prefix + "_InCache";   
                }
                return (string)WebForms.HttpContext.Application[_prefix + "_KeyName"];
            }
        }

	
        public List<string> ObjectsInCache
        {
            get
            {
                // The list is created on first read and then shared by every caller through
                // application state, so additions made through this getter persist.
                if(WebForms.HttpContextInternal.Application[_prefix + "_InCacheList"] == null)
                {
                    WebForms.HttpContextInternal.Application[_prefix + "_InCacheList"]=new List<string>();
                }
                return (List<string>)WebForms.HttpContextInternal.Application[_prefix + "_InCacheList"];
            }
        }

	

        /// <summary>
        /// Returns the pipe-separated list of cached object names; on a miss it is read from the
        /// config file under the same key, with an empty string as the fallback.
        /// </summary>
        public string GetStringToSearch()
        {
            string stringToSearch = WebForms.HttpContextInternal.Application[KeyName] as string;
            if(string.IsNullOrEmpty(stringToSearch))
            {
                DataLibrary.Utility.PropertyValues.PropertyValueAsker values = new DataLibrary.Utility.PropertyValues.PropertyValueAsker(ConfigFile);
                WebForms.HttpContext.Application[KeyName]=values.Items_NonStatic[KeyName, ""];

                // Read back from application state rather than from the asker so that the returned
                // value is the one every later reader will see.
                stringToSearch = WebForms.HttpContext.Application[KeyName] as string;
            }
            return stringToSearch;
        }

        /// <summary>
        /// Loads cached arrays from the config file once per application; later calls return at
        /// once while IsLoaded is true.
        /// </summary>
        public void LoadValuesFromConfigFile(WritableTuplet<string, Type>[] collectionNames, string[] objectNames)
        {
            if(IsLoaded)
            {
                return;
            }

            string stringToSearch=GetStringToSearch();

            string[] keys=null;

            // A null search string leaves keys null, which skips loading but still marks the state
            // as loaded.
            if(stringToSearch!=null)
            {
                keys = stringToSearch.Split('|');
            }
      
            if(!string.IsNullOrEmpty(ConfigFile) && keys!=null)
            {
                for(int iKeyIndex=0;iKeyIndex<keys.Length;iKeyIndex++)
                {
                    string key=keys[iKeyIndex];
                    
                    // Empty entries come from leading, trailing or doubled pipes, e.g. "A||B"
                    // splits into "A", "", "B".
                    if(!string.IsNullOrEmpty(key))
                    {
                        WritableTuplet<string, Type, Object>[] collectionItems=new WritableTuplet<string, Type, Object>[collectionNames.Length];
                        
                        for(int i=0;i<collectionNames.Length;i++)
                        {
                            // Entry names are the object key, a dash and the collection name, e.g.
                            // "Orders-FieldNames"; the same scheme is used when saving and
                            // clearing.
                            collectionItems[i]=WritableTuplet<string, Type, Object>.Create(key + "-" + collectionNames[i].Item1, collectionNames[i].Item2, null);
                        }
                
                        WritableTuplet<string, Type, Object>[] namesItems=new WritableTuplet<string, Type, object>[objectNames.Length];
                        
                        for(int i=0;i<objectNames.Length;i++)
                        {
                            namesItems[i]=WritableTuplet<string, Type, Object>.Create(key + "-" + objectNames[i], typeof(string), null);
                        }
                        
                        DataLibrary.Collections.NameIntCollection applicationState=WebForms.HttpContextInternal.Application;
                    	ArraySerializer.LoadFromProperyValues(ConfigFile, ObjectsInCache, KeyName, namesItems, collectionItems, applicationState);
                    }
                }
            }
            
            // Set even when nothing was loaded, so a missing config file is not retried on every
            // call.
            IsLoaded=true;
        }
        
        /// <summary>
        /// Registers the table in the cached-object list and writes its values under "table-name"
        /// keys; duplicates in the list are avoided by the linear search.
        /// </summary>
        public void SaveIfModified(string tableName, WritableTuplet<string, string>[] stringValues, WritableTuplet<string, Array>[] arrayValues)
        {   
            lock(ObjectsInCache)
            {
                bool found=false;
                for(int i=0;i<ObjectsInCache.Count;i++)
                {
                    if(ObjectsInCache[i]==tableName)
                    {
                        found=true;
                        break;
                    }
                }
                
                if(!found)
                {
                    ObjectsInCache.Add(tableName);
                }
            }
               
            // With no config file the table is still registered in the cache list, but nothing is
            // written.
            if(!string.IsNullOrEmpty(ConfigFile))
            {
                WritableTuplet<string, object>[] stringValuesToSave=new WritableTuplet<string, object>[stringValues.Length];
                for(int i=0;i<stringValues.Length;i++)
                {
                    stringValuesToSave[i]=WritableTuplet<string, object>.Create(tableName + "-" + stringValues[i].Item1, stringValues[i].Item2);
                }
                
                WritableTuplet<string, Array>[] arrayValuesToSave=new WritableTuplet<string, Array>[arrayValues.Length];
                for(int i=0;i<arrayValues.Length;i++)
                {
                    arrayValuesToSave[i]=WritableTuplet<string, Array>.Create(tableName + "-" + arrayValues[i].Item1, arrayValues[i].Item2);
                }
                
                DataLibrary.Collections.NameIntCollection applicationState=WebForms.HttpContextInternal.Application;          
                lock(ObjectsInCache)
                {
                    ArraySerializer.SaveAsProperyValues(ConfigFile, KeyName, ObjectsInCache, stringValuesToSave, arrayValuesToSave, applicationState);
                }
            }
        }

    }



    /// <summary>
    /// Utility class for saving object informations, such as type, PK, unique key and nullable information.
    /// </summary>
    public class SchemaUtility
    {

        /// <summary>
        /// Whether previously serialized data has been loaded
        /// </summary>
        public static bool IsLoaded
        {
            // Delegates to the shared instance with prefix "SchemaUtility", so the flag lives in
            // application state.
            get
            {
                return SchemaUtilityInternal._propertyValueUtility.IsLoaded;
            }
        
            set
            {
                SchemaUtilityInternal._propertyValueUtility.IsLoaded=value;
            }
        }

        public static string ConfigFile
        {
            get
            {
                return SchemaUtilityInternal._propertyValueUtility.ConfigFile;
            }
            set
            {
                SchemaUtilityInternal._propertyValueUtility.ConfigFile=value;
            }
        }


        /// <summary>
        /// Used to get cached tables
        /// </summary>
        public static List<string> TablesWithSchemaInCache
        {
            get
            {   
                return SchemaUtilityInternal._propertyValueUtility.ObjectsInCache;
            }
        }

        /// <summary>
        /// Used to get metadata of database
        /// </summary>
        public static TableMetadata Metadata
        {
            get
            {   
                // Metadata is per session, unlike the schema arrays, which are per application.
                if(WebForms.HttpContextInternal.Session["SchemaUtility_MetaData"]==null)
                {
                    WebForms.HttpContextInternal.Session["SchemaUtility_MetaData"]=new TableMetadata();
                }
                return (TableMetadata)WebForms.HttpContextInternal.Session["SchemaUtility_MetaData"];
            }
        }

        /// <summary>
        /// Checks for a foreign key existance in a table
        /// </summary>
        /// <param name="tableName">Name of table to check</param>
        /// <param name="relationName">Name of relation</param>
        /// <returns>True/False</returns>
        public static bool CheckForeignKeyExistance(string tableName, string relationName)
        {
            DataTable dt = DbSchema.GetRelations();
            // The names are placed straight into a DataTable filter, so a quote inside a name
            // breaks the expression; the relation name matches as a prefix.
            return dt.Select(String.Format("TABLE_NAME='{0}' and CONSTRAINT_NAME like '{1}%'", tableName, relationName)).Length > 0;
        }

        /// <summary>
        /// Checks for existance of primary key
        /// </summary>
        /// <param name="tableName">Name of table</param>
        /// <returns>True/False</returns>
        public static bool CheckPrimaryKeyExistance(string tableName)
        {   
            return SchemaUtilityInternal.CheckPrimaryKeyExistanceInternal(tableName);
        }

        /// <summary>
        /// Checks if a table exists or not
        /// </summary>
        /// <param name="tableName">Name of table to check</param>
        /// <returns>Returns true/false depending on whether the table exists</returns>
        public static bool CheckTableExistance(string tableName)
        {
            DataTable dt = DbSchema.GetTables();
            return dt.Select(String.Format("TABLE_NAME='{0}'", tableName)).Length > 0;
        }

        /// <summary>
        /// Checks for a unique key existance in a table
        /// </summary>
        /// <param name="tableName">Name of table to check</param>
        /// <param name="fieldName">Name of field</param>
        /// <returns>True/False</returns>
        public static bool CheckUniqueKeyExistance(string tableName, string fieldName)
        {   
            return SchemaUtilityInternal.CheckUniqueKeyExistanceInternal(tableName, fieldName);
        }

        /// <summary>
        /// Clears cached information
        /// </summary>
        public static void Clear()
        {   
            // Only clears the application entries; the names stay in the cached-object list.
            List<string> objectsInCache = SchemaUtilityInternal._propertyValueUtility.ObjectsInCache;
            lock(objectsInCache)
            {
                foreach(string tableName in objectsInCache)
                {
                    Clear(tableName);
                }
            }
        }

        /// <summary>
        /// Clears cached information
        /// </summary>
        /// <param name="tableName">Name of table</param>
        public static void Clear(string tableName)
        {
            // AllowDbNulls and IsAutoIncrement entries are not cleared here, unlike
            // RemoveSchemaFromCache.
            WebForms.HttpContextInternal.Application[tableName + "-FieldNames"]=null;
            WebForms.HttpContextInternal.Application[tableName + "-FieldTypes"]=null;
            WebForms.HttpContextInternal.Application[tableName + "-PrimaryKeys"]=null;
            WebForms.HttpContextInternal.Application[tableName + "-ColumnSizes"]=null;
            WebForms.HttpContextInternal.Application[tableName + "-UniqueKeys"]=null;
        }

        /// <summary>
        /// Drops all foreign keys
        /// </summary>
        public static void DropForeignKeys()
        {
            DataTable dt = DbSchema.GetRelations();
            for(int i = 0; i < dt.Rows.Count; i++)
            {
                SetUtility.SetData(string.Format("ALTER TABLE {0} DROP CONSTRAINT {1}",
                                                 dt.Rows[i]["TABLE_NAME"], dt.Rows[i]["CONSTRAINT_NAME"]));
            }
        }

        /// <summary>
        /// Drops all tables
        /// </summary>
        public static void DropTables()
        {
            // Foreign keys are dropped first so that tables referenced by others can be dropped in
            // any order.
            DropForeignKeys();
            DataTable dt = DbSchema.GetTables();
            for(int i = 0; i < dt.Rows.Count; i++)
            {
                // Only rows whose type contains "TABLE" are dropped, which excludes views.
                if(((string)dt.Rows[i]["TABLE_TYPE"]).Contains("TABLE"))
                {
                    SetUtility.SetData(string.Format("DROP TABLE {0}",
                                                     dt.Rows[i]["TABLE_NAME"]));
                }
            }
        }

        /// <summary>
        /// Gets schema for data based on a select command
        /// </summary>
        /// <param name="sql">Select command string</param>
        /// <param name="databaseCommandType">CommandType of the DbCommand</param>
        /// <param name="parameters">Parameters</param>
        /// <returns>DbDataReader</returns>
        public static DbDataReader GetDataKeyInfo(string sql, CommandType databaseCommandType, params DbParameter[] parameters)
        {   
            return SchemaUtilityInternal.GetDataKeyInfoInternal(sql, databaseCommandType, parameters);
        }

        /// <summary>
        /// Gets field specific schema information
        /// </summary>
        /// <param name="tableName">Name of table</param>
        /// <param name="fieldName">Name of field</param>
        /// <param name="fieldType">Type of field</param>
        /// <param name="isInPrimaryKey">Whether the field was in the primary key list</param>
        /// <param name="columnSize">ColumnSize</param>
        /// <param name="isInUniqueKey">Whether the field was in the unique key list</param>
        /// <param name="allowDbNull">Whether the field is nullable</param>
        /// <returns>True if the field was found</returns>
        public static bool GetFieldSchema(string tableName, string fieldName, out Type fieldType, out bool isInPrimaryKey, out int columnSize, out bool isInUniqueKey, out bool allowDbNull)
        {   
            bool result;
            SchemaUtilityInternal.GetFieldSchemaInternal(tableName, fieldName, out fieldType, out isInPrimaryKey, out columnSize, out isInUniqueKey, out allowDbNull, out result);
            return result;
        }

        /// <summary>
        /// Returns the schema DataTable only when it was read from the database; on a cache hit the
        /// table is null and only the arrays are filled.
        /// </summary>
        public static DataTable GetSchema(string tableName, out string[] fieldNames, out Type[] fieldTypes, out string[] primaryKeys, out int[] columnSizes, out string[] uniqueKeys, out bool[] allowDbNulls, out bool[] isAutoIncrement)
        {   
            DataTable tmp;

            SchemaUtilityInternal.GetSchemaInternal(tableName, out fieldNames, out fieldTypes, out primaryKeys, out columnSizes, out uniqueKeys, out allowDbNulls, out isAutoIncrement, out tmp, SchemaUtilityInternal._propertyValueUtility.KeyName, SchemaUtilityInternal._propertyValueUtility.ConfigFile, SchemaUtilityInternal._propertyValueUtility.ObjectsInCache);

            return tmp;
        }

        /// <summary>
        /// Gets schema info from an select command
        /// </summary>
        /// <param name="selectString">The select command</param>
        /// <param name="fieldName">Names of fields in select command</param>
        /// <param name="fieldType">Type of fields</param>
        /// <param name="primaryKeys">Names of primary key fields</param>
        /// <param name="columnSizes">Size of columns</param>
        /// <param name="uniqueKeys">UniqueKeys fields in Select command</param>
        /// <param name="allowDbNull">Whether the fields are nullable</param>
        /// <param name="isAutoIncrement">AutoIncrement fields</param>
        /// <param name="parameters">Parameters used in Select command</param>
        /// <returns>DataTable with schema</returns>
        public static DataTable GetSchemaFromSelect(string selectString, out string[] fieldName, out Type[] fieldType, out string[] primaryKeys, out int[] columnSizes, out string[] uniqueKeys, out bool[] allowDbNull, out bool[] isAutoIncrement, params DbParameter[] parameters)
        {   
            DataTable schemaTable;
            SchemaUtilityInternal.GetSchemaFromSelectInternal(selectString, parameters, out fieldName, out fieldType, out primaryKeys, out columnSizes, out uniqueKeys, out allowDbNull, out isAutoIncrement, out schemaTable);
            return schemaTable;
        }

        /// <summary>
        /// Removes the schema info associated with the specified tablename
        /// </summary>
        /// <param name="tableName">Name of the table</param>
        public static void RemoveSchemaFromCache(string tableName)
        {
            List<string> tablesWithSchemaInCache = TablesWithSchemaInCache;
            string[] vals = new string[] { tableName + "-FieldNames", tableName + "-FieldTypes", tableName + "-PrimaryKeys", 
            tableName + "-ColumnSizes", tableName + "-UniqueKeys", 
            tableName + "-AllowDbNulls", tableName + "-IsAutoIncrement"};

            for(int i = 0; i < vals.Length; i++)
            {
                WebForms.HttpContextInternal.Application.Remove(vals[i]);
            }

            // Removes the name from the shared list so that a later GetSchema reads the table
            // again.
            lock(tablesWithSchemaInCache)
            {
                if(tablesWithSchemaInCache.Contains(tableName))
                {
                    tablesWithSchemaInCache.Remove(tableName);
                }
            }

        }

        /// <summary>
        /// Searches the tableNames string used in a select command, to return the index, if it is found
        /// </summary>
        /// <param name="tableNames">Table names to search amongst</param>
        /// <param name="stringToSearch">The string to search in</param>
        /// <returns>Index of table in tableNames</returns>
        public static int SearchTableName(List<string> tableNames, string stringToSearch)
        {   
            return SchemaUtilityInternal.SearchTableNameInternal(tableNames, stringToSearch);
        }

    }
}
