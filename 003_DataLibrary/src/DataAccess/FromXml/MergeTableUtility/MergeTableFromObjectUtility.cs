/*
 * Supplies the naming and lookup helpers used while building table mappings from object types.
 * Table and column names are derived from type and property names through NameSuggester prefixes,
 * list names for array types, removal of configured trailing names, numbered duplicate suffixes
 * and BatchDataBaseUtility identifier patching. Column names are matched against existing schema
 * metadata or existing mappings. Colliding names are made unique with DupSuffix, which is kept in
 * the web session so that each session can set its own. Info messages are forwarded only when a
 * handler is supplied.
 */
using System;
using System.Reflection;
using System.Collections.Generic;
using DataLibrary.DataAccess.FromXml.TableMappings;
using DataLibrary.Delegates;
using DataLibrary.StringHelpers;
using DataLibrary.DataAccess.Attributes;
using DataLibrary.DataAccess.SimpleDataAccess.Utility;
using DataLibrary.DataAccess.Batch;
using DataLibrary.DataAccess.DDL;
using DataLibrary.DataAccess.DataBaseSchema;
using System.Data;
using DataLibrary.HelperClasses;
using DataLibrary.WebForms;

namespace DataLibrary.DataAccess.FromXml.MergeTableUtility
{
    public static class MergeTableFromObjectUtility
    {
        /// <summary>
        /// Read from the session key m_DupSuffix. The first read in a session stores and returns
        /// "_Dup", and a value set here applies to later collision renames in the same session.
        /// </summary>
        public static string DupSuffix
        {
            get
            {
                if (HttpContextInternal.Session["m_DupSuffix"] == null)
                    HttpContextInternal.Session["m_DupSuffix"] = "_Dup";
                return (string)HttpContextInternal.Session["m_DupSuffix"];
            }
            set
            {
                HttpContextInternal.Session["m_DupSuffix"] = value;
            }
        }
        /// <summary>
        /// Returns null when a table mapping already exists for the type's name, otherwise the type itself.
        /// </summary>
        /// <param name="mTablesMappings"></param>
        /// <param name="typeToProcess"></param>
        /// <returns></returns>
        internal static Type CheckIfTypeProcessed(TableMappingsType mTablesMappings, Type typeToProcess)
        {
            // Keys compare by exact, case-sensitive name. A null type stays null, so callers
            // receive null both when no type is given and when it is already mapped.
            if (typeToProcess == null)
                return null;
            foreach (string cTableName in mTablesMappings.Keys)
            {
                if (cTableName == typeToProcess.Name)
                {
                    typeToProcess = null;
                    break;
                }
            }
            return typeToProcess;
        }
        /// <summary>
        /// Joins the type name, when prefixes are used, or the table name otherwise, to
        /// NameSuggester.IdSuffix with an underscore.
        /// </summary>
        public static string BuildPrimaryKeyPropertyName(bool usePrefix, Type sourceType, string tableName)
        {
            string primaryKeyPropertyName;
            if (usePrefix)
                primaryKeyPropertyName = sourceType.Name + "_" + NameSuggester.IdSuffix;
            else
                primaryKeyPropertyName = tableName + "_" + NameSuggester.IdSuffix;
            return primaryKeyPropertyName;
        }
        /// <summary>
        /// An existing mapping's table name wins. Otherwise the first TableNameAttribute declared
        /// on the type itself is used. Failing that, the type name, with array names turned into
        /// list names, is passed as both arguments to GetTableOrFieldNameWithEventualPrefix;
        /// without prefixes, that method then takes its table-name branch and strips configured
        /// trailing names.
        /// </summary>
        internal static string GetTableName(TableMappingsType mTablesMappings, Type sourceType, bool usePrefix)
        {
            string tableName;
            string currentTableName = sourceType.Name;
            if (mTablesMappings.ContainsKey(currentTableName))
                return mTablesMappings[currentTableName].TableName;
            object[] tableNameAttributes = sourceType.GetCustomAttributes(typeof(TableNameAttribute), false);
            if (tableNameAttributes.Length > 0)
                tableName = ((TableNameAttribute)tableNameAttributes[0]).TableName;
            else
            {
                string nameForPrefix = sourceType.Name;
                if (nameForPrefix.EndsWith("[]"))
                    nameForPrefix = GetListTypeName(sourceType);
                tableName = GetTableOrFieldNameWithEventualPrefix(usePrefix, nameForPrefix, nameForPrefix);
            }
            return tableName;
        }
        /// <summary>
        /// Case-insensitive search that returns the first matching index, or -1 when nothing
        /// matches, which includes an empty array.
        /// </summary>
        internal static int FindTableCorrespondingToName(string sourceTypeName, WritableTuplet<string, string[]>[] tableNames)
        {
            bool foundTableIndex = false;
            int tableIndex;
            for (tableIndex = 0; tableIndex < tableNames.Length; tableIndex++)
            {
                if (tableNames[tableIndex].Item1.ToLower() == sourceTypeName.ToLower())
                {
                    foundTableIndex = true;
                    break;
                }
            }
            if (foundTableIndex)
                return tableIndex;
            return -1;
        }
        public static string GetTrueNamePatchingArrayType(Type sourceType)
        {
            return GetTrueNamePatchingArrayType(sourceType.Name);
        }
        public static string GetTrueNamePatchingArrayType(string name)
        {
            if (name.EndsWith("[]"))
                name = GetListTypeName(name);
            return name;
        }
        public static string GetListTypeName(this Type targetTableType)
        {
            return GetListTypeName(targetTableType.Name);
        }
        /// <summary>
        /// Maps an array type name to a list name by removing every "[]" and appending "List";
        /// names without a trailing "[]" come back unchanged. If a configured excluded name ends
        /// the base name, "List" moves in front of it. Were "Item" in NamesToExcludeInPrefixes,
        /// "OrderItem[]" would give "OrderItemList" and then "OrderListItem"; the 4 is the length
        /// of "List".
        /// </summary>
        public static string GetListTypeName(this string targetTableTypeName)
        {
            string listTypeName = targetTableTypeName;
            if (targetTableTypeName.EndsWith("[]"))
            {
                targetTableTypeName = targetTableTypeName.Replace("[]", "");
                listTypeName = targetTableTypeName + "List";
                for (int idx = 0; idx < NameSuggester.NamesToExcludeInPrefixes.Count; idx++)
                {
                    if (listTypeName.EndsWith(NameSuggester.NamesToExcludeInPrefixes[idx] + "List"))
                        listTypeName = listTypeName.Substring(0, listTypeName.Length - 4 - NameSuggester.NamesToExcludeInPrefixes[idx].Length) + "List" + NameSuggester.NamesToExcludeInPrefixes[idx];
                }
            }
            return listTypeName;
        }
        /// <summary>
        /// Takes the table's prefix and, while any listed table shares it, replaces the prefix's
        /// last two characters with a counter and "_", restarting the scan after each change. A
        /// prefix "AB_" becomes "A0_", then "A1_" if that is taken too.
        /// </summary>
        public static string PatchPrefixPreventingDuplicates(List<string> tables, string tableName)
        {
            string prefix = NameSuggester.GetPrefix(tableName);
            int index = 0;
            for (int idx = 0; idx < tables.Count; idx++)
            {
                if (NameSuggester.GetPrefix(tables[idx]) == prefix)
                {
                    prefix = prefix.Substring(0, prefix.Length - 2) + index.ToString() + "_";
                    idx = -1;
                    index++;
                }
            }
            return prefix;
        }
        public static void RaiseInfoMessage(MergeTableFromObject.InfoMessageEventHandler infoMessage, object sender, string message)
        {
            if (infoMessage != null)
                infoMessage(sender, new InfoEventArgs(message));
        }
        public static void RaiseInfoMessage(MergeTableFromObject.InfoMessageEventHandler infoMessage, object sender, InfoEventArgs e)
        {
            if (infoMessage != null)
                infoMessage(sender, e);
        }
        /// <summary>
        /// The message delegate runs only when a handler is attached, so the text is not built
        /// otherwise.
        /// </summary>
        public static void RaiseInfoMessage(MergeTableFromObject.InfoMessageEventHandler infoMessage, object sender, ConstructMessageDelegate constructMessageDelegate, string tableName, Dictionary<string, object> values)
        {
            if (infoMessage != null)
            {
                string message = constructMessageDelegate(tableName, values);
                RaiseInfoMessage(infoMessage, sender, new InfoEventArgs(message));
            }
        }
        /// <summary>
        /// For each configured excluded name X, a name ending in X, "_" and IdSuffix loses X but
        /// keeps "_" and IdSuffix. The cut is X's length plus one plus IdSuffix's length, after
        /// which "_" and IdSuffix are appended again. Later entries are checked against the
        /// shortened result, so several can be removed in turn.
        /// </summary>
        public static string ExcludeNamesInPrimaryKey(string name)
        {
            for (int idx = 0; idx < NameSuggester.NamesToExcludeInPrefixes.Count; idx++)
            {
                if (name.EndsWith(NameSuggester.NamesToExcludeInPrefixes[idx] + "_" + NameSuggester.IdSuffix))
                    name = name.Substring(0, name.Length - NameSuggester.NamesToExcludeInPrefixes[idx].Length - 1 - NameSuggester.IdSuffix.Length) + "_" + NameSuggester.IdSuffix;
            }
            return name;
        }
        /// <summary>
        /// Strips configured excluded names from the end in one pass in list order. A later entry
        /// can strip what an earlier removal exposed, but the same entry is not tried again.
        /// </summary>
        public static string ExcludeNamesInTableName(string name)
        {
            for (int idx = 0; idx < NameSuggester.NamesToExcludeInPrefixes.Count; idx++)
            {
                if (name.EndsWith(NameSuggester.NamesToExcludeInPrefixes[idx]))
                    name = name.Substring(0, name.Length - NameSuggester.NamesToExcludeInPrefixes[idx].Length);
            }
            return name;
        }
        /// <summary>
        /// Walks backwards and renames only names that occur twice or more. For fields "Name" and
        /// "Name", the last one becomes "Name_Dup" with the default suffix; the first then counts
        /// once and stays.
        /// </summary>
        internal static void RemoveDuplicateNamesFromTable(TableMapping mapping)
        {
            for (int idx = mapping.PropertyTableFields.Count - 1; idx >= 0; idx--)
            {
                string fieldName = mapping.PropertyTableFields[idx].Item2;
                string newFieldName = GetFieldNameRemovingCollision(mapping.PropertyTableFields, fieldName);
                if (newFieldName != fieldName)
                    mapping.PropertyTableFields[idx].Item2 = newFieldName;
            }
        }
        internal static string GetFieldNameRemovingCollision(List<WritableTuplet<string, string, DbType, int>> propertyTableFieldsValue, string fieldName)
        {
            return GetFieldNameRemovingCollision(propertyTableFieldsValue, fieldName, DupSuffix);
        }
        /// <summary>
        /// Compares names case-insensitively after RemoveNamePrefix. A name is renamed only when at
        /// least two entries match it, so a list that holds it once leaves it alone. Each rename
        /// appends dupSuffix and rescans from the start, and after the first rename the comparison
        /// uses the whole suffixed name without prefix removal.
        /// </summary>
        internal static string GetFieldNameRemovingCollision(List<WritableTuplet<string, string, DbType, int>> propertyTableFieldsValue, string fieldName, string dupSuffix)
        {
            string upperedNolowerFieldName = DdlUtilityInternal.RemoveNamePrefix(fieldName).ToUpper();
            int fieldsCollisionCounter = 0;
            int index;
            for (int idx = 0; idx < propertyTableFieldsValue.Count; idx++)
            {
                if (DdlUtilityInternal.RemoveNamePrefix(propertyTableFieldsValue[idx].Item2).ToUpper() == upperedNolowerFieldName)
                    fieldsCollisionCounter++;
                if (fieldsCollisionCounter > 1)
                {
                    fieldsCollisionCounter = 0;
                    idx = -1;
                    fieldName = fieldName + dupSuffix;
                    upperedNolowerFieldName = fieldName.ToUpper();
                }
            }
            index = 1;
            // Turns stacked suffixes into a number. With "_Dup", "Name_Dup_Dup" becomes "Name_2".
            // Length + 1 keeps the first character of the suffix. This loop only ends if the
            // suffix is non-empty.
            while (fieldName.EndsWith(dupSuffix + dupSuffix))
            {
                index++;
                if (index > 1)
                    fieldName = fieldName.Substring(0, fieldName.Length - dupSuffix.Length);
            }
            if (index > 1)
                fieldName = fieldName.Substring(0, fieldName.Length + 1 - dupSuffix.Length) + index.ToString();
            // Every result is patched, including names that needed no rename.
            fieldName = BatchDataBaseUtility.GetPatchedIdentifier(fieldName);
            return fieldName;
        }
        /// <summary>
        /// Exact, case-sensitive match on the property name, which is Item1.
        /// </summary>
        internal static bool FindPropertyByName(List<WritableTuplet<string, string, DbType, int>> propertyTableFields, string propertyName)
        {
            foreach (WritableTuplet<string, string, DbType, int> i in propertyTableFields)
            {
                if (i.Item1 == propertyName)
                    return true;
            }
            return false;
        }
        /// <summary>
        /// Returns the key of the first foreign key whose target type has the given name. With no
        /// match, it throws when asked to and returns null otherwise.
        /// </summary>
        internal static string FindItem(string propertyTypeName, Dictionary<string, ForeignKeyDefinition> foreignKeys, bool throwException)
        {
            foreach (string foreignKeyKeyName in foreignKeys.Keys)
            {
                if (foreignKeys[foreignKeyKeyName].TargetTableType.Name == propertyTypeName)
                    return foreignKeyKeyName;
            }
            if (throwException)
                throw ExceptionThrower.CreateException("Unable to fing Item by Foreign Keys");
            return null;
        }
        /// <summary>
        /// Strips trailing duplicate suffixes so that a renamed column can be matched to its base
        /// name. In upper-case mode the name is uppercased first and "_DUP" is removed, so
        /// "Name_Dup_Dup" yields "NAME"; otherwise it yields "Name" with the default suffix.
        /// </summary>
        internal static string RemoveDups(this string fieldName)
        {
            if (!DataBase.ConvertNamesToUpperCase)
            {
                while (fieldName.EndsWith(DupSuffix))
                    fieldName = fieldName.Substring(0, fieldName.Length - 4);
            }
            else
            {
                fieldName = fieldName.ToUpper();
                while (fieldName.EndsWith("_DUP"))
                    fieldName = fieldName.Substring(0, fieldName.Length - 4);
            }
            return fieldName;
        }
        /// <summary>
        /// Uses the first FieldNameAttribute, including inherited ones; without one, the ref values
        /// are left as passed in. The attribute array is returned so that callers can test whether
        /// one was found.
        /// </summary>
        internal static object[] ExtractFieldNameSizeByAttributes(MemberInfo memberInfo, ref string propertyOrFieldName, ref int tableFieldSize)
        {
            object[] propertyOrFieldNameAttributes = memberInfo.GetCustomAttributes(typeof(FieldNameAttribute), true);
            //field name attribute processing
            if (propertyOrFieldNameAttributes.Length > 0)
            {
                propertyOrFieldName = ((FieldNameAttribute)propertyOrFieldNameAttributes[0]).FieldName;
                tableFieldSize = ((FieldNameAttribute)propertyOrFieldNameAttributes[0]).FieldSize;
            }
            return propertyOrFieldNameAttributes;
        }
        /// <summary>
        /// Strings and arrays get the configured string size, and -1 marks every other type as
        /// having no size.
        /// </summary>
        internal static int GetFieldSizeByPropertyType(Type propertyType)
        {
            if (propertyType == typeof(String) || propertyType.IsSubclassOf(typeof(System.Array)))
                return MergeTableFromObjectInternal.m_StringSize;
            return -1;
        }
        /// <summary>
        /// An explicit FieldNameAttribute supplies the name and size and skips all matching.
        /// Otherwise the name is matched against existing columns without throwing, then retried
        /// against the mappings with an exception on failure. The result is made unique against the
        /// fields of the propertyTypeNameForFieldDetection mapping and sized by its type.
        /// </summary>
        internal static void ArrangeFieldNameAndSizeBasedOnAttribute(TableMappingsType mTablesMappings, string tableName, bool tableNameExists, MemberInfo memberInfo, Type propertyType, string sourceTableField, string propertyNameForFieldDetection, string propertyTypeNameForFieldDetection, out string fieldName, out int fieldSize)
        {
            fieldName = null;
            fieldSize = -1;
            object[] propertyOrFieldNameAttributes = ExtractFieldNameSizeByAttributes(memberInfo, ref fieldName, ref fieldSize);
            if (fieldName == null)
            {
                fieldName = GetFieldNameBasedOnProperty(mTablesMappings, sourceTableField, tableName, tableNameExists, propertyTypeNameForFieldDetection, propertyNameForFieldDetection, false);
                if (fieldName == null)
                    fieldName = GetFieldNameBasedOnProperty(mTablesMappings, sourceTableField, tableName, false, propertyTypeNameForFieldDetection, propertyNameForFieldDetection, true);
                fieldName = GetFieldNameRemovingCollision(mTablesMappings[propertyTypeNameForFieldDetection].PropertyTableFields, fieldName);
                fieldSize = GetFieldSizeByPropertyType(propertyType);
            }
        }
        /// <summary>
        /// Columns come from schema metadata when the table exists and from the mappings otherwise.
        /// The first pass matches the patched source name with duplicate suffixes removed, ignoring
        /// case in upper-case mode, and returns the patched name with its suffixes kept. The second
        /// pass accepts a column that equals or ends with the source or property name without
        /// underscores, and returns that column. With no match, a missing table returns the source
        /// name, patched only if any column was compared, while an existing table returns null.
        /// </summary>
        internal static string GetFieldNameBasedOnProperty(TableMappingsType mTablesMappings, string sourceFieldName, string tableName, bool tableExists, string propertyTypeNameForFieldDetection, string propertyNameForFieldDetection, bool throwException)
        {
            List<string> fields;
            if (tableExists)
                fields = new List<string>(SchemaUtility.Metadata[tableName].FieldNames);
            else
                fields = new List<string>(SearcherUtility.GetFieldNamesFromTablesMappings(mTablesMappings, propertyTypeNameForFieldDetection));
            foreach (string proposedFieldName in fields)
            {
                sourceFieldName = BatchDataBaseUtility.GetPatchedIdentifier(sourceFieldName);
                string removingDupsFieldName = RemoveDups(sourceFieldName);
                if (proposedFieldName == removingDupsFieldName || (DataBase.ConvertNamesToUpperCase && proposedFieldName != null && removingDupsFieldName != null && proposedFieldName.ToUpper() == removingDupsFieldName.ToUpper()))
                    return sourceFieldName;
            }
            foreach (string proposedFieldName in fields)
            {
                if (proposedFieldName == sourceFieldName.Replace("_", "") || proposedFieldName == propertyNameForFieldDetection.Replace("_", "") || proposedFieldName.EndsWith(sourceFieldName.Replace("_", "")) || proposedFieldName.EndsWith(propertyNameForFieldDetection.Replace("_", "")))
                    return proposedFieldName;
            }
            if (throwException)
                throw ExceptionThrower.CreateException(tableName + " does not conrains field " + sourceFieldName);
            if (!tableExists)
                return sourceFieldName;
            return null;
        }
        /// <summary>
        /// With prefixes, a name that already carries a prefix and has no further underscore is
        /// kept as it is. Otherwise the prefix of nameForPrefix, if any, is joined to IdSuffix for
        /// key names, or to the name without underscores: with prefix P, "Order_Item" gives
        /// "P_OrderItem". Without a prefix, NameSuggester builds the name.
        /// </summary>
        internal static string GetTableOrFieldNameWithEventualPrefix(bool usePrefix, string nameForPrefix, string name)
        {
            string prefix = null;
            if (usePrefix)
            {
                // A name not longer than PrefixLenght is taken as having no prefix.
                if (nameForPrefix.Length > NameSuggester.PrefixLenght && nameForPrefix[NameSuggester.PrefixLenght] == '_')
                    prefix = nameForPrefix.Substring(0, NameSuggester.PrefixLenght);
                if (name.Length > NameSuggester.PrefixLenght && name[NameSuggester.PrefixLenght] == '_' && !name.Substring(NameSuggester.PrefixLenght + 1).Contains("_"))
                    return name;
                if (prefix != null)
                    return prefix + "_" + (name.EndsWith("_" + NameSuggester.IdSuffix) ? NameSuggester.IdSuffix : name.Replace("_", ""));
                if (name.EndsWith("_" + NameSuggester.IdSuffix))
                    return NameSuggester.GetTableOrFieldName(nameForPrefix, NameSuggester.IdSuffix);
                return NameSuggester.GetTableOrFieldName(nameForPrefix, name.Replace("_", ""));
            }
            // Notice: upper or lower case processing here
            name = BatchDataBaseUtility.GetPatchedIdentifier(nameForPrefix == name ? ExcludeNamesInTableName(name) : ExcludeNamesInPrimaryKey(name));
            return name;
        }
    }
}
