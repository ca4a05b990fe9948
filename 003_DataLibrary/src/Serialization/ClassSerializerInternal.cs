/*
 * Generates DDL text (CREATE TABLE, primary keys and foreign keys) from .NET types by reflection,
 * and runs the serialize entry point. BuildCreateTable is the core: it makes one table per type
 * with one column per field, and recurses into fields whose types need serialization. The
 * collection and dictionary builders combine a link table from BuildHelper with BuildCreateTable
 * calls for the item, key and value types. Shared state sits in ObjectSerializer. SerializedTypes
 * is checked and filled so that a table is not generated twice. ForeignKeyConstraints collects
 * foreign-key statements, which are executed only after the data has been serialized.
 */
using System;
using System.Collections.Generic;
using System.Reflection;
using DataLibrary.DataAccess;
using DataLibrary.DataAccess.DataBaseSchema;
using DataLibrary.DataAccess.Types;
using DataLibrary.DataAccess.DDL;
using DataLibrary.Reflection;
using DataLibrary.StatementBuilder;
using DataLibrary.StringHelpers;
using DataLibrary.HelperClasses;

namespace DataLibrary.Serialization {
    internal class ClassSerializerInternal {
        //Builds a collection table.
        internal static string BuildCollectionTable(string tableName, ref Type typeToSerialize, string objectName, List<string> generatedTables, ref string strOtherRet, Type originalType, string parentTable) {
            // The owning collection and its item type each get a three-character prefix plus an
            // underscore. That prefix names their link columns and their referenced id column.
            string tmpPrefixO = StringHelper.PrefixFromName(SerializationUtility.ExtractInversName(originalType, objectName), 3) + "_";
            Type itemType = SerializationUtility.GetItemType(originalType);
            string tmpPrefixT = StringHelper.PrefixFromName(SerializationUtility.ExtractInversName(itemType, "Item"), 3) + "_";

            bool requiresSerialize;
            TableField[] tft = BuildHelper.BuildDatabaseCollection(tableName, objectName, itemType, out requiresSerialize);

            // Constraints for the link table are made only while its name is not yet in
            // SerializedTypes. The fields at indexes 0 and 1 are passed along with the parent's
            // four-character id column.
            if(!ObjectSerializer.SerializedTypes.Contains(tableName)) {
                ObjectSerializer.MakeConstraints(tableName, parentTable, parentTable.Substring(0, 4) + "Id", originalType.FullName, null, tft, false, new[] { 0, 1 });
            }

            // ReturnOtherRet puts the link table's CREATE and PRIMARY KEY statements in front of
            // strOtherRet, and sets tableName to the generated name.
            strOtherRet = ReturnOtherRet(strOtherRet, originalType, objectName, tmpPrefixO, tft, out tableName);

            string tableNameTmp;
            // The item table name returned in tableNameTmp is not used here. The result is
            // strOtherRet after the item table and its foreign key have been appended.
            return ClassSerializer.CollectionTable(ref typeToSerialize, objectName, generatedTables, ref strOtherRet, originalType, tmpPrefixO, tmpPrefixT, tft, out tableNameTmp);
        }

        internal static string BuildCreateTable(Type typeToSerialize, string objectName, bool skipCheck, List<string> generatedTables, bool useRecurtion, string prefixToExclude) {
            return BuildCreateTable(typeToSerialize, objectName, skipCheck, generatedTables, useRecurtion, prefixToExclude, null);
        }

        internal static string BuildCreateTable(Type typeToSerialize, string objectName, bool skipCheck, List<string> generatedTables, bool useRecurtion, string prefixToExclude, string tableNamePar) {
            // The first prefix is taken from objectName, but it is replaced below by the first
            // four characters of tableNamePar. That value becomes the column prefix, so
            // tableNamePar must be non-null and at least four characters long.
            string cardinality = objectName.Substring(0, 4);
            char card = cardinality[3];
            // Strips prefixToExclude from the front of objectName. objectName must be at least as
            // long as the prefix, or Substring throws.
            if(prefixToExclude != null && objectName.Substring(0, prefixToExclude.Length) == prefixToExclude) {
                objectName = objectName.Substring(prefixToExclude.Length);
            }

            string tableName;

            tableName = tableNamePar;
            cardinality = tableName.Substring(0, 4);

            // A table that was already generated contributes no DDL at all.
            if(ObjectSerializer.SerializedTypes.Contains(tableName)) return "";

            string strRet = "";

            // The name is recorded before the fields are walked. A field whose type leads back to
            // this table then hits the check above and returns "", which ends the recursion.
            ObjectSerializer.SerializedTypes.Add(tableName);
            // A null type is still recorded as serialized but produces no DDL.
            if(typeToSerialize == null) {
                return strRet;
            }
            FieldInfo[] fi = ReflectionHelper.GetAllFields(typeToSerialize, true, true, true, true);
            // Index 0 holds the id column, so field i fills slot i + 1.
            TableField[] tf = new TableField[fi.Length + 1];

            tf[0] = new TableField() {
                FieldName = cardinality + "Id",
                FieldType = DatabaseTypes.IntType
            };

            for(int i = 0; i < fi.Length; i++) {
                // Cleans the type name for use in a column name: apostrophes become underscores,
                // "[]" becomes "Array" and backticks are dropped. So "Int32[]" becomes
                // "Int32Array" and "List`1" becomes "List1".
                string tmpFieldType = fi[i].FieldType.Name.Replace("'", "_").Replace("[]", "Array").Replace("`", "");
                tf[i + 1] = new TableField() {
                    AllowNull = true
                };
                bool requiresSerialize;
                // For a name starting with "m_", the first underscore is at index 1. With prefix
                // "Ord_", field "m_count" of type Int32 becomes "Ord_countInt32", while a field
                // "Name" of type String becomes "Ord_NameString".
                if(fi[i].Name.StartsWith("m_")) {
                    int pos = 0;
                    for(int j = 0; j < fi[i].Name.Length; j++) {
                        if(fi[i].Name[j] == '_') {
                            pos = j;
                            break;
                        }
                    }
                    tf[i + 1].FieldName = cardinality + fi[i].Name.Substring(pos + 1) + tmpFieldType;
                } else {
                    tf[i + 1].FieldName = cardinality + fi[i].Name + tmpFieldType;
                }
                tf[i + 1].FieldType = DatabaseTypes.DotNetToDbType(fi[i].FieldType, out requiresSerialize);
                // A field whose type needs its own table becomes an integer column that holds the
                // referenced row's id. With recursion on, the nested table's DDL is put ahead of
                // this one.
                if(requiresSerialize) {
                    Type recType = fi[i].FieldType;
                    if(useRecurtion) {
                        string recTableName = ObjectSerializer.GenerateTableName(objectName, recType, null);

                        strRet += BuildCreateTable(recType, objectName, false, generatedTables, true, prefixToExclude, recTableName) + "\n";

                        string depPrefix = StringHelper.PrefixFromName(tmpFieldType, 3) + "_";

                        // The table prefix is swapped for the nested type's prefix plus "Id_". For
                        // example, "Ord_homeAddress" becomes depPrefix + "Id_homeAddress".
                        tf[i + 1].FieldName = depPrefix + "Id_" + tf[i + 1].FieldName.Substring(cardinality.Length);

                        // Rows of GenericCollection get no foreign key to the nested table.
                        if(typeToSerialize != typeof(GenericCollection)) {
                            strRet += DdlUtility.BuildForeignKey(recTableName, depPrefix + "Id", tableName, tf[i + 1].FieldName);
                        }
                    }
                    // The column is an integer even when recursion is off and no nested table is
                    // built.
                    tf[i + 1].FieldType = DatabaseTypes.IntType;
                }

                // String columns get 80 characters, and decimal columns get 10 digits with 2 after
                // the point.
                if(tf[i + 1].FieldType.ToString() == DatabaseTypes.StringType.ToString()) tf[i + 1].StringSize = 80;
                else if(tf[i + 1].FieldType.ToString() == DatabaseTypes.DecimalType.ToString()) {
                    tf[i + 1].TotalDecimalSize = 10;
                    tf[i + 1].DecimalPartSize = 2;
                }
                tf[i + 1].AllowNull = true;
                // The table name is added once for each field, so a type with no fields adds
                // nothing here.
                generatedTables.Add(tableName);
            }
            tableNamePar = tableName;
            // The script order is: nested tables and their foreign keys, then this CREATE, the
            // separator, and last the primary key on the id column.
            return strRet += DdlUtility.BuildCreateStatement(tableNamePar, tf) + DdlUtility.StatementSeparator + "\n\n" + DdlUtility.BuildPrimaryKey(tableName, cardinality + "Id");
        }


        //Builds a dictionary table
        internal static string BuildDictionaryTable(ref Type typeToSerialize, string objectName, List<string> generatedTables, ref string strOtherRet, Type originalType) {
            // Separate three-character prefixes for the dictionary itself, its key type and its
            // value type name the three link columns.
            string tmpPrefixO = StringHelper.PrefixFromName(SerializationUtility.ExtractInversName(originalType, objectName), 3) + "_";

            string tmpPrefixT = StringHelper.PrefixFromName(SerializationUtility.ExtractInversName(SerializationUtility.GetKeyType(originalType), "Key"), 3) + "_";
            string tmpPrefixD = StringHelper.PrefixFromName(SerializationUtility.ExtractInversName(SerializationUtility.GetValueType(originalType), "Value"), 3) + "_";

            TableField[] tft = BuildHelper.BuildGenericDictionary(tmpPrefixO, tmpPrefixT, tmpPrefixD);

            string tableName;
            // The dictionary link table's CREATE and PRIMARY KEY statements are put ahead of any
            // DDL already collected.
            strOtherRet = ReturnOtherRet(strOtherRet, originalType, objectName, tmpPrefixO, tft, out tableName);

            return DictionaryTable(ref typeToSerialize, objectName, generatedTables, ref strOtherRet, originalType, tmpPrefixO, tmpPrefixT, tmpPrefixD, tft);

        }

        /// <summary>
        /// Returns true for the listed primitive types, Color, Type, Enum and Decimal, and for any
        /// enum or array type through the IsSubclassOf checks on Enum and Array. Sealed types such
        /// as Int32 only ever match on equality.
        /// </summary>
        internal static bool CheckIfBaseType(Type typeToSerialize) {
            return (typeToSerialize == typeof(Byte) || typeToSerialize.IsSubclassOf(typeof(Byte)) ||
                    typeToSerialize == typeof(Int16) || typeToSerialize.IsSubclassOf(typeof(Int16)) ||
                    typeToSerialize == typeof(Int32) || typeToSerialize.IsSubclassOf(typeof(Int32)) ||
                    typeToSerialize == typeof(Int64) || typeToSerialize.IsSubclassOf(typeof(Int64)) ||
                    typeToSerialize == typeof(System.Drawing.Color) ||
                    typeToSerialize.IsSubclassOf(typeof(System.Drawing.Color)) ||
                    typeToSerialize == typeof(Type) || typeToSerialize.IsSubclassOf(typeof(Type)) ||
                    typeToSerialize == typeof(Enum) || typeToSerialize.IsSubclassOf(typeof(Enum)) ||
                    typeToSerialize == typeof(Boolean) || typeToSerialize.IsSubclassOf(typeof(Boolean)) ||
                    typeToSerialize == typeof(Single) || typeToSerialize.IsSubclassOf(typeof(Single)) ||
                    typeToSerialize == typeof(Double) || typeToSerialize.IsSubclassOf(typeof(Double)) ||
                    typeToSerialize == typeof(Decimal) || typeToSerialize.IsSubclassOf(typeof(Decimal)) ||
                    typeToSerialize == typeof(String) || typeToSerialize.IsSubclassOf(typeof(String)) ||
                    typeToSerialize.IsSubclassOf(typeof(Array)));

        }

        //Internal method to build a collection table
        internal static void CollectionTableInternal(ref Type typeToSerialize, string objectName, List<string> generatedTables, ref string strOtherRet, Type originalType, string tmpPrefixO, string tmpPrefixT, TableField[] tft, out string tableNameTmp) {
            // The collection is marked as serialized and its link table is listed before the item
            // table is built.
            ObjectSerializer.SerializedTypes.Add(SerializationUtility.ExtractFullName(originalType, objectName));
            generatedTables.Add(tmpPrefixO + SerializationUtility.ExtractName(originalType, objectName));

            // The item type's table is named and built with "Item" as its object name.
            tableNameTmp = ObjectSerializer.GenerateTableName("Item", typeToSerialize, null);
            strOtherRet += BuildCreateTable(typeToSerialize, "Item", false, generatedTables, true, null, tableNameTmp);

            // No foreign key is made when the item type's extracted name is "System.Object".
            if(SerializationUtility.ExtractName(typeToSerialize, objectName) != "System.Object") {
                CreateForeignKeyForCollection(ref typeToSerialize, objectName, generatedTables, ref strOtherRet, originalType, tmpPrefixO, tmpPrefixT, tft);

            }
        }

        internal static string CreateForeignKeyForCollection(ref Type typeToSerialize, string objectName, List<string> generatedTables, ref string strOtherRet, Type originalType, string tmpPrefixO, string tmpPrefixT, TableField[] tft) {
            // A second table for the item type is built, this time named with objectName. The
            // foreign key below references it.
            strOtherRet += BuildCreateTable(typeToSerialize, objectName, false, generatedTables, true, null, ObjectSerializer.GenerateTableName(objectName, typeToSerialize, null));

            ObjectSerializer.SerializedTypes.Add(SerializationUtility.ExtractFullName(originalType, objectName));

            // Links the link table's second column to the item table's id column, whose name is
            // tmpPrefixT + "Id".
            strOtherRet += "ALTER TABLE " + tmpPrefixO + SerializationUtility.ExtractName(originalType, objectName) +
            " ADD CONSTRAINT FK_" + tft[1].FieldName.Replace("'", "_") + SerializationUtility.ExtractName(originalType, objectName) + " FOREIGN KEY (" + tft[1].FieldName.Replace("'", "_") + ") " +
                "REFERENCES " + tmpPrefixT + SerializationUtility.ExtractName(typeToSerialize, objectName) + "(" + tmpPrefixT + "Id)" + DdlUtility.StatementSeparator + "\n\n";

            generatedTables.Add(tmpPrefixT + SerializationUtility.ExtractName(originalType, objectName));

            // Through ref, the caller's typeToSerialize is reset to the collection type. The
            // method always returns null.
            typeToSerialize = originalType;
            return null;
        }

        /// <summary>
        /// Builds a table for the type of the dictionary's Keys property. It then ties the link
        /// table's second column to that table's id column.
        /// </summary>
        internal static string CreateForeignKeyKeys(string objectName, List<string> generatedTables, ref string strOtherRet, Type originalType, string tmpPrefixT, TableField[] tft, System.Reflection.PropertyInfo keys) {
            Type tmpType = keys.PropertyType;
            string tableName = ObjectSerializer.GenerateTableName("Keys", tmpType, null);
            strOtherRet += BuildCreateTable(tmpType, "Keys", false, generatedTables, true, null, tableName);

            // The foreign key and list entries are added only when a table name was generated.
            if(tableName != null) {
                if(keys.PropertyType.FullName != null) {
                    ObjectSerializer.SerializedTypes.Add(keys.PropertyType.FullName.Replace("'", "_"));
                }
                strOtherRet += "ALTER TABLE " + ObjectSerializer.GenerateTableName(objectName, originalType, null) +
                               " ADD CONSTRAINT FK_" + tft[1].FieldName.Replace("'", "_") + SerializationUtility.ExtractName(originalType, objectName) +
                               " FOREIGN KEY (" + tft[1].FieldName.Replace("'", "_") + ") " + "REFERENCES " + tableName + "(" + tmpPrefixT + "Id)" + DdlUtility.StatementSeparator + "\n\n";

                generatedTables.Add(tmpPrefixT + keys.PropertyType.Name.Replace("'", "_"));
            }
            return tableName;
        }

        /// <summary>
        /// Mirrors CreateForeignKeyKeys for the Values property. It uses the third link column and
        /// the value prefix for the referenced id.
        /// </summary>
        internal static string CreateForeignKeyValues(string objectName, List<string> generatedTables, ref string strOtherRet, Type originalType, string tmpPrefixT, string tmpPrefixD, TableField[] tft, System.Reflection.PropertyInfo values) {
            Type tmpType = values.PropertyType;
            string tableName = ObjectSerializer.GenerateTableName("Values", tmpType, null);
            strOtherRet += BuildCreateTable(tmpType, "Values", false, generatedTables, true, null, tableName);
            if(tableName != null) {
                if(values.PropertyType.FullName != null) {
                    ObjectSerializer.SerializedTypes.Add(values.PropertyType.FullName.Replace("'", "_"));
                }
                strOtherRet += "ALTER TABLE " + ObjectSerializer.GenerateTableName(objectName, originalType, null) +
                               " ADD CONSTRAINT FK_" + tft[2].FieldName.Replace("'", "_") + SerializationUtility.ExtractName(originalType, objectName) +
                               " FOREIGN KEY (" + tft[2].FieldName.Replace("'", "_") + ") " + "REFERENCES " + tableName +
                               "(" + tmpPrefixD + "Id)" + DdlUtility.StatementSeparator + "\n\n";

                generatedTables.Add(tmpPrefixT + values.PropertyType.Name.Replace("'", "_"));
            }
            return tableName;
        }

        internal static string DictionaryTable(ref Type typeToSerialize, string objectName, List<string> generatedTables, ref string strOtherRet, Type originalType, string tmpPrefixO, string tmpPrefixT, string tmpPrefixD, TableField[] tft) {
            //Add constraints for generics
            var keys = ReflectionHelper.GetProperty(originalType, typeof(object), "Keys", null);
            var values = ReflectionHelper.GetProperty(originalType, typeof(object), "Values", null);

            ObjectSerializer.SerializedTypes.Add(SerializationUtility.ExtractFullName(originalType, objectName));
            generatedTables.Add(tmpPrefixO + SerializationUtility.ExtractName(originalType, objectName));

            // Key and value types whose name is "System.Object" get no table and no foreign key.
            if(keys.PropertyType.FullName != null && keys.PropertyType.FullName.Replace("'", "_") != "System.Object") {
                CreateForeignKeyKeys(objectName, generatedTables, ref strOtherRet, originalType, tmpPrefixT, tft, keys);
            }

            if(values.PropertyType.FullName != null && values.PropertyType.FullName.Replace("'", "_") != "System.Object") {
                CreateForeignKeyValues(objectName, generatedTables, ref strOtherRet, originalType, tmpPrefixT, tmpPrefixD, tft, values);
            }

            return strOtherRet;
        }

        internal static void DoCreateSerializationTablesInternal(Type type, string objectName, string prefixToExclude, string tableName) {
            // Simple types, matched by their ToString name, need no tables and are skipped
            // silently. Color is compared by its bare name.
            if(type.ToString() != "System.String" &&
               type.ToString() != "System.Int16" &&
               type.ToString() != "System.Int32" &&
               type.ToString() != "System.Int64" &&
               type.ToString() != "System.Byte" &&
               type.ToString() != "System.Enum" &&
               type.ToString() != "System.Decimal" &&
               type.ToString() != "Color" &&
               type.ToString() != "System.Enum" &&
               type.ToString() != "System.Char") {
                try {
                    List<string> types = new List<string>();

                    // Recursion is off, so only the top-level table is generated. The script is
                    // split on ';' and each piece is sorted by the keyword it contains.
                    foreach(string strCommand in ClassSerializer.BuildCreateTable(type, objectName, types, false,
                                                                                  prefixToExclude, tableName).Split(';')) {
                        if(strCommand.Contains("CREATE TABLE")) {
                            ExecuteUtility.ExecuteCreateTable(types, strCommand);
                        } else if(strCommand.Contains("PRIMARY KEY")) {
                            ExecuteUtility.ExecuteCreatePrimaryKey(types, strCommand);
                        } else if(strCommand.Contains("FOREIGN KEY")) {
                            // Foreign-key statements are not executed here. Each distinct one is
                            // kept in ForeignKeyConstraints until data serialization has finished.
                            if(!ObjectSerializer.ForeignKeyConstraints.Contains(strCommand)) {
                                ObjectSerializer.ForeignKeyConstraints.Add(strCommand);
                            }
                        }
                    }
                } catch(Exception ex) {
                    // Any failure while building or executing is rethrown with the method name
                    // attached.
                    throw ExceptionThrower.CreateException("Error in DoCreateSerializationTables", ex);
                }
            }
        }

        internal static string ReturnOtherRet(string strOtherRet, Type originalType, string objectName, string tmpPrefixO, TableField[] tft, out string tableName) {
            // The generated table name is returned through tableName. The CREATE and PRIMARY KEY
            // statements go in front of the text passed in, and the combined string is returned.
            tableName = ObjectSerializer.GenerateTableName(objectName, originalType, null);

            strOtherRet = DdlUtility.BuildCreateStatement(tableName, tft) + DdlUtility.StatementSeparator + "\n" + "\n" +
                                "ALTER TABLE " + tmpPrefixO + SerializationUtility.ExtractName(originalType, objectName) +
                                " ADD CONSTRAINT PK_" + tmpPrefixO + SerializationUtility.ExtractName(originalType, objectName) +
                                " PRIMARY KEY (" + tmpPrefixO + "Id)" + DdlUtility.StatementSeparator + "\n\n" + strOtherRet;
            return strOtherRet;
        }

        //Serializes to the database
        internal static void SerializeToDatabaseInternal(object objectToSerialize, string objectName, out string insertedInTable, out int num) {
            // Shared serialization state is cleared first, so constraints and objects from an
            // earlier run do not leak into this one.
            ObjectSerializer.ResetSerialization();
            insertedInTable = ObjectSerializer.BuildTableName(objectToSerialize, objectName, null);
            num = ObjectSerializer.DoSerialize(objectToSerialize, objectName, insertedInTable);
            // After the data is written, each collected foreign key is applied using the current
            // table names from the schema. A failure on one is ignored, and the rest are still
            // attempted.
            foreach(string strFc in ObjectSerializer.ForeignKeyConstraints) {
                var names = DbSchema.GetTableNames();
                try {
                    List<string> strLNames = new List<string>();
                    for(int i = 0; i < names.Count; i++) {
                        strLNames.Add(names[i].Item1);
                    }
                    ExecuteUtility.ExecuteCreateForeignKey(strLNames, strFc);
                } catch(Exception) {
                }
            }
        }
    }
}
