/*
 * Describes how one .NET type maps onto a database table. It holds the table name, an ordered list
 * of property-to-column entries (property name, column name, DbType, size), named foreign keys,
 * array properties, key values and source selects. Instances are created only through
 * CreateAndAdd, which runs foreign-key setup through MergeTableFromObjectInternal and then
 * installs the field list. Every lookup scans that list linearly and returns the first match. Each
 * lookup has one overload that throws through ExceptionThrower and one that returns a sentinel
 * (null, DbType.Object or -1). Property-name lookups compare the names exactly, while field-name
 * lookups follow DataBase.ConvertNamesToUpperCase.
 */
using System;
using System.Collections.Generic;
using System.Data;
using DataLibrary.DataAccess.Batch;
using DataLibrary.DataAccess.SimpleDataAccess.Utility;
using DataLibrary.HelperClasses;

namespace DataLibrary.DataAccess.FromXml.TableMappings
{
    [CLSCompliant(true)]
    public class TableMapping
    {
        #region Fields (8) 

        /// <summary>
        /// Keyed by string; each value pairs a string with a nested TableMapping and a list of
        /// rows, each row held as a name-to-value dictionary.
        /// </summary>
        private readonly Dictionary<string, WritableTuplet<string, TableMapping, List<Dictionary<string, object>>>>
            m_ArrayProperties;

        private readonly Dictionary<string, ForeignKeyDefinition> m_ForeignKeys;
        /// <summary>
        /// Each entry holds a name, a value and a list of name/value pairs. DeleteFromTablesUtility
        /// fills it with the primary-key column name and either the caller-supplied or null values.
        /// </summary>
        private readonly List<WritableTuplet<string, object, List<WritableTuplet<string, object>>>>
            m_KeyValues;

        private readonly SourceSelectsType m_SourceSelects;
        /// <summary>
        /// Not read-only, because CreateAndAdd replaces the constructor's empty list with the
        /// supplied fields.
        /// </summary>
        private List<WritableTuplet<string, string, DbType, int>> m_PropertyTableFields;
        private string m_TableName;

        #endregion Fields 

        #region Constructors (1) 

        /// <summary>
        /// Every collection starts empty so the properties never return null. m_TableName stays
        /// null until CreateAndAdd sets it.
        /// </summary>
        private TableMapping(Type sourceType)
        {
            SourceType = sourceType;
            m_ForeignKeys = new Dictionary<string, ForeignKeyDefinition>();
            m_PropertyTableFields = new List<WritableTuplet<string, string, DbType, int>>();
            m_KeyValues = new List<WritableTuplet<string, object, List<WritableTuplet<string, object>>>>();
            m_SourceSelects = new SourceSelectsType();
            m_ArrayProperties = new Dictionary<string, WritableTuplet<string, TableMapping, List<Dictionary<string, object>>>>();
        }

        #endregion Constructors 

        #region Properties (9) 

        public List<WritableTuplet<string, object, List<WritableTuplet<string, object>>>> KeyValues
        {
            get { return m_KeyValues; }
        }

        public SourceSelectsType SourceSelects
        {
            get
            {
                return m_SourceSelects;
            }
        }


        /// <summary>
        /// May remain null after creation; TablesMappingsInitializer fills it later only if it is
        /// still null.
        /// </summary>
        public string PrimaryKeyPropertyName
        {
            get; set;
        }

        public List<WritableTuplet<string, string, DbType, int>> PropertyTableFields
        {
            get { return m_PropertyTableFields; }
        }


        public string TableName
        {
            get { return m_TableName; }
        }

        public Dictionary<string, ForeignKeyDefinition> ForeignKeys
        {
            get { return m_ForeignKeys; }
        }

        public Type SourceType
        {
            get; set;
        }

        public Dictionary<string, WritableTuplet<string, TableMapping, List<Dictionary<string, object>>>>
            ArrayProperties
        {
            get { return m_ArrayProperties; }
        }

        #endregion Properties 

        #region Methods (16) 

        // Public Methods (3) 

        public static TableMapping CreateAndAdd
            (TableMappingsType tablesMappings, Type mappedType,
            string tableName, WritableTuplet<string, string, DbType, int>[] propertyTableField, params WritableTuplet<string, string, Type, string, Type>[] fieldMapping)
        {
            // The object initializer can set the private field because this static method is
            // inside the class.
            TableMapping mTableMapping = new TableMapping(mappedType) {m_TableName = tableName};

            // Foreign keys are added before the field list is installed, so during
            // AddForeignKeyDefinition this mapping still has the empty list from the constructor.
            foreach (WritableTuplet<string, string, Type, string, Type> mapping in fieldMapping)
            {
                MergeTableFromObjectInternal.AddForeignKeyDefinition(tablesMappings, mapping, mTableMapping);
            }

            // A null array becomes an empty list. Otherwise the elements are copied into a new
            // list, so later changes to the array length do not affect the mapping.
            mTableMapping.m_PropertyTableFields = propertyTableField == null ? new List<WritableTuplet<string, string, DbType, int>>(0) :
                                             new List<WritableTuplet<string, string, DbType, int>>(propertyTableField);
            return mTableMapping;
        }

        public string FindFieldNameByPropertyName(string propertyName)
        {
            return FindFieldNameByPropertyName(propertyName, true);
        }

        public string FindFieldNameByPropertyName(string propertyName, bool throwException)
        {
            foreach (WritableTuplet<string, string, DbType, int> mapping in m_PropertyTableFields)
            {
                // Also matches when the caller passes the patched-identifier form (arguments 0,
                // false) of the stored property name.
                if (propertyName == mapping.Item1
                    || propertyName == 
                    BatchDataBaseUtility.GetPatchedIdentifier(mapping.Item1,0,false))
                {
                    return mapping.Item2;
                }
            }
            if (throwException)
            {
                throw ExceptionThrower.CreateException("Error calling: " + DataLibrary.Utility.MethodDescriber.CreateMethodStringDescribingIt(System.Reflection.MethodInfo.GetCurrentMethod(), propertyName));
            }
            return null;
        }

        public string FindFieldNameByPropertyNameContaining(string propertyName)
        {
            return FindFieldNameByPropertyNameContaining(propertyName, true);
        }

        public string FindFieldNameByPropertyNameContaining(string propertyName, bool throwException)
        {
            foreach (WritableTuplet<string, string, DbType, int> mapping in m_PropertyTableFields)
            {
                // The substring test runs both ways, so the first entry in list order wins. For
                // example, "CustomerId" matches a stored "Customer" and also a stored "Id". An
                // empty propertyName matches the first entry, because every string contains "".
                if (propertyName.Contains(mapping.Item1)
                   || mapping.Item1.Contains(propertyName))
                {
                    return mapping.Item2;
                }
            }
            if (throwException)
            {
                throw ExceptionThrower.CreateException("Error calling: " + DataLibrary.Utility.MethodDescriber.CreateMethodStringDescribingIt(System.Reflection.MethodInfo.GetCurrentMethod(), propertyName));
            }
            return null;
        }


        public DbType FindFieldTypeByPropertyName(string propertyName)
        {
            return FindFieldTypeByPropertyName(propertyName, true);
        }

        public DbType FindFieldTypeByPropertyName(string propertyName, bool throwException)
        {
            foreach (WritableTuplet<string, string, DbType, int> mapping in m_PropertyTableFields)
            {
                if (propertyName == mapping.Item1)
                {
                    // Item3 is the column's DbType.
                    return mapping.Item3;
                }
            }
            if (throwException)
            {
                throw ExceptionThrower.CreateException("Error calling: " + DataLibrary.Utility.MethodDescriber.CreateMethodStringDescribingIt(System.Reflection.MethodInfo.GetCurrentMethod(), propertyName));
            }
            // The non-throwing sentinel, DbType.Object, cannot be told apart from a column that is
            // really typed Object.
            return DbType.Object;
        }

        public int FindFieldSizeByPropertyName(string propertyName)
        {
            return FindFieldSizeByPropertyName(propertyName, true);
        }

        public int FindFieldSizeByPropertyName(string propertyName, bool throwException)
        {
            foreach (WritableTuplet<string, string, DbType, int> mapping in m_PropertyTableFields)
            {
                if (propertyName == mapping.Item1)
                {
                    // Item4 is the column size; -1 on a miss marks not found.
                    return mapping.Item4;
                }
            }
            if (throwException)
            {
                throw ExceptionThrower.CreateException("Error calling: " + DataLibrary.Utility.MethodDescriber.CreateMethodStringDescribingIt(System.Reflection.MethodInfo.GetCurrentMethod(), propertyName));
            }
            return -1;
        }

        public int FindIndexByPropertyName(string propertyName)
        {
            return FindIndexByPropertyName(propertyName, true);
        }

        public int FindIndexByPropertyName(string propertyName, bool throwException)
        {
            for (int i = 0; i < m_PropertyTableFields.Count; i++)
            {
                if (propertyName == m_PropertyTableFields[i].Item1)
                {
                    // The index is a position in PropertyTableFields, valid only while that list
                    // is left unchanged.
                    return i;
                }
            }
            if (throwException)
            {
                throw ExceptionThrower.CreateException("Error calling: " + DataLibrary.Utility.MethodDescriber.CreateMethodStringDescribingIt(System.Reflection.MethodInfo.GetCurrentMethod(), propertyName));
            }
            return -1;
        }

        public string FindPropertyNameByFieldName(string fieldName)
        {
            return FindPropertyNameByFieldName(fieldName, true);
        }

        public string FindPropertyNameByFieldName(string fieldName, bool throwException)
        {
            foreach (WritableTuplet<string, string, DbType, int> mapping in m_PropertyTableFields)
            {
                // Unlike the type, size and index lookups by field name, this one compares the
                // names directly without passing them through RemoveDups.
                if (DataBase.ConvertNamesToUpperCase? fieldName.ToUpper() == mapping.Item2.ToUpper() :
                                                           fieldName == mapping.Item2)
                {
                    return mapping.Item1;
                }
            }
            if (throwException)
            {
                throw ExceptionThrower.CreateException("Error calling: " + DataLibrary.Utility.MethodDescriber.CreateMethodStringDescribingIt(System.Reflection.MethodInfo.GetCurrentMethod(), fieldName));
            }
            return null;
        }

        public DbType FindFieldTypeByFieldName(string fieldName)
        {
            return FindFieldTypeByFieldName(fieldName, true);
        }

        public DbType FindFieldTypeByFieldName(string fieldName, bool throwException)
        {
            foreach (WritableTuplet<string, string, DbType, int> mapping in m_PropertyTableFields)
            {
                // Both names go through RemoveDups before the comparison. The caller's name is
                // recomputed on every iteration even though it does not change.
                string f1 = DataLibrary.DataAccess.FromXml.MergeTableUtility.MergeTableFromObjectUtility.RemoveDups(fieldName);
                string f2 = DataLibrary.DataAccess.FromXml.MergeTableUtility.MergeTableFromObjectUtility.RemoveDups(mapping.Item2);
                if (DataBase.ConvertNamesToUpperCase ? f1.ToUpper() == f2.ToUpper() :
                                                           f1 == f2)
                {
                    return mapping.Item3;
                }
            }
            if (throwException)
            {
                throw ExceptionThrower.CreateException("Error calling: " + DataLibrary.Utility.MethodDescriber.CreateMethodStringDescribingIt(System.Reflection.MethodInfo.GetCurrentMethod(), fieldName));
            }
            return DbType.Object;
        }

        public int FindFieldSizeByFieldName(string fieldName)
        {
            return FindFieldSizeByFieldName(fieldName, true);
        }

        public int FindFieldSizeByFieldName(string fieldName, bool throwException)
        {
            foreach (WritableTuplet<string, string, DbType, int> mapping in m_PropertyTableFields)
            {
                string f1 = DataLibrary.DataAccess.FromXml.MergeTableUtility.MergeTableFromObjectUtility.RemoveDups(fieldName);
                string f2 = DataLibrary.DataAccess.FromXml.MergeTableUtility.MergeTableFromObjectUtility.RemoveDups(mapping.Item2);
                // The same RemoveDups normalisation and case rule as FindFieldTypeByFieldName, so
                // both return data from the same entry for a given name.
                if (DataBase.ConvertNamesToUpperCase ? f1.ToUpper() == f2.ToUpper() :
                                                           f1 == f2)
                {
                    return mapping.Item4;
                }
            }
            if (throwException)
            {
                throw ExceptionThrower.CreateException("Error calling: " + DataLibrary.Utility.MethodDescriber.CreateMethodStringDescribingIt(System.Reflection.MethodInfo.GetCurrentMethod(), fieldName));
            }
            return -1;
        }

        public int FindIndexByFieldName(string fieldName)
        {
            return FindIndexByFieldName(fieldName, true);
        }

        public int FindIndexByFieldName(string fieldName, bool throwException)
        {
            for (int i = 0; i < m_PropertyTableFields.Count; i++)
            {
                string f1 = DataLibrary.DataAccess.FromXml.MergeTableUtility.MergeTableFromObjectUtility.RemoveDups(fieldName);
                string f2 = DataLibrary.DataAccess.FromXml.MergeTableUtility.MergeTableFromObjectUtility.RemoveDups(m_PropertyTableFields[i].Item2);
                // The matching rule is the same as in the two field-name lookups above, so the
                // index points at the entry they would use.
                if (DataBase.ConvertNamesToUpperCase ? f1.ToUpper() == f2.ToUpper() :
                                                          f1 == f2)
                {
                    return i;
                }
            }
            if (throwException)
            {
                throw ExceptionThrower.CreateException("Error calling: " + DataLibrary.Utility.MethodDescriber.CreateMethodStringDescribingIt(System.Reflection.MethodInfo.GetCurrentMethod(), fieldName));
            }
            return -1;
        }

        #endregion Methods 

        #region Nested Types (1) 


        /// <summary>
        /// A list of pairs, each made of a foreign-key definition and a string.
        /// </summary>
        [CLSCompliant(true)]
        public class SourceSelectsType : List<WritableTuplet<ForeignKeyDefinition, string>>
        {
        }

        #endregion Nested Types 
    }
}
