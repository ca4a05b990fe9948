/*
 * Merges an object graph into a database by way of a lazily created MergeTableFromObjectInternal:
 * the settings properties read and write that object's fields, its TablesCreated and InfoMessage
 * events are raised again here with this instance as sender, and the statement-building calls are
 * passed on to it. The static helpers walk a TableMappingsType to build the SELECTs that carry key
 * values from one mapping to the next. ProcessMappingGenerateSelects starts from a mapping that
 * already holds KeyValues and, for each array property and foreign key, runs a query through
 * ExtractTargetMappingKeyValues. That query stores the keys it finds in the target mapping, and
 * ProcessTopMapping then recurses from that target. CreateIfDeletableWhere separately builds a SQL
 * condition that counts the rows still referring to a table entry.
 */
using System;
using System.Collections.Generic;
using System.Data.Common;
using System.Reflection;
using System.Text;
using DataLibrary.DataAccess.DataBaseSchema;
using DataLibrary.DataAccess.FromXml.Events;
using DataLibrary.DataAccess.SimpleDataAccess.Utility;
using DataLibrary.DataAccess.SqlUtility;
using DataLibrary.Delegates;
using DataLibrary.HelperClasses;
using DataLibrary.Utility;

using DataLibrary.DataAccess.FromXml.TableMappings;
using DataLibrary.DataAccess.FromXml.MergeTableUtility;
using DataLibrary.DataAccess.Utility;

namespace DataLibrary.DataAccess.FromXml
{
    /// <summary>
    /// <para>This class allows to merge into a database an object populated using properties.</para>
    /// <para>Will create what's required to add what's being provided. If something exists, it will be left untouched</para>
    /// </summary>
    [CLSCompliant(true)]
    public class MergeTableFromObject
    {
        /// <summary>
        /// Assigning this field directly skips the event wiring that the property does, so code
        /// should go through the MergeTableFromObjectInternal property.
        /// </summary>
        internal MergeTableFromObjectInternal m_MergeTableFromObjectInternal;

        internal MergeTableFromObjectInternal MergeTableFromObjectInternal
        {
            get
            {
                if (m_MergeTableFromObjectInternal == null)
                {
                    // Created on first access; both handlers are attached only here, so the
                    // forwarding is set up once per created object.
                    m_MergeTableFromObjectInternal = new MergeTableFromObjectInternal(this);
                    m_MergeTableFromObjectInternal.TablesCreated += MergeTableFromObjectInternal_TablesCreated;
                    m_MergeTableFromObjectInternal.InfoMessage += MergeTableFromObjectInternal_InfoMessage;
                }
                return m_MergeTableFromObjectInternal;
            }
            set
            {
                // Only the TablesCreated handler is detached from the old object and attached to
                // the new one; InfoMessage is not wired up by the setter.
                if (m_MergeTableFromObjectInternal != null)
                {
                    m_MergeTableFromObjectInternal.TablesCreated -= MergeTableFromObjectInternal_TablesCreated;
                }
                m_MergeTableFromObjectInternal = value;
                m_MergeTableFromObjectInternal.TablesCreated += MergeTableFromObjectInternal_TablesCreated;
            }
        }
        
        /// <summary>
        /// Stored on the internal object, like the other settings below, so a replaced internal
        /// object brings its own values.
        /// </summary>
        public bool CreateImmediatly
        {
            get
            {
                return MergeTableFromObjectInternal.m_CreateImmediatly;
            }
            set
            {
                MergeTableFromObjectInternal.m_CreateImmediatly = value;
            }
        }

        public bool CheckDone
        {
            // Uses the lazy property, so the internal object is created on first use.
            get { return MergeTableFromObjectInternal.m_CheckDone; }
            set { MergeTableFromObjectInternal.m_CheckDone = value; }
        }

        /// <summary>
        /// Returns the internal object's own StringBuilder rather than a copy, so appending to it
        /// or calling ClearSqlBuffer changes what BuildStatementsForDatabase returns.
        /// </summary>
        public StringBuilder SqlBuffer
        {
            get
            {
                return MergeTableFromObjectInternal.m_SqlBuffer;
            }
        }

        public bool UseProperties
        {
            get
            {
                return MergeTableFromObjectInternal.m_UseProperties;
            }
            set
            {
                MergeTableFromObjectInternal.m_UseProperties = value;
            }
        }

        public bool UsePrefix
        {
            get
            {
                return MergeTableFromObjectInternal.m_UsePrefix;
            }
            set
            {
                MergeTableFromObjectInternal.m_UsePrefix = value;
            }
        }

        public string ErrorDetails
        {
            get
            {
                return MergeTableFromObjectInternal.m_ErrorDetails;
            }
            set
            {
                MergeTableFromObjectInternal.m_ErrorDetails = value;
            }
        }

        public WritableTuplet<string, string[]>[] TableNames
        {
            get
            {
                // Read from the schema once and cached on the internal object; later schema
                // changes are not seen while m_TableNames stays set.
                if (MergeTableFromObjectInternal.m_TableNames == null)
                {
                    var retValue = DbSchema.GetTableNames().ToArray();
                    MergeTableFromObjectInternal.m_TableNames = retValue;
                }
                return MergeTableFromObjectInternal.m_TableNames;
            }
        }

        public TableMappingsType TableMappings
        {
            get
            {
                return MergeTableFromObjectInternal.tablesMappings;
            }
        }

        public delegate void InfoMessageEventHandler(object sender, InfoEventArgs e);

        public event InfoMessageEventHandler InfoMessage;
        /// <summary>
        /// Passes the internal object's info messages on to this class's InfoMessage subscribers,
        /// with this instance as sender.
        /// </summary>
        void MergeTableFromObjectInternal_InfoMessage(object sender, InfoEventArgs e)
        {
            MergeTableFromObjectUtility.RaiseInfoMessage(this.InfoMessage, this, e);
        }

        public delegate void MappingEventHandler(object sender, MappingsArgs e);

        public event TablesCreatedEventHandler TablesCreated;
        public delegate void TablesCreatedEventHandler(object sender, MappingsArgs e);


        void MergeTableFromObjectInternal_TablesCreated(object sender, MappingsArgs e)
        {
            // With no subscribers the event is simply dropped.
            if (TablesCreated != null)
            {
                TablesCreated(this, e);
            }
        }


        /// <param name="sourceObject">can be anything</param>
        /// <param name="sourceType">type of sourceObject</param>
        /// <param name="doCreateTables">if true it will create tables otherwise it will instantiate objects</param>
        public List<WritableTuplet<string, object>> ProcessTableGivenNames(object sourceObject, Type sourceType, bool doCreateTables)
        {
            return MergeTableFromObjectInternal.ProcessTableGivenNamesInternal(sourceObject, sourceType, doCreateTables);
        }


        /// <summary>
        /// Returns a SQL condition that is true when no row of tableName is referenced by any
        /// foreign key whose target type maps to tableName, summing one count subquery per key. The
        /// {0} placeholder is left in for a later string.Format. For example, two matching keys on
        /// fields A and B give "((select count(*) from T where A={0}) + (select count(*) from T
        /// where B={0}))=0", and with no matching key the result is "(0)=0", which is always true.
        /// </summary>
        public static string CreateIfDeletableWhere(TableMappingsType mappings, string tableName, WritableTuplet<string, object, List<WritableTuplet<string, object>>> value)
        {

            // "0" marks that no subquery has been added yet; it is replaced by the first subquery,
            // and each later one is joined with " + ".
            string ret = "0";
            // get all foreignkeydefinitions that can delete entries for the same tableName
            Dictionary<string, ForeignKeyDefinition> dict = GetAllForeignKeyDefinitions(mappings);
            foreach (string className in dict.Keys)
            {
                ForeignKeyDefinition fk = dict[className];
                string fkClassName = fk.TargetTableType.Name;
                if (mappings[fkClassName].TableName == tableName)
                {
                    if (ret != "0")
                    {
                        ret += " + ";
                    }
                    else
                    {
                        ret = "";
                    }
                    // The compared column is the field that the target mapping resolves from the
                    // foreign key's TargetTableTypePropertyName.
                    ret += "(select count(*) from " + tableName + " where " + mappings[fkClassName].FindFieldNameByPropertyName(fk.TargetTableTypePropertyName) + "={0})";
                }
            }
            return "(" + ret + ")=0";
        }


        /// <summary>
        /// Flattens the foreign keys of every mapping into one dictionary keyed by class name
        /// joined with the foreign key's own key, so a class may hold several foreign keys.
        /// </summary>
        private static Dictionary<string, ForeignKeyDefinition> GetAllForeignKeyDefinitions(TableMappingsType mappings)
        {
            // Dictionary.Add throws if two entries produce the same class-plus-key string.
            var ret = new Dictionary<string, ForeignKeyDefinition>();
            foreach (string className in mappings.Keys)
            {
                foreach (var fkEntry in mappings[className].ForeignKeys)
                {
                    ret.Add(className + "." + fkEntry.Key, fkEntry.Value);
                }
            }
            return ret;
        }



        /// <summary>
        /// Spreads the key values of a mapping that already has them to the mappings it reaches
        /// through array properties and foreign keys, then recurses from each reached mapping
        /// through ProcessTopMapping. A mapping with no KeyValues does nothing, which is where the
        /// recursion stops.
        /// </summary>
        public static void ProcessMappingGenerateSelects(TableMappingsType mappings, TableMapping mapping, List<WritableTuplet<string, string[]>> tables)
        {
            if (mapping.KeyValues.Count > 0)
            { 
                // process arrays
                foreach (var item in mapping.ArrayProperties)
                {
                    // Only array element types that have their own mapping in this set are
                    // followed.
                    if (mappings.ContainsValue(item.Value.Item2))
                    {
                        foreach (var keyValueItem in mapping.KeyValues)
                        {
                            // Adds one parent key to the element mapping's key list, then queries
                            // with it. Because the element mapping is both source and target of
                            // that query, the rows found are appended to the same list. The loop
                            // below then removes the first keyValuesCount entries, leaving only
                            // the newly found keys. For example, an empty list gets one seeded key
                            // (count 1), the query appends N rows, and one RemoveAt(0) leaves N.
                            item.Value.Item2.KeyValues.Add(keyValueItem);
                            var keyValuesCount = item.Value.Item2.KeyValues.Count;
                            // Uses the element mapping's first foreign key, in the dictionary's
                            // enumeration order.
                            var enumForeignKeys = item.Value.Item2.ForeignKeys.Values.GetEnumerator();
                            enumForeignKeys.MoveNext();
                            string sourcePropertyName = item.Value.Item2.PrimaryKeyPropertyName;
                            string primaryKeyFieldName = item.Value.Item2.FindFieldNameByPropertyName(sourcePropertyName);
                            // The filter column is the field of the element mapping's second entry
                            // in PropertyTableFields.
                            string sourceFieldName = item.Value.Item2.FindFieldNameByPropertyName(item.Value.Item2.PropertyTableFields[1].Item1);
                            ForeignKeyDefinition fk = enumForeignKeys.Current;
                            ExtractTargetMappingKeyValues(item.Value.Item2, item.Value.Item2,
                                primaryKeyFieldName,
                                fk, sourceFieldName, primaryKeyFieldName,
                                sourcePropertyName);
                            for (int i = 0; i < keyValuesCount; i++)
                            {
                                item.Value.Item2.KeyValues.RemoveAt(0);
                            }
                        }
                        // The element type name is taken from the array property's key before the
                        // top mapping is resolved.
                        string targetTableTypeName = MergeTableUtility.MergeTableFromObjectUtility.GetListTypeName(item.Key);
                        // if target is the root dad then we have to set to that
                        ProcessTopMapping(mappings, tables, targetTableTypeName, item.Value.Item2);
                    }
                }

                foreach (var item in mapping.ForeignKeys)
                {
                    ForeignKeyDefinition fk = item.Value;
                    string sourcePropertyName = item.Key;
                    string targetTableTypeName = fk.TargetTableType.Name;
                    if (mappings.ContainsKey(targetTableTypeName))
                    {
                        // another property of type Foo has KeyValues containing the filter(s) we need to apply to the TargetMapping
                        TableMapping targetMapping = mappings.ParentMergeTableFromObject.TableMappings[targetTableTypeName];
                        string targetTableTypePropertyName = fk.SourcePropertyName;
                        // First tries the foreign key's SourcePropertyName without throwing, then
                        // falls back to the property name that keys this foreign key, which throws
                        // if it does not resolve either.
                        string sourceFieldName = ExtractFieldNameByPropertyName(mapping, targetTableTypePropertyName, false);
                        if (sourceFieldName == null)
                        {
                            sourceFieldName = ExtractFieldNameByPropertyName(mapping, sourcePropertyName, true);
                        }
                        string primaryKeyFieldName = mapping.PrimaryKeyPropertyName;
                        // The mapping's primary key column is both the WHERE column and the second
                        // selected column, because keyField is passed as null below.
                        string primaryKeyFieldNameOfKeyValue = mapping.FindFieldNameByPropertyName(primaryKeyFieldName);
                        string targetTableTypePropertyNameFieldName = fk.TargetTableTypePropertyName;
                        ExtractTargetMappingKeyValues(mapping, targetMapping,
                            sourceFieldName, fk, primaryKeyFieldNameOfKeyValue, null,
                            targetTableTypePropertyNameFieldName);

                        targetTableTypeName = fk.TargetTableType.Name;
                        // it may happen that targetMapping is collapsed into another mapping of different type so we have to call ProcessTopMapping
                        ProcessTopMapping(mappings, tables, targetTableTypeName, targetMapping);
                    }
                }
            }
        }


        /// <summary>
        /// Appends to mapping.SourceSelects a query of the form "SELECT [primaryKeyField], [second]
        /// FROM [table] WHERE [sourceFieldName] in ({0}, ...)" and runs it with the mapping's key
        /// values. Each row's first column becomes a key in targetMapping.KeyValues and each second
        /// column goes into that key's inner list. Callers pass a mapping with at least one key
        /// value. For example, an Order mapping with keys 5 and 7, primaryKeyField CustomerId,
        /// sourceFieldName Id and a null keyField gives "SELECT [CustomerId], [Id] FROM [Order]
        /// WHERE [Id] in ({0}, {1})" with the values {5, 7}.
        /// </summary>
        private static void ExtractTargetMappingKeyValues(TableMapping mapping, TableMapping targetMapping,
            string primaryKeyField, ForeignKeyDefinition fk, string sourceFieldName, string keyField, string targetTableTypePropertyName)
        {
            mapping.SourceSelects.Add(new WritableTuplet<ForeignKeyDefinition, string>(fk,
                "SELECT " + DataBase.BeginDelimiter + primaryKeyField + DataBase.EndDelimiter + ", {0} FROM " + DataBase.BeginDelimiter + mapping.TableName + DataBase.EndDelimiter));
            string primaryKeyFieldsNames;
            int lastIndex = mapping.SourceSelects.Count - 1;
            // primaryKeyField has already been written into the SELECT text, so from here on the
            // variable holds keyField, which overrides the second column when it is not null.
            primaryKeyField = keyField;
            string where = BuildWhere(mapping, out primaryKeyFieldsNames, lastIndex, sourceFieldName);
            if (primaryKeyField != null)
            {
                primaryKeyFieldsNames = primaryKeyField;
            }
            // Adds delimiters only when the database uses them and the name is not already
            // wrapped, as it is when the value comes from BuildWhere.
            if (DataBase.BeginDelimiter != "" && !primaryKeyFieldsNames.StartsWith(DataBase.BeginDelimiter))
            {
                primaryKeyFieldsNames = DataBase.BeginDelimiter + primaryKeyFieldsNames + DataBase.EndDelimiter;
            }
            // Fills only the second-column placeholder; the WHERE text is appended afterwards so
            // that its {0}, {1}... placeholders survive for the parameter values.
            mapping.SourceSelects[lastIndex].Item2 = string.Format(mapping.SourceSelects[lastIndex].Item2, primaryKeyFieldsNames);
            mapping.SourceSelects[lastIndex].Item2 += where;
            // The values come in KeyValues order, which matches the placeholders that BuildWhere
            // numbered.
            var values = BuildValuesFromKeyValues(mapping);
            // build values for having all primary keys values from the target table(s) into a list that will be used as filter for this table's sub table (if any)
            DbDataReader dataReader = DataReaderUtility.GetDataReader(mapping.SourceSelects[lastIndex].Item2, values);
            while (dataReader.Read())
            {
                object primaryKeyValue = dataReader[0];
                // DBNull becomes null so that FindItem's null-equals-null rule can match an
                // existing null key.
                if (primaryKeyValue == System.DBNull.Value)
                {
                    primaryKeyValue = null;
                }
                string propertyName = targetTableTypePropertyName;
                string keyValueFieldName = ExtractFieldNameByPropertyName(targetMapping, propertyName, true);
                System.Collections.IList list = targetMapping.KeyValues;
                // target table tuples
                object targetMappingKeyValue = FindItem(keyValueFieldName, primaryKeyValue, list, GetObjectValueFromKeyValues, GetStringValueFromKeyValues);
                if (targetMappingKeyValue == null)
                {
                    targetMappingKeyValue = new WritableTuplet<string, object, List<WritableTuplet<string, object>>>(keyValueFieldName, primaryKeyValue, new List<WritableTuplet<string, object>>());
                    targetMapping.KeyValues.Add((WritableTuplet<string, object, List<WritableTuplet<string, object>>>)targetMappingKeyValue);
                }
                // inner tuples
                object value = FindItem(DataBase.BeginDelimiter + mapping.TableName + DataBase.EndDelimiter + "." + dataReader.GetName(1), dataReader[1],
                    ((WritableTuplet<string, object, List<WritableTuplet<string, object>>>)targetMappingKeyValue).Item3, GetObjectValueFromListDuet, GetStringValueFromListDuet);
                if (value == null)
                {
                    value = new WritableTuplet<string, object>(DataBase.BeginDelimiter + mapping.TableName + DataBase.EndDelimiter + "." + dataReader.GetName(1), dataReader[1]);
                    ((WritableTuplet<string, object, List<WritableTuplet<string, object>>>)targetMappingKeyValue).Item3.Add((WritableTuplet<string, object>)value);
                }
            }
        }

        /// <summary>
        /// Resolves a property name to a field name. When that fails and the name ends in "_" plus
        /// IdSuffix, it retries with that ending removed; the extra -1 also drops the underscore,
        /// so with a suffix S, "Customer_S" is retried as "Customer". It throws only when
        /// throwException is set, and otherwise returns null.
        /// </summary>
        private static string ExtractFieldNameByPropertyName(TableMapping targetMapping, string propertyName, bool throwException)
        {
            string fieldName = targetMapping.FindFieldNameByPropertyName(propertyName, false);
            if (fieldName == null && propertyName.EndsWith("_" + DataLibrary.StringHelpers.NameSuggester.IdSuffix))
            {
                var altPropertyName = propertyName.Substring(0, propertyName.Length - DataLibrary.StringHelpers.NameSuggester.IdSuffix.Length - 1);
                fieldName = targetMapping.FindFieldNameByPropertyName(altPropertyName, false);
                if (throwException && (fieldName == null))
                {
                    targetMapping.FindFieldNameByPropertyNameContaining(altPropertyName, false);
                }
            }
            if (throwException && (fieldName == null))
            {
                throw DataLibrary.HelperClasses.ExceptionThrower.CreateException("Error calling: " +
                    DataLibrary.Utility.MethodDescriber.CreateMethodStringDescribingIt(MethodBase.GetCurrentMethod(), new object[] { propertyName }));
            }
            return fieldName;
        }

        /// <summary>
        /// GetTopMapping may replace both the mapping and its type name, passed by ref. That
        /// resolved name is removed from the mappings before recursing, so later ContainsKey checks
        /// in the foreign-key loop no longer pick it up.
        /// </summary>
        private static void ProcessTopMapping ( TableMappingsType mappings, List<WritableTuplet<string, string[]>> tables,
            string targetTableTypeName, TableMapping targetMapping)
        {
            targetMapping = SqlCommandCreator.GetTopMapping(targetMapping, mappings, ref targetTableTypeName, tables);
            mappings.Remove(targetTableTypeName);
            // on target mapping there might be an array of another object type get its mapping
            ProcessMappingGenerateSelects(mappings, targetMapping, tables);
        }

        private static void AddPrimaryKeyValues(object fieldValue, string fieldName, TableMapping targetMapping)
        {
            // A new key entry starts with an empty inner list, the shape that
            // ExtractTargetMappingKeyValues also creates.
            targetMapping.KeyValues.Add(new WritableTuplet<string, object, List<WritableTuplet<string, object>>>(fieldName, fieldValue, new List<WritableTuplet<string, object>>()));
        }

        /// <summary>
        /// find in the list
        /// </summary>
        /// <param name="fieldName">name of the field (column) to compare with</param>
        /// <param name="value">value of the field given to compare in the list items</param>
        /// <param name="list">the list of items to test for inclusion</param>
        /// <returns>the item if found, null otherwise</returns>
        private static object FindItem(string fieldName, object value, System.Collections.IList list,
                GetObjectValueDelegate getObjectValue, GetStringValueDelegate getStringValue)
        {
            // Linear search that returns the first item whose name equals fieldName and whose
            // value is either null on both sides or compares equal (0) by DbConvertUtility.Compare
            // using value's runtime type. When getObjectValue is null the first item matches
            // whatever its name is, and an empty list gives null.
            object retValue = null;
            for (int j = 0; j < list.Count; j++)
            {
                string fieldNameValue = getStringValue(j, list);
                object localValue = getObjectValue == null ? null : getObjectValue(j, list);
                if ((fieldNameValue == fieldName && 
                 ((value==null && localValue == null) || (value!=null && 0 == DataLibrary.DataAccess.Utility.DbConvertUtility.Compare(value.GetType(), value, localValue)))
                || getObjectValue==null))
                {
                    retValue = list[j];
                    break;
                }
            }
            return retValue;
        }

        /// <summary>
        /// These two accessors read the flat inner lists (name, value) and must only be given a
        /// List of WritableTuplet&lt;string, object&gt;; otherwise the cast throws.
        /// </summary>
        private static object GetObjectValueFromListDuet(int i, System.Collections.IList list)
        {
            return ((List<WritableTuplet<string, object>>)list)[i].Item2;
        }

        private static string GetStringValueFromListDuet(int i, System.Collections.IList list)
        {
            return ((List<WritableTuplet<string, object>>)list)[i].Item1;
        }

        /// <summary>
        /// These two accessors read KeyValues lists whose entries have three parts, taking the
        /// field name and key value and leaving out the inner list.
        /// </summary>
        private static object GetObjectValueFromKeyValues(int i, System.Collections.IList list)
        {
            return ((List<WritableTuplet<string, object, List<WritableTuplet<string, object>>>>)list)[i].Item2;
        }

        private static string GetStringValueFromKeyValues(int i, System.Collections.IList list)
        {
            return ((List<WritableTuplet<string, object, List<WritableTuplet<string, object>>>>)list)[i].Item1;
        }

        internal static object[] BuildValuesFromKeyValues(TableMapping mapping)
        {
            // One array slot per key value, in list order.
            object[] values = new object[mapping.KeyValues.Count];
            for (int i = 0; i < mapping.KeyValues.Count; i++)
            {
                values[i] = mapping.KeyValues[i].Item2;
            }
            return values;
        }

        /// <summary>
        /// Builds " WHERE [field] in ({0}, {1}, ...)" with one numbered placeholder per key value
        /// and sets primaryKeyFieldsNames to the delimited field. For example, three keys on Id
        /// give " WHERE [Id] in ({0}, {1}, {2})". The closing parenthesis is written after the last
        /// placeholder, so the result is only complete when there is at least one key value.
        /// </summary>
        internal static string BuildWhere(TableMapping mapping, out string primaryKeyFieldsNames, int index, string sourceFieldName)
        {
            primaryKeyFieldsNames = DataBase.BeginDelimiter + sourceFieldName + DataBase.EndDelimiter;
            string ret = " WHERE " + DataBase.BeginDelimiter + sourceFieldName + DataBase.EndDelimiter + " in (";
            WritableTuplet<ForeignKeyDefinition, string> sourceSelect = mapping.SourceSelects[index];
            for (int j = 0; j < mapping.KeyValues.Count; j++)
            {
                ret += "{" + j.ToString() + "}";
                if (j < mapping.KeyValues.Count - 1)
                {
                    ret += ", ";
                }
                else
                {
                    ret += ")";
                }
            }
            return ret;
        }

        public string BuildStatementsForDatabase(MappingEventHandler mergeTableFromObjectTablesCreated, Type sourceType, bool doCreateTables)
		{
            string message = "Building Statements for Database";
            // Info messages go out before and after the build, with this instance as sender.
            MergeTableFromObjectUtility.RaiseInfoMessage(this.InfoMessage, this, message);
            if (mergeTableFromObjectTablesCreated != null)
            {
                // The caller's handler stays attached to the internal object after this call
                // returns, so passing the same handler on a later call attaches it again.
                this.MergeTableFromObjectInternal.TablesCreated += mergeTableFromObjectTablesCreated;
            }
            this.MergeTableFromObjectInternal.BuildStatementsForDatabase(sourceType, doCreateTables);
            message = "Done Statements for Database";
            MergeTableFromObjectUtility.RaiseInfoMessage(this.InfoMessage, this, message);
            // Returns the text of the same buffer that SqlBuffer exposes.
            return this.MergeTableFromObjectInternal.m_SqlBuffer.ToString();
		}

        public string NameSuggesterGetTableOrFieldName(string nameForPrefix, string name)
        {
            // Reads through the lazy property, so the internal object is created if needed.
            return MergeTableFromObjectUtility.GetTableOrFieldNameWithEventualPrefix(this.MergeTableFromObjectInternal.m_UsePrefix, nameForPrefix, name);
        }

        public void GetTypePropertiesOrFields(Type sourceType, out PropertyInfo[] properties, out FieldInfo[] fields)
        {
            // Whether properties or fields are read follows the current UseProperties setting.
            MergeTableFromObjectInternal.GetTypePropertiesOrFields(UseProperties, sourceType, out properties, out fields);
        }

		public void ClearSqlBuffer ()
		{
			// Empties the shared buffer in place, so references already obtained from SqlBuffer
			// see the cleared content.
			SqlBuffer.Remove (0, SqlBuffer.Length);
		}

        /// <summary>
        /// a tuplets list that contains whatever needs to stay together
        /// </summary>
        public static object CreateAndValorizeTargetObject(MergeTableFromObject localMergeTableFromObject,
            Type sourceType, string sourceTypeName, WritableTuplet<string, System.Type>[] primaryKeys, params object[] values)
        {
            // The instance is passed in explicitly because this method is static and has no
            // instance state of its own.
            return MergeTableFromObjectInternal.CreateAndValorizeTargetObjectInternal(localMergeTableFromObject, sourceType, sourceTypeName, primaryKeys, values);
        }
    }
}
