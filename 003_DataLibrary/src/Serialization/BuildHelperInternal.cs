/*
 * Builds TableField arrays that describe the columns of collection, collection-id and
 * generic-dictionary tables, and creates the foreign-key definitions table. Column names come from
 * a prefix: either the first four characters of the table name, or prefixes the caller passes in.
 * Only BuildForeignKeysDefinitionTableInternal touches the database. It sends a CREATE statement
 * through SetUtility and wraps any failure in an exception of its own.
 */
using DataLibrary.StatementBuilder;
using DataLibrary.DataAccess;
using DataLibrary.HelperClasses;
using DataLibrary.DataAccess.DDL;
using DataLibrary.DataAccess.Types;

namespace DataLibrary.Serialization {
    internal class BuildHelperInternal {
        //Builds the modified database collection table creation structure
        internal static void BuildDatabaseCollectionInternal(string tableName, System.Type valueType, out bool requiresSerialize, out TableField[] tf) {
            // The first four characters of the table name become the column prefix, so "Abc_Items"
            // gives "Abc_Id", "Abc_Num" and "Abc_Value". A table name shorter than four characters
            // makes Substring throw.
            string prefix = tableName.Substring(0, 4);
            tf = new TableField[3];
            tf[0] = new TableField { FieldName = prefix + "Id", FieldType = DatabaseTypes.IntType };
            // requiresSerialize is written here and again by the next call, so the caller sees the
            // value for valueType, not for int.
            tf[1] = new TableField { FieldName = prefix + "Num", FieldType = DatabaseTypes.DotNetToDbType(typeof(int), out requiresSerialize) };
            tf[2] =
                new TableField {
                    FieldName = prefix + "Value",
                    FieldType = DatabaseTypes.DotNetToDbType(valueType, out requiresSerialize)
                };
            // Types are compared through ToString. A string value column gets 800 characters, and
            // a decimal one gets 10 digits with 2 after the point.
            if (tf[2].FieldType.ToString() == DatabaseTypes.StringType.ToString()) tf[2].StringSize = 800;
            if (tf[2].FieldType.ToString() == DatabaseTypes.DecimalType.ToString()) {
                tf[2].TotalDecimalSize = 10;
                tf[2].DecimalPartSize = 2;
            }
            tf[2].AllowNull = false;
            tf[2].AllowNull = true;
        }

        //Builds the id field structure of a database collection table
        internal static TableField[] BuildDatabaseCollectionIdsInternal(string tableName) {
            string prefix = tableName.Substring(0, 4);
            // A single integer id column that does not allow null, using the same four-character
            // prefix rule.
            var tf = new[] { new TableField { FieldName = prefix + "Id", FieldType = DatabaseTypes.IntType, AllowNull = false } };
            return tf;
        }

        //Builds the table structure
        internal static void BuildForeignKeysDefinitionTableInternal() {
            // Five columns hold one foreign key each: the pointing table and field, the pointed
            // table and field, and the pointed type.
            var tf = new[] {
                               new TableField { FieldName = "FKD_PointingTable"},
                               new TableField { FieldName = "FKD_PointingField"},
                               new TableField { FieldName = "FKD_PointedTable"},
                               new TableField { FieldName = "FKD_PointedField"},
                               new TableField { FieldName = "FKD_PointedType"},
                           };

            tf[0].FieldType = DatabaseTypes.StringType;
            tf[1].FieldType = DatabaseTypes.StringType;
            tf[2].FieldType = DatabaseTypes.StringType;
            tf[3].FieldType = DatabaseTypes.StringType;
            tf[4].FieldType = DatabaseTypes.StringType;

            tf[0].StringSize = 200;
            tf[1].StringSize = 200;
            tf[2].StringSize = 200;
            tf[3].StringSize = 200;
            // The pointed-type column is wider than the four name columns, which stay at 200.
            tf[4].StringSize = 1000;
            try {
                // The table is created at once, not returned as script. Any failure is rethrown
                // with the method name and the original exception attached.
                SetUtility.SetData(DdlUtility.BuildCreateStatement("FKD_ForeignKeysDefinitions", tf));
            } catch(System.Exception ex) {
                throw ExceptionThrower.CreateException("Error in BuildForeignKeysDefinitionTable", ex);
            }
        }
        /// <summary>
        /// Three integer columns link a dictionary row to a key row and an optional value row. For
        /// example, prefixes "Dic_", "Key_" and "Val_" give "Dic_Id", "Key_Id_KeyId" and
        /// "Val_Id_ValueId".
        /// </summary>
        internal static TableField[] BuildGenericDictionaryInternal(string prefixDictionary, string prefixKey, string prefixValue) {
            var tf = new TableField[3];
            tf[0] = new TableField { FieldName = prefixDictionary + "Id", FieldType = DatabaseTypes.IntType };
            tf[1] = new TableField { FieldName = prefixKey + "Id_KeyId", FieldType = DatabaseTypes.IntType };
            tf[2] = new TableField { FieldName = prefixValue + "Id_ValueId", FieldType = DatabaseTypes.IntType, AllowNull = true };

            return tf;
        }
    }
}
