/*
 * Maps .NET objects onto database tables in both directions, building table mappings from a type's
 * properties or fields and producing CREATE TABLE, primary key, foreign key and unique-constraint
 * DDL that is either run at once or collected in m_SqlBuffer. ProcessTableGivenNamesInternal is
 * the main write path: it may first call BuildStatementsForDatabase, then ProcessValue gathers
 * column values into a dictionary, CompletePrimaryKeyValues supplies missing keys, SaveToDatabase
 * inserts or updates one row, and array and many-to-many members are saved afterwards with the
 * parent's keys. The read path starts at CreateAndValorizeTargetObjectInternal, which selects rows
 * by key and fills new instances, recursing into object-typed members. State shared across calls
 * is tablesMappings, m_TablesToCreate, m_ForeignKeysToCreate and m_SqlBuffer, and foreign keys
 * whose target table is not yet there wait in m_ForeignKeysToCreate until it is created.
 */
using System;
using System.Collections.Generic;
using System.Data.Common;
using System.Data;
using System.Reflection;
using System.Text;
using System.Xml.Serialization;
using System.Collections;
using DataLibrary.DataAccess.Attributes;
using DataLibrary.DataAccess.FromXml.TableMappings;
using DataLibrary.DataAccess.FromXml.Events;
using DataLibrary.DataAccess.ToFromDatabase;
using DataLibrary.DataAccess.DataBaseSchema;
using DataLibrary.DataAccess.TableValues;
using DataLibrary.DataAccess.Utility;
using DataLibrary.DataAccess.Types;
using DataLibrary.DataAccess.DDL;
using DataLibrary.DataAccess.SimpleDataAccess.Utility;
using DataLibrary.DataAccess.FromXml.MergeTableUtility;
using DataLibrary.DataAccess.Batch;
using DataLibrary.Properties;
using DataLibrary.Reflection;
using DataLibrary.HelperClasses;
using DataLibrary.Delegates;
using DataLibrary.StringHelpers;
using DataLibrary.WebForms;
using DataLibrary.StatementBuilder;

namespace DataLibrary.DataAccess.FromXml
{
    internal class MergeTableFromObjectInternal
    {
        #region Private Fields

        /// <summary>
        /// Foreign keys whose statement cannot run yet, keyed by the name of the table they
        /// reference; each entry pairs the foreign-key DDL with the referenced column name.
        /// CreateForeignKeysOnDatabase drains and removes an entry once that table has been
        /// created, or, when statements are buffered, at the end of BuildStatementsForDatabase.
        /// </summary>
        private readonly Dictionary<string, List<WritableTuplet<string, string>>> m_ForeignKeysToCreate =
            new Dictionary<string, List<WritableTuplet<string, string>>>();

        /// <summary>
        /// The value lives in the HTTP session through HttpContextInternal, not in the instance, so
        /// every instance in one session shares it. It sets the size of every String and AnsiString
        /// column in DoCreateTable and is the step used when widening columns. Until something sets
        /// it, the first read stores and returns 25.
        /// </summary>
        internal static int m_StringSize
        {
            get
            {
                // A missing session entry is written before the cast below, so the cast to int
                // never sees null.
                if (HttpContextInternal.Session["m_StringSize"] == null)
                {
                    HttpContextInternal.Session["m_StringSize"] = 25;
                }

                return (int)HttpContextInternal.Session["m_StringSize"];
            }
            set { HttpContextInternal.Session["m_StringSize"] = value; }
        }

        /// <summary>
        /// When true, each DDL statement runs at once through SetUtility.SetData. When false,
        /// statements are appended to m_SqlBuffer, and BuildStatementsForDatabase clears that
        /// buffer first.
        /// </summary>
        internal bool m_CreateImmediatly;

        internal string m_ErrorDetails;

        internal MergeTableFromObject m_MergeTableFromObject;

        internal WritableTuplet<string, string[]>[] m_TableNames;

        private readonly List<string> m_Tables = new List<string>();

        /// <summary>
        /// Collects DDL text when statements are not run at once. Entries end with
        /// BatchDataBaseUtility.ShortSeparatorString and a newline, and column-widening statements
        /// from the save path are appended here as well.
        /// </summary>
        internal StringBuilder m_SqlBuffer = new StringBuilder();

        /// <summary>
        /// Types reported by TablesMappingsInitializer for array-valued members and many-to-many
        /// links. ProcessArrayProperties finds an array property's element type here by comparing
        /// list type names.
        /// </summary>
        internal List<Type> m_ArrayTypes = new List<Type>();
        /// <summary>
        /// Stays null until the first TablesMappingsInitializer run, which fills it; a non-null
        /// value makes BuildStatementsForDatabase skip re-initialising. In each tuple, Item1 false
        /// marks a table that DoCreateTable must create, Item2 is the mapping key, Item3 the table
        /// name and Item4 the mapped field list.
        /// </summary>
        private List<WritableTuplet<bool, string, string, List<WritableTuplet<string, string, DbType, int>>>> m_TablesToCreate;

        internal bool m_UsePrefix;

        /// <summary>
        /// Chooses whether reflection works on properties or on fields, for mapping and for reading
        /// values.
        /// </summary>
        internal bool m_UseProperties;

        internal TableMappings.TableMappingsType tablesMappings;

        /// <summary>
        /// Ensures the table-existence check in ProcessTableGivenNamesInternal runs only on the
        /// first call for this instance.
        /// </summary>
        internal bool m_CheckDone;

        #endregion Internal Fields

        #region Public Events

        /// <summary>
        /// Raised through InformSaving before each row is saved, with a text naming the table and
        /// the values being written.
        /// </summary>
        public event MergeTableFromObject.InfoMessageEventHandler InfoMessage;

        /// <summary>
        /// Raised at the end of BuildStatementsForDatabase with the current mappings, whether or
        /// not any table was created.
        /// </summary>
        public event MergeTableFromObject.MappingEventHandler TablesCreated;

        #endregion Public Events

        #region Internal Constructors

        /// <summary>
        /// The mappings collection gets the owning MergeTableFromObject, and the existence check is
        /// left pending for the first ProcessTableGivenNamesInternal call.
        /// </summary>
        internal MergeTableFromObjectInternal(MergeTableFromObject mergeTableFromObject)
        {
            m_MergeTableFromObject = mergeTableFromObject;
            tablesMappings = new TableMappings.TableMappingsType(mergeTableFromObject);
            m_CheckDone = false;
        }

        #endregion Internal Constructors

        #region Public Properties

        public TableMappings.TableMappingsType TableMappings
        {
            get { return tablesMappings; }
        }

        #endregion Public Properties

        #region Private Methods

        /// <summary>
        /// Acts only when ExtractFieldNameSizeByAttributes returns attributes for the member; that
        /// call may rename propertyOrFieldName and set tableFieldSize. If the type already has a
        /// mapping, a field entry is added unless one exists for the property. Otherwise an empty
        /// mapping is created first and tableName is refreshed from it. The column name is patched
        /// through GetPatchedIdentifier and de-duplicated against the mapping's existing fields,
        /// and the DbType comes from the member's declared type.
        /// </summary>
        private void CompletePropertyFieldToTableFieldMapping(Type sourceType, ref string tableName,
                                                              Type propertyOrFieldType, ref string propertyOrFieldName,
                                                              MemberInfo memberInfo, out int tableFieldSize,
                                                              out object[] attributes)
        {
            // The size stays -1 when no attribute supplies one.
            tableFieldSize = -1;

            attributes = MergeTableFromObjectUtility.ExtractFieldNameSizeByAttributes(memberInfo, ref propertyOrFieldName,
                                                                                      ref tableFieldSize);

            if (attributes != null && attributes.Length > 0)
            {
                if (tablesMappings.ContainsKey(sourceType.Name))
                {
                    // Calling this again for the same member adds nothing, because an entry found
                    // by property name blocks a second one.
                    if (tablesMappings[sourceType.Name].FindIndexByPropertyName(propertyOrFieldName, false) < 0)
                    {
                        var fieldName = BatchDataBaseUtility.GetPatchedIdentifier(propertyOrFieldName, 0, false);

                        fieldName = MergeTableFromObjectUtility.GetFieldNameRemovingCollision(tablesMappings[sourceType.Name].PropertyTableFields, fieldName);

                        tablesMappings[sourceType.Name]
                            .PropertyTableFields.Add(
                                 new WritableTuplet<String, String, DbType, int>(propertyOrFieldName, fieldName,
                                                                     DbTypeMapper.ToDbType(propertyOrFieldType),
                                                                     tableFieldSize));
                    }
                }
                else
                {
                    // A mapping created here starts with an empty foreign-key list; foreign keys
                    // are added elsewhere.
                    WritableTuplet<string, string, Type, string, Type>[] fk =
                                new WritableTuplet<string, string, Type, string, Type>[0];

                    tablesMappings.Add(sourceType.Name,
                                       TableMapping.CreateAndAdd(tablesMappings, sourceType, tableName, null,                                                                               fk)
                        );

                    // Because tableName is passed by ref, the caller's table name follows the
                    // mapping that was just added.
                    tableName = SearcherUtility.GetMappedTableName(tablesMappings, m_MergeTableFromObject.TableNames,                                                    sourceType.Name);

                    var fieldName = BatchDataBaseUtility.GetPatchedIdentifier(propertyOrFieldName, 0, false);

                    fieldName = MergeTableFromObjectUtility.GetFieldNameRemovingCollision(tablesMappings[sourceType.Name].PropertyTableFields, fieldName);

                    tablesMappings[sourceType.Name]
                        .PropertyTableFields.Add(
                             new WritableTuplet<String, String, DbType, int>(propertyOrFieldName, fieldName,
                                                                 DbTypeMapper.ToDbType(propertyOrFieldType),
                                                                 tableFieldSize));
                }
            }
        }

        /// <summary>
        /// Exactly one output is non-null, which lets callers such as SetPropertyFieldValue tell
        /// properties from fields by the array they receive.
        /// </summary>
        internal static void GetTypePropertiesOrFields(bool useProperties, Type sourceType,
            out PropertyInfo[] properties, out FieldInfo[] fields)
        {
            if (useProperties)
            {
                properties = ReflectionHelper.GetAllProperties(sourceType, true, true, true, true);
                fields = null;
            }
            else
            {
                fields = ReflectionHelper.GetAllFields(sourceType, true, true, true, true);
                properties = null;
            }
        }

        /// <summary>
        /// Foreign keys are keyed by fieldMapping.Item1. A new key adds a definition and returns
        /// -1. For an existing key the definition is rebuilt but keeps its earlier TargetTableType,
        /// and the column at Item2 is located. If that column is missing, the target mapping's
        /// primary key column is used instead. The located field entry is renamed to Item1, so the
        /// column maps back to the foreign-key property, and its index is returned, or -1 if
        /// neither lookup succeeds.
        /// </summary>
        public static int AddForeignKeyDefinition(TableMappings.TableMappingsType tablesMappings,
                                                   WritableTuplet<String, String, Type, String, Type> fieldMapping,
                                                   TableMappings.TableMapping mapping)
        {
            var fkFound = -1;

            if (!mapping.ForeignKeys.ContainsKey(fieldMapping.Item1))
            {
                ForeignKeyDefinition definition = ForeignKeyDefinition.Create(
                    mapping, fieldMapping.Item2,
                    fieldMapping.Item3,
                    fieldMapping.Item4,
                    fieldMapping.Fifth);

                mapping.ForeignKeys.Add(fieldMapping.Item1, definition);
            }
            else
            {
                mapping.ForeignKeys[fieldMapping.Item1] =
                    ForeignKeyDefinition.Create(
                        mapping, fieldMapping.Item2,
                        mapping.ForeignKeys[fieldMapping.Item1].TargetTableType,
                        fieldMapping.Item4,
                        fieldMapping.Fifth);

                // The index is searched in the owner mapping, even in the fallback, where the name
                // being looked up comes from the target table's primary key.
                fkFound = mapping.FindIndexByFieldName(fieldMapping.Item2, false);

                if (fkFound < 0)
                {
                    string tableName = mapping.ForeignKeys[fieldMapping.Item1].TargetTableType.Name;

                    if (tablesMappings.ContainsKey(tableName))
                    {
                        fkFound =
                            mapping.FindIndexByFieldName(
                                tablesMappings[tableName]
                                    .FindFieldNameByPropertyName(
                                         tablesMappings[tableName].PrimaryKeyPropertyName), false);
                    }
                }

                if (fkFound >= 0)
                {
                    mapping.PropertyTableFields[fkFound].Item1 = fieldMapping.Item1;
                }
            }

            return fkFound;
        }

        /// <summary>
        /// Selects rows of the mapping named sourceTypeName that match the key values and builds
        /// one object per row. When sourceTypeName equals sourceType.Name, the last object built is
        /// returned, or null if no row matched. When they differ, sourceType is treated as an array
        /// type: each row becomes one element, and the array is returned, empty when no row
        /// matched.
        /// </summary>
        internal static object CreateAndValorizeTargetObjectInternal(
            MergeTableFromObject localMergeTableFromObject,
            Type sourceType, string sourceTypeName,
            WritableTuplet<string, Type>[] primaryKeys,
            object[] values)
        {
            object targetObject = null;

            DbDataReader dbDataReader = CreateSelectAndReadFromDatabase(localMergeTableFromObject, sourceTypeName, primaryKeys, values);

            PropertyInfo[] properties;
            FieldInfo[] fields;

            // Array mappings are stored under a list type name that differs from the array's Name,
            // so members are taken from the element type in that case.
            if (sourceType.Name == sourceTypeName)
            {
                localMergeTableFromObject.GetTypePropertiesOrFields(sourceType, out properties, out fields);
            }
            else
            {
                localMergeTableFromObject.GetTypePropertiesOrFields(sourceType.GetElementType(), out properties, out fields);
            }

            int itemCount = 0;

            Array array = null;

            Type elementType = null;

            if (sourceType.Name != sourceTypeName)
            {
                elementType = sourceType.GetElementType();

                array = Array.CreateInstance(elementType, 0);
            }

            // Each row allocates an array one element longer and copies the earlier elements, so
            // element order follows reader order. For example, three rows give arrays of length 1,
            // 2 and then 3.
            while (dbDataReader.Read())
            {
                itemCount++;

                ConstructorInfo constructorInfo;

                if (sourceType.Name != sourceTypeName)
                {
                    var oldArray = array;

                    array = Array.CreateInstance(elementType, itemCount);

                    for (int i = 0; i < oldArray.Length; i++)
                    {
                        array.SetValue(oldArray.GetValue(i), i);
                    }
                }

                if (elementType != null)
                {
                    constructorInfo = elementType.GetConstructor(new Type[0]);
                }
                else
                {
                    constructorInfo = sourceType.GetConstructor(new Type[0]);
                }

                // A type without a public parameterless constructor produces no object; in array
                // mode the slot grown for that row stays null.
                if (constructorInfo != null)
                {
                    targetObject = constructorInfo.Invoke(new object[0]);

                    if (sourceType.Name != sourceTypeName)
                    {
                        array.SetValue(targetObject, array.Length - 1);
                    }

                    bool processedFlag = false;

                    if (properties != null)
                    {
                        for (int ip = 0; ip < properties.Length; ip++)
                        {
                            Type type = properties[ip].PropertyType;

                            var name = properties[ip].Name;

                            // For array elements, each member is read through a second query on
                            // the element table, keyed by the outer row's value at column index 2,
                            // and that reader is closed after one row is read.
                            if (elementType != null)
                            {
                                var childDbDataReader = GetDbDataReaderChilds(localMergeTableFromObject, dbDataReader, elementType);

                                if (childDbDataReader.Read())
                                {
                                    processedFlag = ProcessPropertyOrField(localMergeTableFromObject, targetObject, name, properties, ip,
                                        elementType, childDbDataReader, type);
                                }
                                else
                                {
                                    // When no child row exists the member counts as processed,
                                    // which stops the field pass below.
                                    processedFlag = true;
                                }

                                childDbDataReader.Close();
                            }
                            else
                            {
                                processedFlag = ProcessPropertyOrField(localMergeTableFromObject, targetObject, name, properties, ip, sourceType,
                                    dbDataReader, type);
                            }
                        }
                    }

                    // processedFlag only reflects the last property handled. When properties is
                    // null it stays false, so the fields are processed.
                    if (fields != null)
                    {
                        if (!processedFlag)
                        {
                            for (int ifield = 0; ifield < fields.Length; ifield++)
                            {
                                var type = fields[ifield].FieldType;

                                var name = fields[ifield].Name;

                                if (elementType != null)
                                {
                                    var childDbDataReader = GetDbDataReaderChilds(localMergeTableFromObject, dbDataReader, elementType);

                                    if (childDbDataReader.Read())
                                    {
                                        ProcessPropertyOrField(localMergeTableFromObject, targetObject, name, fields, ifield, elementType, childDbDataReader, type);
                                    }

                                    childDbDataReader.Close();
                                }
                                else
                                {
                                    ProcessPropertyOrField(localMergeTableFromObject, targetObject, name, fields, ifield, sourceType, dbDataReader, type);
                                }
                            }
                        }
                    }
                }
            }

            // Nested calls open and close their own readers, so only this reader is closed here,
            // after every row has been consumed.
            dbDataReader.Close();

            if (sourceType.Name != sourceTypeName)
            {
                targetObject = array;
            }

            return targetObject;
        }

        /// <summary>
        /// Looks up the element table's primary key columns and passes one value, taken from column
        /// index 2 of the outer row, to CreateSelectAndReadFromDatabase.
        /// </summary>
        private static DbDataReader GetDbDataReaderChilds(MergeTableFromObject localMergeTableFromObject, DbDataReader dbDataReader, Type elementType)
        {
            var primaryKeysChildren = ImportExportUtility.GetTablePrimaryKeys(localMergeTableFromObject.TableMappings[elementType.Name].TableName);

            return CreateSelectAndReadFromDatabase(localMergeTableFromObject, elementType.Name, primaryKeysChildren, new[] { dbDataReader[2] });
        }

        /// <summary>
        /// For a basic member type, copies the mapped column from the current row, turning DBNull
        /// into null, and returns true. For any other type, finds the foreign key that links owner
        /// and member, reads its column from the row and recursively builds the member through
        /// CreateAndValorizeTargetObject, returning false. The result goes into the member through
        /// SetPropertyFieldValue.
        /// </summary>
        private static bool ProcessPropertyOrField(MergeTableFromObject localMergeTableFromObject, object targetObject,
                                                   string name,
                                                   MemberInfo[] fieldsOrProperties, int ip, Type sourceType,
                                                   DbDataReader dbDataReader, Type type)
        {
            bool processedFlag = false;

            var sourceTypeName = sourceType.Name;

            // Names ending in "[]" are array types, whose mappings are stored under
            // GetListTypeName.
            if (sourceTypeName.EndsWith("[]"))
            {
                sourceTypeName = sourceType.GetListTypeName();
            }

            TableMappings.TableMapping mappingSourceType = localMergeTableFromObject.TableMappings[sourceTypeName];

            // Both variables start as the same mapping object. mappingSourceType is reassigned
            // only when the member type is an array, so the reference comparison further down
            // tells array members apart from single-object members.
            TableMappings.TableMapping mapping = localMergeTableFromObject.TableMappings[sourceTypeName];

            List<WritableTuplet<string, string, DbType, int>> propertyTableFields = mappingSourceType.PropertyTableFields;

            sourceTypeName = type.Name;

            if (sourceTypeName.EndsWith("[]"))
            {
                sourceTypeName = type.GetListTypeName();

                mappingSourceType = localMergeTableFromObject.TableMappings[sourceTypeName];
            }

            // DiscoverIfValueIsBasicType accepts enums, string, DateTime and the listed integer
            // types; any other type, bool and double included, goes down the object path.
            if (!DiscoverIfValueIsBasicType(type))
            {
                object dbreaderValue = null;

                ForeignKeyDefinition definition = null;

                string foreignKey = null;

                WritableTuplet<String, Type>[] primaryKeysChildren;

                // For a single-object member, the foreign key is the one whose target type is the
                // member type and whose target property is the first primary key column of the
                // member's table.
                if ((object)mappingSourceType == (object)mapping)
                {
                    primaryKeysChildren =
                        ImportExportUtility.GetTablePrimaryKeys(
                        localMergeTableFromObject.TableMappings[sourceTypeName].TableName);

                    foreach (ForeignKeyDefinition fkDefinition in mappingSourceType.ForeignKeys.Values)
                    {
                        if (fkDefinition.TargetTableType.Name == sourceTypeName && fkDefinition.TargetTableTypePropertyName == primaryKeysChildren[0].Item1)
                        {
                            definition = fkDefinition;

                            foreach (string fkname in mappingSourceType.ForeignKeys.Keys)
                            {
                                if ((object)mappingSourceType.ForeignKeys[fkname] == (object)definition)
                                {
                                    foreignKey = fkname;

                                    break;
                                }
                            }

                            break;
                        }
                    }
                }
                else
                {
                    // For an array member, the keys start from the owner table's primary key. The
                    // first key's name is then replaced by the source property of the list
                    // mapping's foreign key named after the owner type, and the foreign key's
                    // target property gives the column to read.
                    primaryKeysChildren =
                        ImportExportUtility.GetTablePrimaryKeys(
                        mapping.TableName);

                    for (int i = 0; i < primaryKeysChildren.Length; i++)
                    {
                        foreach (string fkname in mappingSourceType.ForeignKeys.Keys)
                        {
                            if (fkname == sourceType.Name)
                            {
                                primaryKeysChildren[0].Item1 =
                                    mappingSourceType.ForeignKeys[fkname].SourcePropertyName;

                                foreignKey =
                                    mappingSourceType.ForeignKeys[fkname].TargetTableTypePropertyName;

                                definition = mappingSourceType.ForeignKeys[fkname];

                                break;
                            }
                        }

                        if (definition != null)
                        {
                            break;
                        }
                    }
                }

                // If no definition matched, dbreaderValue stays null, and the select built for the
                // child then matches rows whose key column IS NULL.
                if (definition != null)
                {
                    dbreaderValue = dbDataReader[
                        mapping.FindFieldNameByPropertyName(foreignKey)
                        ];
                }

                var objInstance = MergeTableFromObject.CreateAndValorizeTargetObject(localMergeTableFromObject, type, sourceTypeName,
                                                                                          primaryKeysChildren,
                                                                                          new[] { dbreaderValue });

                SetPropertyFieldValue(objInstance, fieldsOrProperties, ip, type, targetObject, name);
            }
            else
            {
                // Linear search by property name, where the first match wins. A member with no
                // mapped column is left unset and the method returns false.
                for (int ip2 = 0; ip2 < propertyTableFields.Count; ip2++)
                {
                    if (propertyTableFields[ip2].Item1 == name)
                    {
                        object value = GetTrueValue(dbDataReader[propertyTableFields[ip2].Item2]);

                        processedFlag = true;

                        SetPropertyFieldValue(value, fieldsOrProperties, ip, type, targetObject, name);

                        break;
                    }
                }
            }

            return processedFlag;
        }

        /// <summary>
        /// The runtime element type of the member array decides the path: a PropertyInfo[] sets the
        /// property by name through ReflectionExecuter, and anything else is cast to FieldInfo at
        /// index ip.
        /// </summary>
        private static void SetPropertyFieldValue(object value, MemberInfo[] fieldsOrProperties, int ip, Type type, object targetObject,
            string name)
        {
            bool isProperty = false;

            if (fieldsOrProperties != null && fieldsOrProperties.GetType().GetElementType() == typeof(PropertyInfo))
            {
                isProperty = true;
            }

            if (isProperty)
            {
                ReflectionExecuter.SetPropertyValue(targetObject, name, type, value, new Type[0],
                                                    new ParameterModifier[0], new object[0]);
            }
            else
            {
                ReflectionExecuter.SetFieldValue(targetObject, fieldsOrProperties[ip].Name,
                                                 ((FieldInfo)fieldsOrProperties[ip]).FieldType, value);
            }
        }

        /// <summary>
        /// Returns true only for Enum subclasses, string, DateTime, int, short, long, byte, uint,
        /// ushort and ulong.
        /// </summary>
        private static bool DiscoverIfValueIsBasicType(Type type)
        {
            bool tbasic = false;

            if (type.IsSubclassOf(typeof(Enum)) || type == typeof(string) ||
                type == typeof(int) || type == typeof(short) ||
                type == typeof(long) || type == typeof(byte) ||
                type == typeof(DateTime) || type == typeof(uint) ||
                type == typeof(ushort) || type == typeof(ulong)
                )
            {
                tbasic = true;
            }
            return tbasic;
        }

        /// <summary>
        /// Maps DBNull.Value to null so it can be assigned to reference-typed members; other values
        /// pass through unchanged.
        /// </summary>
        private static object GetTrueValue(object value)
        {
            if (value == DBNull.Value)
            {
                value = null;
            }
            return value;
        }

        /// <summary>
        /// Builds the SELECT text with {i} placeholders and hands the values separately to
        /// DataReaderUtility.GetDataReader. Example with fields NAME, ID, table T and key ID:
        /// "SELECT NAME, ID FROM " plus T between the database delimiters, then " WHERE (ID = {0}
        /// OR (ID IS NULL AND {0} IS NULL))". The OR branch lets a null value match null keys.
        /// </summary>
        private static DbDataReader CreateSelectAndReadFromDatabase(
            MergeTableFromObject localMergeTableFromObject,
            string sourceTypeName,
            WritableTuplet<string, Type>[] primaryKeys,
            object[] values)
        {
            TableMappings.TableMapping mapping = localMergeTableFromObject.TableMappings[sourceTypeName];

            List<WritableTuplet<string, string, DbType, int>> propertyTableFields = mapping.PropertyTableFields;

            string strSql = "SELECT ";

            for (int i = 0; i < propertyTableFields.Count; i++)
            {
                strSql += propertyTableFields[i].Item2;

                if (i != propertyTableFields.Count - 1)
                {
                    strSql += ", ";
                }
            }

            // Only the table name is wrapped in DataBase delimiters; column names are used as
            // stored in the mapping.
            strSql += " FROM " + DataBase.BeginDelimiter + mapping.TableName + DataBase.EndDelimiter + " WHERE ";

            // Each further key column adds another bracketed condition joined by AND, numbered
            // {1}, {2} and so on, so values must follow the order of primaryKeys.
            for (int i = 0; i < primaryKeys.Length; i++)
            {
                strSql += "(" + primaryKeys[i].Item1 + " = {" + i + "} OR (" + primaryKeys[i].Item1 + " IS NULL AND {" + i +
                          "} IS NULL))";

                if (i != primaryKeys.Length - 1)
                {
                    strSql += " AND ";
                }
            }

            var dbDataReader = DataReaderUtility.GetDataReader(strSql, values);

            return dbDataReader;
        }

        /// <summary>
        /// Returns the primary key property name of sourceType's mapping. On the first call,
        /// TablesMappingsInitializer fills tablesMappings, m_Tables, m_TablesToCreate and the array
        /// types. Later calls reuse them and only read the key name. Tables are created if
        /// requested, buffered foreign keys are flushed, and TablesCreated is raised.
        /// </summary>
        internal string BuildStatementsForDatabase(Type sourceType, bool doCreateTables)
        {
            // In buffered mode each run starts from an empty buffer, so m_SqlBuffer holds only
            // this run's statements.
            if (!(m_CreateImmediatly))
            {
                m_MergeTableFromObject.ClearSqlBuffer();
            }

            string primaryKeyInitialValue;

            if (m_TablesToCreate == null)
            {
                List<Type> listArrayTypes;

                TablesMappingsInitializer.InitializeTablesMappings(
                        sourceType, out primaryKeyInitialValue, true, m_UsePrefix, tablesMappings, m_Tables, InfoMessage, this, ref m_TablesToCreate, m_UseProperties, out listArrayTypes);

                if (listArrayTypes != null)
                {
                    m_ArrayTypes.AddRange(listArrayTypes);
                }
            }

            else
            {
                primaryKeyInitialValue = tablesMappings[sourceType.Name].PrimaryKeyPropertyName;
            }

            // With doCreateTables false the mappings are still built and the event still fires,
            // but no CREATE statements are produced.
            if (doCreateTables)
            {
                for (int i = 0; i < m_TablesToCreate.Count; i++)
                {
                    if (m_TablesToCreate[i].Item1 == false)
                    {
                        Dictionary<string, WritableTuplet<string, TableMappings.TableMapping, List<Dictionary<string, object>>>> arrayProperties =
                            tablesMappings[m_TablesToCreate[i].Item2].ArrayProperties;

                        DoCreateTable(m_TablesToCreate[i].Item2, m_TablesToCreate[i].Item3, m_TablesToCreate[i].Item4, arrayProperties);
                    }
                }
            }

            // In buffered mode, deferred foreign keys for every mapped table are appended after
            // all CREATE statements, so each one follows the table it references. In immediate
            // mode they are flushed inside CreateTableToSaveToDb instead.
            if (!m_CreateImmediatly)
            {
                foreach (string tableName in tablesMappings.Keys)
                {
                    if (m_ForeignKeysToCreate.ContainsKey(tablesMappings[tableName].TableName))
                    {
                        CreateForeignKeysOnDatabase(tablesMappings[tableName].TableName);
                    }
                }
            }

            if (TablesCreated != null)
            {
                TablesCreated(m_MergeTableFromObject, new MappingsArgs(tablesMappings));
            }

            return primaryKeyInitialValue;
        }

        /// <summary>
        /// Produces CREATE TABLE, then the primary key if there is one, then any deferred foreign
        /// keys waiting for this table when running immediately, then a foreign key for each
        /// non-many-to-many definition of the mapping. Source and target column names are resolved
        /// one way for list mappings, whose type name ends in "ListType" or "List", and another way
        /// for plain ones. Every statement is either executed or buffered according to
        /// m_CreateImmediatly.
        /// </summary>
        private void CreateTableToSaveToDb(string sourceTypeName, string tableName, TableField[] fields,
                                           string primaryKeyTableField)
        {
            string strSql;

            strSql = DdlUtility.BuildCreateStatement(tableName, fields);

            if (!(m_CreateImmediatly))
            {
                m_SqlBuffer.Append(strSql + BatchDataBaseUtility.ShortSeparatorString + "\n");
            }

            else
            {
                SetUtility.SetData(strSql);
            }

            if (primaryKeyTableField != null)
            {
                strSql = DdlUtility.BuildPrimaryKey(tableName, primaryKeyTableField);

                if (!(m_CreateImmediatly))
                {
                    m_SqlBuffer.Append(strSql + BatchDataBaseUtility.ShortSeparatorString + "\n");
                }

                else
                {
                    SetUtility.SetData(strSql);
                }
            }

            // Foreign keys from other tables that were waiting for this table can run now that it
            // exists.
            if (m_CreateImmediatly && m_ForeignKeysToCreate.ContainsKey(tableName))
            {
                CreateForeignKeysOnDatabase(tableName);
            }

            // Every definition is read from the mapping itself; the target table name comes from
            // the mapping of the target type's list name.
            foreach (String fieldMapping in tablesMappings[sourceTypeName].ForeignKeys.Keys)
            {
                string sourceFieldName;

                string targetFieldName;

                var targetTableTypeName = tablesMappings[sourceTypeName].ForeignKeys[fieldMapping].TargetTableType.GetListTypeName();

                string targetTableName = tablesMappings[targetTableTypeName].TableName;

                string targetTablePropertyName = tablesMappings[sourceTypeName].ForeignKeys[fieldMapping].TargetTableTypePropertyName;

                string className = tablesMappings[sourceTypeName].ForeignKeys[fieldMapping].TargetTableType.Name;

                string sourcePropertyName =
                    tablesMappings[sourceTypeName].ForeignKeys[fieldMapping].SourcePropertyName;

                // List mappings: the source column is looked up by property. If that fails and the
                // property ends with "_" plus IdSuffix, the property name itself is used without
                // prefixes, or with prefixes the name without that ending is looked up. Example:
                // "Order_" plus IdSuffix is looked up as "Order".
                if (sourceTypeName.EndsWith("ListType") || sourceTypeName.EndsWith("List"))
                {
                    bool tableAlreadyExists = SchemaUtility.CheckTableExistance(tableName);

                    sourceFieldName = tablesMappings[sourceTypeName].FindFieldNameByPropertyName(sourcePropertyName, false);

                    if (sourceFieldName == null && sourcePropertyName.EndsWith("_" + NameSuggester.IdSuffix))
                    {
                        if (!m_UsePrefix)
                        {
                            sourceFieldName = sourcePropertyName;
                        }
                        else
                        {
                            sourceFieldName =
                                tablesMappings[sourceTypeName].FindFieldNameByPropertyName(
                                    sourcePropertyName.Substring(0, sourcePropertyName.Length - NameSuggester.IdSuffix.Length - 1));
                        }
                    }
                    else
                    {
                        sourceFieldName = MergeTableFromObjectUtility.GetFieldNameBasedOnProperty(tablesMappings, sourceFieldName, tableName, tableAlreadyExists, sourceTypeName, sourcePropertyName, true);
                    }

                    // The target column is first looked up in the mapping of the class's list type
                    // name.
                    bool tableChildAlreadyExists = SchemaUtility.CheckTableExistance(targetTableName);

                    var listClassName = className.GetListTypeName();

                    targetFieldName = tablesMappings[listClassName].FindFieldNameByPropertyName(targetTablePropertyName, false);

                    // Target lookup order is the full property name, then the name without "_"
                    // plus IdSuffix, then that shorter name plus each entry of
                    // NamesToExcludeInPrefixes. A name without that ending and no mapped column
                    // throws.
                    if (targetFieldName == null)
                    {
                        if (targetTablePropertyName.EndsWith("_" + NameSuggester.IdSuffix))
                        {
                            var tPropertyName =
                                targetTablePropertyName.Substring(0, targetTablePropertyName.Length - NameSuggester.IdSuffix.Length - 1);

                            targetFieldName =
                                tablesMappings[listClassName].FindFieldNameByPropertyName(
                                    tPropertyName, false);

                            if (targetFieldName == null)
                            {
                                for (int i = 0; i < NameSuggester.NamesToExcludeInPrefixes.Count; i++)
                                {
                                    targetFieldName =
                                        tablesMappings[listClassName].FindFieldNameByPropertyName(
                                      tPropertyName +
                                      NameSuggester.NamesToExcludeInPrefixes[i],
                                      (bool)(i <= NameSuggester.NamesToExcludeInPrefixes.Count - 1)
                                      );

                                    if (targetFieldName != null)
                                    {
                                        break;
                                    }
                                }
                            }
                        }
                        else
                        {
                            if (targetFieldName == null)
                            {
                                throw ExceptionThrower.CreateException("Unable to find " + targetTablePropertyName);
                            }
                        }

                    }
                }
                else
                {
                    // Plain mappings: the source property is used directly if it is already a
                    // column of this mapping. Otherwise it is resolved through the target class's
                    // mapping, and an exception is thrown if that fails too.
                    if (tablesMappings[sourceTypeName].FindIndexByFieldName(sourcePropertyName, false) >= 0)
                    {
                        sourceFieldName = sourcePropertyName;
                    }
                    else
                    {
                        sourceFieldName = tablesMappings[className].FindFieldNameByPropertyName(sourcePropertyName, false);

                        if (sourceFieldName == null)
                        {
                            throw ExceptionThrower.CreateException("Unable to find " + sourcePropertyName);
                        }
                    }

                    // For list targets the property name is taken as the column name.
                    if (targetTableTypeName.EndsWith("ListType") || targetTableTypeName.EndsWith("List"))
                    {
                        targetFieldName =
                            targetTablePropertyName;
                    }
                    else
                    {
                        targetFieldName = tablesMappings[targetTableTypeName].FindFieldNameByPropertyName(targetTablePropertyName);
                    }
                }

                // Many-to-many definitions get no direct foreign key here; their link is created
                // through the many-to-many type's own mapping.
                if (tablesMappings[sourceTypeName].ForeignKeys[fieldMapping].ManyToManyType == null)
                {
                    strSql = DdlUtility.BuildForeignKey(tableName, sourceFieldName,
                                                               tablesMappings[targetTableTypeName].TableName,
                                                               targetFieldName);

                    string targetTableNameFound = tablesMappings[targetTableTypeName].TableName;

                    string targetFieldNameFound;

                    // The target column must exist in the target mapping, otherwise creation stops
                    // with an exception.
                    if (tablesMappings[targetTableTypeName].FindIndexByFieldName(targetFieldName, false) >= 0)
                    {
                        targetFieldNameFound = targetFieldName;
                    }
                    else
                    {
                        throw ExceptionThrower.CreateException("Unable to find PropertyName " + targetTablePropertyName);
                    }

                    // When running immediately and the target table exists, the target column is
                    // made unique first and the foreign key runs. Otherwise the statement waits in
                    // m_ForeignKeysToCreate, keyed by the target table. In buffered mode it always
                    // waits.
                    if (m_CreateImmediatly)
                    {
                        if (SchemaUtility.CheckTableExistance(targetTableNameFound))
                        {
                            EnsureUniqueConstraintOnTarget(targetTableName, targetFieldNameFound);

                            SetUtility.SetData(strSql);
                        }
                        else
                        {
                            AddForeignKeyToCreateList(strSql, targetFieldName, targetTableNameFound);
                        }
                    }
                    else
                    {
                        AddForeignKeyToCreateList(strSql, targetFieldName, targetTableNameFound);
                    }
                }
            }
        }

        /// <summary>
        /// Turns the mapping's field list into TableField definitions and passes them to
        /// CreateTableToSaveToDb. Array properties are skipped, since their values are kept in
        /// their own tables. The mapping entries are changed in place: string sizes are reset, and
        /// Object types are resolved, so later code sees the final column types.
        /// </summary>
        private void DoCreateTable(string sourceTypeName, string tableName,
                                   List<WritableTuplet<string, string, DbType, int>> thisTableMappingPropertyTableFields,
                                   Dictionary<string, WritableTuplet<string, TableMappings.TableMapping, List<Dictionary<string, object>>>
                                       > arrayProperties)
        {
            var tableFields = new List<TableField>();

            string primaryKeyTableField = null;

            for (int ifield = 0; ifield < thisTableMappingPropertyTableFields.Count; ifield++)
            {
                string name = thisTableMappingPropertyTableFields[ifield].Item1;

                if (!CheckIfPropertyIsArrayType(arrayProperties, name))
                {
                    // Every String and AnsiString column gets m_StringSize, whatever size an
                    // attribute gave it. For example, a field sized 100 becomes 25 while the step
                    // is 25. Fixed-length and binary columns keep their mapped size.
                    if ((thisTableMappingPropertyTableFields[ifield].Item3 == DbType.AnsiString || thisTableMappingPropertyTableFields[ifield].Item3 == DbType.String) && thisTableMappingPropertyTableFields[ifield].Item4 != m_StringSize)
                    {
                        thisTableMappingPropertyTableFields[ifield].Item4 = m_StringSize;
                    }

                    tableFields.Add(
                          new TableField()
                          {
                              FieldName = thisTableMappingPropertyTableFields[ifield].Item2
                          });

                    bool nullable;

                    // An Object DbType marks a column holding a foreign key. Its type is taken
                    // from the primary key property of the referenced mapping, found by matching
                    // the definition's SourcePropertyName with the column name.
                    if (thisTableMappingPropertyTableFields[ifield].Item3 == DbType.Object)
                    {
                        foreach (string fk in tablesMappings[sourceTypeName].ForeignKeys.Keys)
                        {
                            if (tablesMappings[sourceTypeName].ForeignKeys[fk].SourcePropertyName ==
                                    thisTableMappingPropertyTableFields[ifield].Item2)
                            {
                                thisTableMappingPropertyTableFields[ifield].Item3 =
                                    tablesMappings[tablesMappings[sourceTypeName].ForeignKeys[fk].TargetTableType.Name].
                                        FindFieldTypeByPropertyName(
                                    tablesMappings[tablesMappings[sourceTypeName].ForeignKeys[fk].TargetTableType.Name].
                                        PrimaryKeyPropertyName);

                                break;
                            }
                        }

                        // If no foreign key matched the column, it falls back to Int32.
                        if (thisTableMappingPropertyTableFields[ifield].Item3 == DbType.Object)
                        {
                            thisTableMappingPropertyTableFields[ifield].Item3 = DbType.Int32;
                        }
                    }

                    // The nullable value returned here is not used; AllowNull is set from the
                    // primary-key test that follows.
                    tableFields[tableFields.Count - 1].FieldType =
                        DatabaseTypes.DotNetToDbType(DbTypeMapper.ToNetType(thisTableMappingPropertyTableFields[ifield].Item3),
                        out nullable
                        );

                    // Only the primary key column is NOT NULL, and it is the one passed on for the
                    // primary key statement. If several entries matched, the last one would be
                    // used.
                    if (tablesMappings[sourceTypeName].PrimaryKeyPropertyName == name)
                    {
                        tableFields[tableFields.Count - 1].AllowNull = false;

                        primaryKeyTableField = thisTableMappingPropertyTableFields[ifield].Item2;
                    }
                    else
                    {
                        tableFields[tableFields.Count - 1].AllowNull = true;
                    }

                    // A size is set only for string and binary types; other types leave StringSize
                    // at its default.
                    if (thisTableMappingPropertyTableFields[ifield].Item3 == DbType.AnsiString ||
                        thisTableMappingPropertyTableFields[ifield].Item3 == DbType.String ||
                        thisTableMappingPropertyTableFields[ifield].Item3 == DbType.AnsiStringFixedLength ||
                        thisTableMappingPropertyTableFields[ifield].Item3 == DbType.Binary)
                    {
                        tableFields[tableFields.Count - 1].StringSize = thisTableMappingPropertyTableFields[ifield].Item4;
                    }
                }
            }

            CreateTableToSaveToDb(sourceTypeName, tableName, tableFields.ToArray(), primaryKeyTableField);
        }

        /// <summary>
        /// Compares the name with Item1 of each entry, the property name, not with the dictionary
        /// key. A null or empty dictionary gives false.
        /// </summary>
        internal static bool CheckIfPropertyIsArrayType(Dictionary<String, WritableTuplet<String, TableMappings.TableMapping, List<Dictionary<String, Object>>>> arrayProperties, String propertyName)
        {
            var isArrayType = false;

            if (arrayProperties != null && arrayProperties.Count > 0)
            {
                foreach (var prop in arrayProperties.Keys)
                {
                    if (arrayProperties[prop].Item1 == propertyName)
                    {
                        isArrayType = true;

                        break;
                    }
                }
            }

            return isArrayType;
        }

        /// <summary>
        /// The list for a target table is created on first use; statements are kept in the order
        /// they were added.
        /// </summary>
        private void AddForeignKeyToCreateList(string strSql, string targetField, string fkTargetTableName)
        {
            if (!m_ForeignKeysToCreate.ContainsKey(fkTargetTableName))
            {
                m_ForeignKeysToCreate.Add(fkTargetTableName,
                                          new List<WritableTuplet<string, string>>());
            }

            m_ForeignKeysToCreate[fkTargetTableName].Add(WritableTuplet<string, string>.Create(strSql, targetField));
        }

        /// <summary>
        /// Requires an entry for tableName, because the dictionary indexer is used. Before each
        /// foreign key runs, the referenced column gets a unique constraint if it lacks one, since
        /// a referenced column must be a key or unique. The entry is then removed, so each deferred
        /// statement is produced once.
        /// </summary>
        private void CreateForeignKeysOnDatabase(string tableName)
        {
            foreach (WritableTuplet<string, string> tuple in m_ForeignKeysToCreate[tableName])
            {
                EnsureUniqueConstraintOnTarget(tableName, tuple.Item2);

                if (m_CreateImmediatly)
                {
                    SetUtility.SetData(tuple.Item1);
                }
                else
                {
                    m_SqlBuffer.Append(tuple.Item1 + BatchDataBaseUtility.ShortSeparatorString + "\n");
                }
            }

            m_ForeignKeysToCreate.Remove(tableName);
        }

        /// <summary>
        /// Decides whether targetFieldName is already unique and builds a unique constraint if it
        /// is not.
        /// </summary>
        private void EnsureUniqueConstraintOnTarget(string targetTableName,
                                                           string targetFieldName)
        {
            var haveUniqueConstraint = false;

            // An existing table is checked against the schema metadata's primary and unique keys,
            // comparing RemoveDups forms, with the name upper-cased first when
            // DataBase.ConvertNamesToUpperCase is set.
            if (SchemaUtility.CheckTableExistance(targetTableName))
            {
                if (DataBase.ConvertNamesToUpperCase && targetFieldName != null)
                {
                    targetFieldName = targetFieldName.ToUpper();
                }

                string[] primaryKeys = SchemaUtility.Metadata[targetTableName].PrimaryKeys;

                string[] uniqueKeys = SchemaUtility.Metadata[targetTableName].UniqueKeys;

                foreach (string primaryKey in primaryKeys)
                {
                    if ((primaryKey.RemoveDups() == targetFieldName.RemoveDups()))
                    {
                        haveUniqueConstraint = true;

                        break;
                    }
                }

                for (int i = 0; !haveUniqueConstraint && i < uniqueKeys.Length; i++)
                {
                    if ((uniqueKeys[i].RemoveDups() == targetFieldName.RemoveDups()))
                    {
                        haveUniqueConstraint = true;
                    }
                }
            }
            else
            {
                // A table that does not exist yet is judged from its mapping: only the mapped
                // primary key column counts as unique.
                TableMappings.TableMapping targetTableMapping =
                    SearcherUtility.FindTableMappingByTableName(tablesMappings, targetTableName);

                if (targetTableMapping != null)
                {
                    if (targetTableMapping.FindFieldNameByPropertyName(targetTableMapping.PrimaryKeyPropertyName) ==
                        targetFieldName)
                    {
                        haveUniqueConstraint = true;
                    }
                }
            }

            // When running immediately, the constraint is executed. When buffering, it is appended
            // once: text already in the buffer is not added again, which stops repeated foreign
            // keys to the same column from duplicating it.
            if (!haveUniqueConstraint)
            {
                string strUniqueConstraintToCreate = DdlUtility.BuildUniqueConstraint(targetTableName, targetFieldName);

                if (m_CreateImmediatly)
                {
                    SetUtility.SetData(strUniqueConstraintToCreate);
                }
                else
                {
                    if (!m_SqlBuffer.ToString().Contains(strUniqueConstraintToCreate))
                    {
                        m_SqlBuffer.Append(strUniqueConstraintToCreate + "\nGO\n\n");
                    }
                }
            }
        }

        // Utility

        internal List<WritableTuplet<String, Object>> ProcessTableGivenNamesInternal(object sourceObject, Type sourceType, Boolean doCreateTables)
        {
            // The type falls back to the object's runtime type, or to object when both are null.
            // The method then makes sure tables exist, collects values, completes keys and saves
            // the row before array and many-to-many members. It returns the row's key names and
            // values, so a caller can store them as a foreign key.
            if (sourceType == null)
            {
                sourceType = sourceObject != null ? sourceObject.GetType() : typeof(object);
            }

            string sourceTypeName = sourceType.Name;

            var values = new Dictionary<string, object>();

            var manyToMany = new Dictionary<object, ForeignKeyDefinition>();

            bool flagNotDone = false;

            // Only the first call per instance checks whether any mapped table is missing. After
            // that flagNotDone stays false, and BuildStatementsForDatabase runs again only while
            // no mapping exists.
            if (!m_CheckDone)
            {
                foreach (string mappingName in tablesMappings.Keys)
                {
                    if (!SchemaUtility.CheckTableExistance(tablesMappings[mappingName].TableName))
                    {
                        flagNotDone = true;

                        break;
                    }
                }

                m_CheckDone = true;
            }

            if (flagNotDone || tablesMappings.Count == 0)
            {
                BuildStatementsForDatabase(sourceType, doCreateTables);
            }

            // A null object can still trigger table creation, but nothing is saved and an empty
            // list is returned.
            if (sourceObject == null)
            {
                return new List<WritableTuplet<string, object>>();
            }

            // The table name comes from the type's own mapping when there is one, and otherwise
            // from the TableNames lookup.
            var tableName = tablesMappings.ContainsKey(sourceTypeName)
                ? tablesMappings[sourceTypeName].TableName
                : SearcherUtility.GetMappedTableName(tablesMappings, m_MergeTableFromObject.TableNames, sourceTypeName);
            string[] fieldNames;

            string[] primaryKeys;

            Type[] fieldTypes;

            int[] columnSizes;

            string[] autoIncrements;

            bool[] notNullables;

            bool[] isUniques;

            SchemaUtility.GetSchema(tableName, out fieldNames, out fieldTypes, out primaryKeys, out columnSizes, out autoIncrements, out notNullables, out isUniques);

            // ProcessValue fills values with column values keyed by column name, records
            // many-to-many collections in manyToMany, and may add the mapping, which is why the
            // table name is reassigned.
            tableName = ProcessValue(sourceObject, sourceType, values, manyToMany, tableName, out string propertyOrFieldName, out Type propertyOrFieldType, out object value, out string tableFieldName, out int tableFieldSize);

            // The indices of generated key columns are passed on so that SaveToDatabase treats
            // those keys as new.
            var primaryKeyInserted = CompletePrimaryKeyValues(tableName, fieldTypes, primaryKeys, fieldNames, values);

            SaveToDatabase(sourceObject.GetType(), values, primaryKeyInserted, out string tableNameSaved);

            // Array members are saved after the parent row, so each child row can carry the
            // parent's key value from values.
            ProcessArrayProperties(fieldTypes, values, sourceTypeName);

            var returnValue = new List<WritableTuplet<string, object>>();

            // One tuple per primary key column, upper-cased when configured, taken from values. By
            // now CompletePrimaryKeyValues or EditRowValues has written the key into it.
            foreach (var item in primaryKeys)
            {
                returnValue.Add(DataBase.ConvertNamesToUpperCase ? WritableTuplet<string, object>.Create(item.ToUpper(), values[item.ToUpper()]) : WritableTuplet<string, object>.Create(item, values[item]));
            }

            // Many-to-many members come last because their link rows need the parent keys just
            // collected.
            DoWorkWithManyToManyValues(doCreateTables, returnValue, manyToMany);

            return returnValue;
        }

        /// <summary>
        /// For each collection recorded during ProcessValue, finds the parent key tuple whose name
        /// matches the definition's SourcePropertyName, ignoring case when names are upper-cased,
        /// and passes it to ProcessManyToMany under TargetTableTypePropertyName. If no tuple
        /// matches, itemName equals Count and the list indexer throws.
        /// </summary>
        private void DoWorkWithManyToManyValues(bool doCreateTables, List<WritableTuplet<string, object>> returnValue, Dictionary<object, ForeignKeyDefinition> manyToMany)
        {
            var settingProps = new Dictionary<string, object>();

            foreach (object mkey in manyToMany.Keys)
            {
                int itemName = 0;

                for (; itemName < returnValue.Count; itemName++)
                {
                    if (DataBase.ConvertNamesToUpperCase)
                    {
                        if (!(returnValue[itemName].Item1.ToUpper() == manyToMany[mkey].SourcePropertyName.ToUpper())) continue;
                        break;
                    }

                    if (returnValue[itemName].Item1 == manyToMany[mkey].SourcePropertyName)
                    {
                        break;
                    }
                }

                settingProps.Clear();

                // The value stored is the whole tuple; ProcessManyToMany casts it back and takes
                // Item2.
                settingProps.Add(manyToMany[mkey].TargetTableTypePropertyName, returnValue[itemName]);

                ProcessManyToMany(
                settingProps,
                tablesMappings[manyToMany[mkey].ManyToManyType.Name].ForeignKeys,
                mkey, manyToMany[mkey].ManyToManyType, doCreateTables);
            }
        }

        /// <summary>
        /// For each array property whose items were collected by ProcessValue, the element type is
        /// found in m_ArrayTypes. Each item then receives the parent's key value, has its keys
        /// completed and is saved as a row of the element's table.
        /// </summary>
        private void ProcessArrayProperties(Type[] fieldTypes, Dictionary<string, object> values, string sourceTypeName)
        {
            Dictionary<string, WritableTuplet<string, TableMappings.TableMapping, List<Dictionary<string, object>>>>

                arrayProperties = m_MergeTableFromObject.TableMappings[sourceTypeName].ArrayProperties;

            foreach (string arrayPropety in arrayProperties.Keys)
            {
                // A null Item3 means nothing was collected for this property in the current
                // object.
                if (arrayProperties[arrayPropety].Item3 != null)
                {
                    var types = m_MergeTableFromObject.m_MergeTableFromObjectInternal.m_ArrayTypes;

                    Type selectedType = null;

                    for (int ipType = 0; ipType < types.Count; ipType++)
                    {
                        if (types[ipType].Name == arrayPropety.GetListTypeName())
                        {
                            selectedType = types[ipType];

                            break;
                        }
                    }

                    if (selectedType != null)
                    {
                        var className = selectedType.GetListTypeName();

                        TableMappings.TableMapping mapping = m_MergeTableFromObject.TableMappings[className];

                        string tableName = mapping.TableName;

                        string pkMapFieldName = mapping.FindFieldNameByPropertyName(mapping.PrimaryKeyPropertyName);

                        string[] primaryKeys = new[] { pkMapFieldName };

                        string[] fieldNames = SchemaUtility.Metadata[tableName].FieldNames;

                        SchemaUtility.GetSchema(tableName, out _, out Type[] childFieldTypes, out _, out _, out _, out _, out _);

                        for (int j = 0; j < arrayProperties[arrayPropety].Item3.Count; j++)
                        {
                            TableMappings.TableMapping mappingListPropertyToCreateFk = m_MergeTableFromObject.TableMappings[sourceTypeName.GetListTypeName()];

                            Dictionary<string, object> cloneFields =
                                arrayProperties[arrayPropety].Item3[j];

                            string idPropName =
                                mappingListPropertyToCreateFk.FindFieldNameByPropertyName(mappingListPropertyToCreateFk.PrimaryKeyPropertyName);

                            object val;

                            // When upper-casing is on and the key is only stored upper-cased, both
                            // the value lookup and the child key names switch to upper case; the
                            // key array is changed in place.
                            if (DataBase.ConvertNamesToUpperCase && !values.ContainsKey(idPropName))
                            {
                                val = values[idPropName.ToUpper()];

                                for (int i = 0; i < primaryKeys.Length; i++)
                                {
                                    primaryKeys[i] = primaryKeys[i].ToUpper();
                                }
                            }
                            else
                            {
                                val = values[idPropName];
                            }

                            // The parent's key value goes into the column of the child mapping's
                            // second field entry, which the code uses as the link to the parent.
                            cloneFields.Add(DataBase.ConvertNamesToUpperCase ?
                                 mapping.PropertyTableFields[1].Item2.ToUpper() : mapping.PropertyTableFields[1].Item2, val);

                            var primaryKeyInserted2 = CompletePrimaryKeyValues(tableName, childFieldTypes, primaryKeys, fieldNames, cloneFields);

                            SaveToDatabase(selectedType, cloneFields,
                                            primaryKeyInserted2, out tableName);
                        }

                        // Clearing the collected items keeps them from being saved again when the
                        // next object of this type is processed.
                        arrayProperties[arrayPropety].Item3 = null;
                    }
                }
            }
        }

        /// <summary>
        /// Returns the indices, within fieldNames, of key columns whose value was generated here.
        /// For each key column missing from values, an existing row is first searched for by the
        /// other known values; if one is found, its key values are copied in and the loop ends.
        /// Otherwise the column's current maximum and GetNextValue, given the column type's name,
        /// produce a new value.
        /// </summary>
        private static List<Int32> CompletePrimaryKeyValues(String tableName, Type[] fieldTypes, String[] primaryKeys, String[] fieldNames, Dictionary<String, Object> values)
        {
            var primaryKeyInserted = new List<Int32>();

            for (int i = 0; i < primaryKeys.Length; i++)
            {
                var found = false;

                foreach (var item in values.Keys)
                {
                    if (item == primaryKeys[i] || (DataBase.ConvertNamesToUpperCase && item.ToUpper() == primaryKeys[i].ToUpper()))
                    {
                        found = true;
                        break;
                    }
                }

                // The key is found by exact name or, when upper-casing is on, by comparing
                // upper-case forms.
                if (!found)
                {
                    var fieldToSearch = new Dictionary<string, object>();

                    for (int j = 0; j < fieldNames.Length; j++)
                    {
                        if (DataBase.ConvertNamesToUpperCase && values.ContainsKey(fieldNames[j].ToUpper()))
                        {
                            fieldToSearch.Add(fieldNames[j].ToUpper(), values[fieldNames[j].ToUpper()]);
                        }
                        else if (values.ContainsKey(fieldNames[j]))
                        {
                            fieldToSearch.Add(fieldNames[j], values[fieldNames[j]]);
                        }
                    }

                    var val = ValueSearcherUtility.FindFieldValuesByOtherValues(primaryKeys, tableName, fieldToSearch);

                    // Values found for an existing row are added to every key column in the order
                    // of primaryKeys, and the break then leaves the outer loop, so no key is
                    // generated.
                    if (val.Count > 0)
                    {
                        for (int j = 0; j < val[0].Length; j++)
                        {
                            ValuesAdd(values, primaryKeys[j], val[0][j]);
                        }

                        break;
                    }

                    bool keyFound = false;

                    int index;

                    // The index recorded here is the one SaveToDatabase and EditRowValues later
                    // treat as a generated key.
                    for (index = 0; index < fieldNames.Length; index++)
                    {
                        if (fieldNames[index] == primaryKeys[i])
                        {
                            keyFound = true;

                            primaryKeyInserted.Add(index);

                            break;
                        }
                    }

                    // fieldTypes is indexed here by the column position found by name, as is the
                    // next value below.
                    var maxValue =
                        ValueSearcherUtility.GetMaxValue(tableName, primaryKeys[i], fieldTypes[index]);

                    int index2;

                    for (index2 = 0; index2 < fieldNames.Length; index2++)
                    {
                        if (fieldNames[index2] == primaryKeys[i])
                        {
                            break;
                        }
                    }

                    // The value is stored under the upper-cased key name when that option is on,
                    // and ValuesAdd keeps any entry already present.
                    maxValue = NextValueUtility.GetNextValue(maxValue, fieldTypes[index2].Name);

                    ValuesAdd(values, DataBase.ConvertNamesToUpperCase ? primaryKeys[i].ToUpper() : primaryKeys[i], maxValue);

                    if (!keyFound)
                    {
                        throw
                            ExceptionThrower.CreateException("Unable to Generate value for field " + primaryKeys[i] + "!");
                    }
                }
            }

            return primaryKeyInserted;
        }

        /// <summary>
        /// Walks every readable public property, or every field when m_UseProperties is false. For
        /// each member it completes the attribute mapping, resolves the column name, falling back
        /// to a foreign key's source column, and lets ProcessValueGivenAttributes add the value or
        /// handle a nested object. The out parameters end up holding data for the last member only.
        /// The possibly updated table name is returned.
        /// </summary>
        private string ProcessValue(object sourceObject, Type sourceType,
                                    Dictionary<string, object> values,
                                    Dictionary<object, ForeignKeyDefinition> manyToMany,
                                    string tableName,
                                    out string propertyOrFieldName,
                                    out Type propertyOrFieldType, out object value, out string tableFieldName,
                                    out int tableFieldSize)
        {
            List<Dictionary<string, object>> insertedItems;

            var sourceTypeName = sourceType.Name;

            propertyOrFieldName = null;

            propertyOrFieldType = null;

            tableFieldName = null;

            tableFieldSize = -1;

            value = null;

            int itemsTotal;

            if (m_UseProperties)
            {
                PropertyInfo[] properties = ReflectionHelper.GetAllProperties(sourceType, true, true, true, true);

                itemsTotal = properties.Length;

                for (int i = 0; i < itemsTotal; i++)
                {
                    // GetGetMethod() without arguments returns only a public getter, so write-only
                    // and non-public-getter properties are skipped.
                    if (properties[i].GetGetMethod() != null)
                    {
                        propertyOrFieldName = properties[i].Name;

                        propertyOrFieldType = properties[i].PropertyType;

                        value = properties[i].GetValue(sourceObject, new object[0]);

                        MemberInfo memberInfo = (MemberInfo)properties[i];

                        CompletePropertyFieldToTableFieldMapping(sourceType, ref tableName, propertyOrFieldType,
                                                                 ref propertyOrFieldName, memberInfo, out tableFieldSize,
                                                                 out object[] attributes);

                        tableFieldName = tablesMappings[sourceTypeName].FindFieldNameByPropertyName(propertyOrFieldName, false);

                        // A member mapped only as a foreign key has no column of its own, so it
                        // uses the column of the definition's source property.
                        if (tableFieldName == null && tablesMappings[sourceTypeName].ForeignKeys.ContainsKey(propertyOrFieldName))
                        {
                            tableFieldName =
                                tablesMappings[sourceTypeName].FindFieldNameByPropertyName(
                                    tablesMappings[sourceTypeName].ForeignKeys[propertyOrFieldName].SourcePropertyName);
                        }

                        var tableFieldNameOld = tableFieldName;

                        tableFieldName = ProcessValueGivenAttributes(sourceObject, sourceTypeName, values, manyToMany, propertyOrFieldType, value,
                            tableFieldName, attributes, out insertedItems);

                        // For collection members, the items collected are attached to the
                        // ArrayProperties entry of the owner's list-type mapping whose property
                        // name matches, for ProcessArrayProperties to save later.
                        if (insertedItems != null)
                        {
                            string propertyName = m_MergeTableFromObject.TableMappings[sourceTypeName].FindPropertyNameByFieldName(tableFieldNameOld);

                            foreach (var keyArrayProperty in m_MergeTableFromObject.TableMappings[sourceTypeName.GetListTypeName()].ArrayProperties.Values)
                            {
                                if (keyArrayProperty.Item1 == propertyName)
                                {
                                    keyArrayProperty.Item3 = insertedItems;
                                }
                            }
                        }
                    }
                }
            }
            else
            {
                // The field path gives no readability check and no array-property bookkeeping, and
                // it starts from the field name as the column name.
                FieldInfo[] fields = ReflectionHelper.GetAllFields(sourceType, true, true, true, true);

                itemsTotal = fields.Length;

                for (int ifi = 0; ifi < itemsTotal; ifi++)
                {
                    propertyOrFieldName = fields[ifi].Name;

                    propertyOrFieldType = fields[ifi].FieldType;

                    value = fields[ifi].GetValue(sourceObject);

                    MemberInfo memberInfo = (MemberInfo)fields[ifi];

                    CompletePropertyFieldToTableFieldMapping(sourceType, ref tableName, propertyOrFieldType,
                                                             ref propertyOrFieldName, memberInfo, out tableFieldSize,
                                                             out object[] attributes);

                    tableFieldName = propertyOrFieldName;

                    tableFieldName = ProcessValueGivenAttributes(sourceObject, sourceTypeName, values, manyToMany, propertyOrFieldType, value,
                        tableFieldName, attributes, out insertedItems);
                }
            }

            // Collection items have already been handed to the mapping, so the local list is
            // cleared before returning.
            insertedItems = null;

            return tableName;
        }

        private string ProcessValueGivenAttributes(object sourceObject, string sourceTypeName,
                                                                  Dictionary<string, object> values,
                                                                  Dictionary<object, ForeignKeyDefinition> manyToMany,
                                                                  Type propertyOrFieldType, object value,
                                                                  string fieldName, object[] atrs, out List<Dictionary<string, object>> insertedItems)
        {
            insertedItems = null;

            // With attributes present, the first one is taken as a FieldNameAttribute and its name
            // replaces the column name.
            if (atrs != null && atrs.Length > 0)
            {
                fieldName = ((FieldNameAttribute)atrs[0]).FieldName;
            }

            bool flagInserted;

            var typeName = propertyOrFieldType.GetListTypeName();

            // A type whose Name differs from its list type name is treated as a collection. Each
            // non-null item is processed into its own dictionary, and only the value of the column
            // in the list mapping's third field entry is kept, as one dictionary per item in
            // insertedItems.
            if (propertyOrFieldType.Name != typeName && value != null)
            {
                TableMappings.TableMapping mapping = m_MergeTableFromObject.TableMappings[typeName];

                foreach (object item in (IEnumerable)value)
                {
                    var valor = new Dictionary<string, object>();

                    if (item != null)
                    {
                        string itemTypeName = item.GetType().GetListTypeName();

                        string mappingPropertyField = mapping.PropertyTableFields[2].Item2;

                        ProcessValue(typeName, valor, null,
                                     itemTypeName, item,
                                     ref fieldName, out flagInserted);

                        if (insertedItems == null)
                        {
                            insertedItems = new List<Dictionary<string, object>>();
                        }

                        // The lookup tries the exact column name and falls back to the upper-cased
                        // key when upper-casing is on.
                        object val = DataBase.ConvertNamesToUpperCase && !valor.ContainsKey(mappingPropertyField)
                                             ? valor[mappingPropertyField.ToUpper()]
                                             : valor[mappingPropertyField];

                        var ins = new Dictionary<string, object> { { mappingPropertyField, val } };

                        insertedItems.Add(ins);
                    }
                }
            }
            else
            {
                // Single values go through the foreign-key check first; only values it did not
                // handle are added as plain columns.
                ProcessValue(sourceTypeName, values, manyToMany, typeName, value, ref fieldName, out flagInserted);

                AddSimpleValueIfInserted(sourceObject, values, propertyOrFieldType, value, fieldName, flagInserted, typeName);
            }

            return fieldName;
        }

        /// <summary>
        /// Adds a plain value unless the foreign-key path already handled it. If the list type name
        /// is a mapping key and differs from the type's own Name, nothing is added, because the
        /// collection is stored in its own table. If the names are equal, the mapping's SourceType
        /// is used as the type.
        /// </summary>
        private void AddSimpleValueIfInserted(object sourceObject, Dictionary<string, object> values, Type propertyOrFieldType, object value,
            string fieldName, bool flagInserted, string typeName)
        {
            if (!flagInserted)
            {
                string className = typeName;

                var processed = false;

                foreach (var processedName in tablesMappings.Keys)
                {
                    if (processedName == className)
                    {
                        if (propertyOrFieldType.Name != className)
                        {
                            processed = true;
                        }

                        propertyOrFieldType = tablesMappings[processedName].SourceType;

                        break;
                    }
                }

                if (!processed)
                {
                    AddSimpleValue(sourceObject, values, fieldName, propertyOrFieldType, value);
                }
            }
        }

        /// <summary>
        /// Looks up a foreign key of the owner mapping by member type name. When one is found,
        /// fieldName becomes the foreign-key column and flagInserted is set even if the value is
        /// null, so a null reference adds no column value. A non-null value is either recorded for
        /// the many-to-many pass, after mappings for the link type are ensured, or saved first so
        /// that its keys can be copied into values.
        /// </summary>
        private void ProcessValue(string sourceTypeName, Dictionary<string, object> values, Dictionary<object, ForeignKeyDefinition> manyToMany, string propertyOrFieldTypeName, object value, ref string fieldName, out bool flagInserted)
        {
            flagInserted = false;

            if (tablesMappings.ContainsKey(sourceTypeName))
            {
                Dictionary<string, ForeignKeyDefinition>
                    mappingFields = tablesMappings[sourceTypeName].ForeignKeys;

                var key = MergeTableFromObjectUtility.FindItem(propertyOrFieldTypeName, mappingFields, false);

                if (key != null)
                {
                    var className = mappingFields[key].TargetTableType.Name;

                    fieldName = tablesMappings[className].FindFieldNameByPropertyName(mappingFields[key].SourcePropertyName);

                    // A null value still counts as inserted, so nothing is written for that
                    // column.
                    if (mappingFields[key].TargetTableType != null && value != null)
                    {
                        // The link type's mappings and tables are set up now, and its array types
                        // are kept, so that DoWorkWithManyToManyValues can save link rows after
                        // the parent.
                        if (mappingFields[key].ManyToManyType != null)
                        {
                            string reserved;

                            var manyToManyElementType = mappingFields[key].ManyToManyType;

                            TablesMappingsInitializer.InitializeTablesMappings(MergeTableFromObjectUtility.CheckIfTypeProcessed(tablesMappings, manyToManyElementType),
                                                       out reserved, true, m_UsePrefix, tablesMappings, m_Tables, InfoMessage, this, ref m_TablesToCreate, m_UseProperties, out List<Type> manyToManyTypes);

                            if (manyToManyTypes != null)
                            {
                                m_ArrayTypes.AddRange(manyToManyTypes);
                            }

                            manyToMany.Add(value, mappingFields[key]);
                        }
                        else
                        {
                            // The referenced object is saved first, through the public
                            // ProcessTableGivenNames, so its key values are known before the owner
                            // row is written.
                            List<WritableTuplet<string, object>> listvalue =
                                m_MergeTableFromObject.ProcessTableGivenNames(value, value.GetType(), true);

                            AddProcessedTablePrimaryKeysValues(tablesMappings, values, mappingFields,
                                                                               tablesMappings[className].
                                                                                   FindFieldNameByPropertyName(
                                                                                   mappingFields[key].SourcePropertyName),
                                                                               listvalue);
                        }
                    }

                    // Returning here skips the plain-value path in AddSimpleValueIfInserted.
                    flagInserted = true;

                    return;
                }
            }
            else if (tablesMappings[sourceTypeName].FindIndexByPropertyName(fieldName, false) >= 0)
            {
                fieldName = tablesMappings[sourceTypeName].FindFieldNameByPropertyName(fieldName);
            }
        }

        /// <summary>
        /// Picks the storage form from the Name of the given type: DBNull stores DBNull.Value, the
        /// listed primitives store the value unchanged, and enums go through AddPropertyEnumValue.
        /// For any other type a non-null value throws "Missing Table" with ErrorDetails, while null
        /// is skipped. For example, int? has the Name Nullable`1 and reaches the default branch.
        /// </summary>
        internal void AddSimpleValue(Object sourceObject, Dictionary<String, Object> values, String fieldName, Type propertyType, Object value)
        {
            switch (propertyType.Name)
            {
                case "DBNull":

                    ValuesAdd(values, fieldName, DBNull.Value);

                    break;

                case "DateTime":

                    AddPropertyValue(sourceObject, values, fieldName, value);

                    break;

                case "String":

                    AddPropertyValue(sourceObject, values, fieldName, value);

                    break;

                case "Single":

                    AddPropertyValue(sourceObject, values, fieldName, value);

                    break;

                case "Double":

                    AddPropertyValue(sourceObject, values, fieldName, value);

                    break;

                case "Boolean":

                    AddPropertyValue(sourceObject, values, fieldName, value);

                    break;

                case "Decimal":

                    AddPropertyValue(sourceObject, values, fieldName, value);

                    break;

                case "Byte":

                    AddPropertyValue(sourceObject, values, fieldName, value);

                    break;

                case "Int16":

                    AddPropertyValue(sourceObject, values, fieldName, value);

                    break;

                case "Int32":

                    AddPropertyValue(sourceObject, values, fieldName, value);

                    break;

                case "Int64":

                    AddPropertyValue(sourceObject, values, fieldName, value);

                    break;

                // Types with no case and no enum base fall here; only non-null values raise the
                // exception.
                default:

                    if (propertyType.IsSubclassOf(typeof(Enum)))
                    {
                        AddPropertyEnumValue(sourceObject, values, fieldName, value);
                    }
                    else
                    {
                        if (value != null)
                        {
                            throw ExceptionThrower.CreateException("Missing Table:\n" + value.GetType() + "\nCustom Error Details:\n" + m_MergeTableFromObject.ErrorDetails);
                        }
                    }

                    break;
            }
        }

        /// <summary>
        /// Reads the row matching the key values, or starts a new one, copies values into it and
        /// writes it with SaveUtility.SaveDataTable. It returns the row's key values, or null when
        /// SaveDataTable returns 0. Column-widening DDL produced along the way goes into
        /// m_SqlBuffer and is not run here.
        /// </summary>
        internal WritableTuplet<string, object>[] SaveToDatabase(Type sourceType, Dictionary<string, object> values, List<Int32> primaryKeyInserted, out string tableName)
        {
            string sourceTypeName = sourceType.Name;

            tableName = tablesMappings.ContainsKey(sourceTypeName) ? tablesMappings[sourceTypeName].TableName : SearcherUtility.GetMappedTableName(tablesMappings, m_MergeTableFromObject.TableNames, sourceTypeName);

            InformSaving(values, tableName);

            SchemaUtility.GetSchema(tableName, out string[] fieldNames, out Type[] fieldTypes, out string[] primaryKeys, out int[] columnSizes, out string[] autoIncrements, out bool[] notNullables, out bool[] isUniques);

            EnsureFieldSize(values, columnSizes, tableName, fieldNames);

            // The select filters on the primary keys, or on the other known values when keys were
            // generated, and also returns the parameter values in order.
            var strSql = BuildSelectToReadFromDb(values, primaryKeyInserted, primaryKeys, tableName, fieldNames, sourceTypeName, out List<object> primaryKeysValues);

            DataSet myDataSet = DataSetUtility.GetDataSet(strSql, primaryKeysValues.ToArray());

            myDataSet.Tables[0].TableName = tableName;

            DataRow dataRow;

            // No matching row means an insert with a fresh row; otherwise the first matching row
            // is updated.
            if (myDataSet.Tables[0].Rows.Count == 0)
            {
                dataRow = myDataSet.Tables[0].NewRow();
            }
            else
            {
                dataRow = myDataSet.Tables[0].Rows[0];
            }

            dataRow.BeginEdit();

            EditRowValues(values, primaryKeyInserted, myDataSet, fieldNames, dataRow, tableName);

            dataRow.EndEdit();

            // A row created by NewRow is not part of the table until it is added; an existing row
            // already is.
            if (myDataSet.Tables[0].Rows.Count == 0)
            {
                myDataSet.Tables[0].Rows.Add(dataRow);
            }

            // DataBase.DoResolveConflicts is passed through to the save.
            var doContinue = SaveUtility.SaveDataTable(myDataSet.Tables[0], tableName, DataBase.DoResolveConflicts);

            if (doContinue == 0)
            {
                return null;
            }
            return PreparePrimaryKeyValues(dataRow, primaryKeys).ToArray();
        }

        /// <summary>
        /// Reads the keys from the row after saving, so the values returned are the stored ones,
        /// with names upper-cased when configured.
        /// </summary>
        private static List<WritableTuplet<string, object>> PreparePrimaryKeyValues(DataRow dataRow,
            String[] primaryKeys)
        {
            var itemsChanged = new List<WritableTuplet<string, object>>();

            foreach (string primaryKey in primaryKeys)
            {
                itemsChanged.Add(DataBase.ConvertNamesToUpperCase ? WritableTuplet<string, object>.Create(primaryKey.ToUpper(), dataRow[primaryKey]) : WritableTuplet<string, object>.Create(primaryKey, dataRow[primaryKey]));
            }

            return itemsChanged;
        }

        /// <summary>
        /// Copies every value into the row whose column exists. Generated keys of a row that
        /// already existed are not overwritten; the stored value is copied back into values
        /// instead. Values longer than their DataColumn cause the column to widen first.
        /// </summary>
        private void EditRowValues(Dictionary<string, object> values, List<int> primaryKeyInserted,
                                          DataSet myDataSet, string[] fieldNames, DataRow dataRow, string tableName)
        {
            for (int i = 0; i < values.Keys.Count; i++)
            {
                string key = null;

                // A fresh enumerator is advanced i+1 times to reach the i-th key, so no enumerator
                // is left open across iterations.
                var enumerator = values.Keys.GetEnumerator();

                for (int j = 0; j <= i; j++)
                {
                    enumerator.MoveNext();

                    key = (string)enumerator.Current;
                }

                DateTimeUtility.ArrangeDateTimeValue(values, key);

                var flagBlockPrimaryKeyAutoIncrement = false;

                // Generated keys are protected only when the select returned an existing row; for
                // a new row the generated value is written.
                if (primaryKeyInserted != null && primaryKeyInserted.Count != 0 && myDataSet.Tables[0].Rows.Count > 0)
                {
                    foreach (var item in primaryKeyInserted)
                    {
                        if (key == null || key == fieldNames[item] ||
                            (DataBase.ConvertNamesToUpperCase && key.ToUpper() == fieldNames[item].ToUpper()))
                        {
                            flagBlockPrimaryKeyAutoIncrement = true;

                            break;
                        }
                    }
                }

                if (key != null && !flagBlockPrimaryKeyAutoIncrement)
                {
                    if (dataRow.Table.Columns.Contains(key))
                    {
                        if (values.ContainsKey(key) && values[key] != null && values[key] != DBNull.Value)
                        {
                            // A string whose converted text is longer than the column's MaxLength,
                            // or a byte array longer than MaxLength, triggers widening of the
                            // DataColumn and an ALTER statement added to m_SqlBuffer.
                            if (dataRow.Table.Columns[key].DataType == typeof(string) &&
                                    DbConvert.ToString(values[key]).Length >
                                            dataRow.Table.Columns[key].MaxLength ||

                                    (dataRow.Table.Columns[key].DataType == typeof(byte[]) &&
                                         ((byte[])values[key]).Length >
                                                 dataRow.Table.Columns[key].MaxLength))
                            {
                                var ddlStatement = EnsureFieldSize(values, tableName, dataRow, key);

                                m_SqlBuffer.Append(ddlStatement);
                            }
                        }

                        var previousValue = dataRow[key];

                        dataRow[key] = values[key];

                        if (values[key] == null || values[key] == DBNull.Value)
                        {
                            if (dataRow[key] != DBNull.Value)
                            {
                                SetUtility.SetData("delete from " + tableName + " where  = {0}", previousValue);
                            }
                        }
                    }
                }
                else if (flagBlockPrimaryKeyAutoIncrement && key != null)
                {
                    // The stored key is written back so that callers reading values, such as the
                    // return list in ProcessTableGivenNamesInternal, see the row's actual key.
                    if (!values.ContainsKey(key))
                    {
                        values.Add(key, dataRow[key]);
                    }
                    else
                    {
                        values[key] = dataRow[key];
                    }
                }
            }
        }

        /// <summary>
        /// Widens the column to the next multiple of m_StringSize above the length of the new
        /// value: a value of length 30 with a step of 25 gives (30/25+1)*25 = 50.
        /// </summary>
        private static string EnsureFieldSize(Dictionary<string, object> values, string tableName, DataRow dataRow, string key)
        {
            dataRow.Table.Columns[key].MaxLength =
                (((values[key] is byte[] ? ((byte[])values[key]).Length : DbConvert.ToString(values[key]).Length) /
                  m_StringSize) +
                 1) * m_StringSize;

            var maxLength = dataRow.Table.Columns[key].MaxLength;

            var fName = key;

            // A null or DBNull value is described to AlterColumnSize as a string column.
            var valueType = values[key] != null && values[key] != DBNull.Value ? values[key].GetType() : typeof(string);

            return SetUtility.AlterColumnSize(tableName,
                                              fName,
                                              valueType,
                                              maxLength
                              );
        }

        /// <summary>
        /// Selects the mapping's non-array columns. Without generated keys, the WHERE uses all
        /// primary key columns, with values read from the dictionary. With generated keys, it uses
        /// every value whose name is a table column but not a generated key, so an existing row is
        /// found by its other values. Parameter values are returned in primaryKeysValues, matching
        /// the order of the conditions.
        /// </summary>
        private string BuildSelectToReadFromDb(Dictionary<string, object> values,
            List<Int32> primaryKeyInserted,
                                                  string[] primaryKeys,
                                                  string tableName,
                                                  string[] fieldNames, string sourceTypeName, out List<object> primaryKeysValues)
        {
            string strSql = null;

            int primaryKeysCount;

            var fieldNames2 = new List<string>();

            // Array properties are left out because their values are kept in separate tables, not
            // in columns of this one.
            for (int i = 0;
                     i < tablesMappings[sourceTypeName].PropertyTableFields.Count; i++)
            {
                Dictionary<string, WritableTuplet<string, TableMappings.TableMapping, List<Dictionary<string, object>>>>
                        arrayProperties = tablesMappings[sourceTypeName].ArrayProperties;

                if (arrayProperties.Count > 0 && CheckIfPropertyIsArrayType(arrayProperties, tablesMappings[sourceTypeName].PropertyTableFields[i].Item1)) continue;

                fieldNames2.Add(tablesMappings[sourceTypeName].PropertyTableFields[i].Item2);
            }

            // With generated keys the statement is built only in the branch below, from the
            // non-key values.
            if (primaryKeyInserted != null && primaryKeyInserted.Count > 0)
            {
                primaryKeysCount = fieldNames.Length - primaryKeyInserted.Count;
            }
            else
            {
                strSql = CreateStatementHelper.CreateSelectStatement(tableName, fieldNames2.ToArray(), primaryKeys, null);

                primaryKeysCount = primaryKeys.Length;
            }

            primaryKeysValues = new List<object>();

            // Key values are read under upper-cased names when configured, so a key missing from
            // values stops the save with a lookup exception.
            if (primaryKeyInserted == null || primaryKeyInserted.Count == 0)
            {
                for (int i = 0; i < primaryKeysCount; i++)
                {
                    primaryKeysValues.Add(DataBase.ConvertNamesToUpperCase ? values[primaryKeys[i].ToUpper()] : values[primaryKeys[i]]);
                }
            }
            else
            {
                var onlyPrimaryKeyValues = new List<string>();

                // Keys that are not table columns are ignored; upper-cased value names match
                // schema names compared in upper case.
                foreach (string item in values.Keys)
                {
                    var primaryInsertedFound = false;

                    foreach (int item1 in primaryKeyInserted)
                    {
                        if (item == fieldNames[item1] || (DataBase.ConvertNamesToUpperCase && item == fieldNames[item1].ToUpper()))
                        {
                            primaryInsertedFound = true;
                        }
                    }

                    if (!primaryInsertedFound)
                    {
                        var found = false;

                        foreach (var f in fieldNames)
                        {
                            if (f == item || (DataBase.ConvertNamesToUpperCase && f.ToUpper() == item))
                            {
                                found = true;
                                break;
                            }
                        }

                        if (found)
                        {
                            onlyPrimaryKeyValues.Add(item);

                            primaryKeysValues.Add(values[item]);
                        }
                    }
                }

                strSql = CreateStatementHelper.CreateSelectStatement(tableName, fieldNames2.ToArray(), onlyPrimaryKeyValues.ToArray(), null);
            }

            DateTimeUtility.ArrangeDateTimeValue(primaryKeysValues);

            // An empty condition list ends the text with " WHERE ". Adding 0=1 makes the select
            // return no rows, so SaveToDatabase creates a new row.
            if (strSql != null && strSql.EndsWith(" WHERE "))
            {
                strSql += "0=1";
            }

            return strSql;
        }

        /// <summary>
        /// Checks only string values against the schema column sizes and appends an ALTER for each
        /// one that is too long. The new size rounds the length up to the next multiple of
        /// m_StringSize: length 60 with a step of 25 gives (60/25+1)*25 = 75.
        /// </summary>
        private void EnsureFieldSize(Dictionary<string, object> values, int[] columnSizes, string tableName,
                                            string[] fieldNames)
        {
            for (int i = 0; i < fieldNames.Length; i++)
            {
                if (values.ContainsKey(fieldNames[i]))
                {
                    object value = values[fieldNames[i]];

                    if (value != null && (value is string) && ((string)value).Length > columnSizes[i])
                    {
                        int newSize = ((((string)value).Length / m_StringSize) + 1) * m_StringSize;

                        string ddlStatement = SetUtility.AlterColumnSize(
                            tableName, fieldNames[i], typeof(string), newSize);

                        m_SqlBuffer.Append(ddlStatement);
                    }
                }
            }
        }

        /// <summary>
        /// The handler is copied into a local before being passed on, so RaiseInfoMessage works on
        /// one consistent handler list.
        /// </summary>
        private void InformSaving(Dictionary<string, object> values, string tableName)
        {
            MergeTableFromObject.InfoMessageEventHandler temp = InfoMessage;

            ConstructMessageDelegate constructMessage = ConstructMessage;

            MergeTableFromObjectUtility.RaiseInfoMessage(temp, this, constructMessage, tableName, values);
        }

        /// <summary>
        /// Example: table T with values A = 1 and B = null gives: Saving Table "T" with values: A
        /// (1), B (NULL). The first entry gets no comma because the text still ends with ": ".
        /// </summary>
        private static String ConstructMessage(string tableName, Dictionary<string, object> values)
        {
            var returnString = "Saving Table \"" + (DataBase.ConvertNamesToUpperCase ? tableName.ToUpper() : tableName) + "\" with values: ";

            foreach (var key in values.Keys)
            {
                if (!returnString.EndsWith(": "))
                {
                    returnString += ", ";
                }
                returnString += key + " (" + (values[key] == null || values[key] == DBNull.Value ? "NULL" : values[key].ToString()) + ")";
            }

            return returnString;
        }

        /// <summary>
        /// For each item of an enumerable value, values is refilled from manyToManyValues with the
        /// parent key. The item is saved recursively, and its key values are added through the link
        /// mapping's foreign keys. Rows are then saved for the item's type and for the link type
        /// from the same values. A value that does not implement IEnumerable produces nothing, and
        /// the items handled are returned.
        /// </summary>
        internal List<object> ProcessManyToMany(
            Dictionary<string, object> manyToManyValues,
            Dictionary<string, ForeignKeyDefinition> fieldsMappings, object value, Type manyToManyType,
            bool doCreateTables)
        {
            var valueUpdated = new List<object>();

            var values = new Dictionary<string, object>();

            if (value.GetType().GetInterface("IEnumerable") != null)
            {
                foreach (object item in (IEnumerable)value)
                {
                    values.Clear();

                    foreach (string key in manyToManyValues.Keys)
                    {
                        values.Add(DataBase.ConvertNamesToUpperCase ? key.ToUpper() : key, ((WritableTuplet<string, object>)manyToManyValues[key]).Item2);
                    }

                    // A null type makes ProcessTableGivenNamesInternal use the item's runtime
                    // type.
                    var listvalue = ProcessTableGivenNamesInternal(item, null, doCreateTables);

                    AddProcessedTablePrimaryKeysValues(tablesMappings, values, fieldsMappings, null, listvalue);

                    string tableNameExternal;

                    SaveToDatabase(item.GetType(), values, null, out tableNameExternal);

                    valueUpdated.Add(item);

                    // The link row takes the parent key and the item keys collected in values.
                    SaveToDatabase(manyToManyType, values, null, out tableNameExternal);
                }
            }

            return valueUpdated;
        }

        /// <summary>
        /// With an explicit column name, the key values go straight to that column. Without one,
        /// the column for each foreign-key definition is resolved through the target type's mapping
        /// and filled only when values does not already hold it.
        /// </summary>
        internal static void AddProcessedTablePrimaryKeysValues(TableMappingsType tableMappings, Dictionary<string, object> values,
                                                       Dictionary<string, ForeignKeyDefinition> fieldsMapping, string item,
                                                       List<WritableTuplet<string, object>> listvalue)
        {
            if (item != null)
            {
                AddProcessedTablePrimaryKeysValuesInternal(values, fieldsMapping, listvalue, item);
            }
            else
            {
                foreach (string fieldMap in fieldsMapping.Keys)
                {
                    string propertyName = tableMappings[fieldsMapping[fieldMap].TargetTableType.Name].FindFieldNameByPropertyName(
                             fieldsMapping[fieldMap].SourcePropertyName);

                    // In upper-case mode both checks can call the helper; ValuesAdd ignores names
                    // already present, so a second call changes nothing.
                    if (DataBase.ConvertNamesToUpperCase && !values.ContainsKey(propertyName.ToUpper()))
                    {
                        AddProcessedTablePrimaryKeysValuesInternal(values, fieldsMapping, listvalue, propertyName);
                    }

                    if (!values.ContainsKey(propertyName))
                    {
                        AddProcessedTablePrimaryKeysValuesInternal(values, fieldsMapping, listvalue, propertyName);
                    }
                }
            }
        }

        /// <summary>
        /// A single key value is stored under the foreign-key column name. For example, keys [ID =
        /// 5] give values[propertyName] = 5. With zero or several keys, each tuple is stored under
        /// its own name.
        /// </summary>
        internal static void AddProcessedTablePrimaryKeysValuesInternal(Dictionary<string, object> values, Dictionary<string, ForeignKeyDefinition> fieldsMapping, List<WritableTuplet<string, object>> listvalue, string propertyName)
        {
            if (listvalue.Count != 1)
            {
                foreach (var tuplet in listvalue)
                {
                    ValuesAdd(values, tuplet.Item1, tuplet.Item2);
                }
            }
            else
            {
                ValuesAdd(values, propertyName, listvalue[0].Item2);
            }
        }

        /// <summary>
        /// The first value written for a name wins and is never overwritten. With upper-casing on,
        /// the name is stored upper-cased: adding "Id" and then "ID" keeps only the first value,
        /// under "ID".
        /// </summary>
        internal static void ValuesAdd(Dictionary<string, object> values, string name, object value)
        {
            if (DataBase.ConvertNamesToUpperCase && !values.ContainsKey(name.ToUpper()))
            {
                values.Add(name.ToUpper(), value);
            }

            if (!DataBase.ConvertNamesToUpperCase && !values.ContainsKey(name))
            {
                values.Add(name, value);
            }
        }

        /// <summary>
        /// The value is stored through ValuesAdd, so an entry already present for the column is
        /// kept.
        /// </summary>
        internal static void AddPropertyValue(object sourceObject,
                                       Dictionary<string, object> values,
                                       string fieldName, object value)
        {
            ValuesAdd(values, fieldName, value);
        }

        internal static void AddPropertyEnumValue(object sourceObject,
                                           Dictionary<string, object> values,
                                           string fieldName, object value)
        {
            object finalValue;

            try
            {
                finalValue = value;

                // The enum member's XmlEnumAttribute name is parsed as an integer: a member marked
                // XmlEnum("3") stores 3. A missing attribute, a non-numeric name or a null value
                // lands in the catch.
                finalValue =
                    Convert.ToInt32(
                        ((XmlEnumAttribute[])finalValue.GetType().GetField(finalValue.ToString())
                                               .GetCustomAttributes(typeof(XmlEnumAttribute), false))[0].Name);
            }

            catch
            {
                finalValue = null;
            }

            // Without a usable attribute the enum's integer value is stored, unboxed as int.
            if (finalValue == null)
            {
                finalValue = (int)value;
            }

            ValuesAdd(values, fieldName, finalValue);
        }

        #endregion Utility
    }
}
