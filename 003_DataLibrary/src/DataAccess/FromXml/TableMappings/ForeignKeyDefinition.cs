/*
 * Holds one foreign-key link of a table mapping, and instances can only be made through the two
 * static Create factories because the constructor is private. The three-argument factory records a
 * source property on a type that holds an array, and it leaves the target table type and the
 * target property null. The five-argument factory records the target table type, the property on
 * that type and an optional many-to-many type, and it leaves TypeHavingArray unset. Which fields
 * are null therefore shows which factory built the instance. After creation, only TypeHavingArray,
 * ManyToManyType and SourcePropertyName can still be reassigned.
 */
using System;

namespace DataLibrary.DataAccess.FromXml.TableMappings
{
    [CLSCompliant(true)]
    public class ForeignKeyDefinition
    {
        #region Fields (5) 

        private Type m_ManyToManyType;
        private string m_SourcePropertyName;
        /// <summary>
        /// Owning mapping, exposed read-only through TableMappingProp; it is set only by the
        /// factories.
        /// </summary>
        private TableMapping m_TableMapping;
        private Type m_TargetTableType;
        private string m_TargetTableTypePropertyName;

        #endregion Fields 

        #region Constructors (1) 

        /// <summary>
        /// Private so that every instance goes through a Create overload, which sets the read-only
        /// backing fields from inside the class.
        /// </summary>
        private ForeignKeyDefinition()
        {
        }

        #endregion Constructors 

        #region Properties (6) 

        public TableMapping TableMappingProp
        {
            get { return m_TableMapping; }
        }

        public Type TypeHavingArray
        {
            get; set;
        }

        public Type ManyToManyType
        {
            get { return m_ManyToManyType; }
            set { m_ManyToManyType = value; }
        }

        public string SourcePropertyName
        {
            get { return m_SourcePropertyName; }
            set { m_SourcePropertyName = value; }
        }

        public Type TargetTableType
        {
            get { return m_TargetTableType; }
        }

        public string TargetTableTypePropertyName
        {
            get { return m_TargetTableTypePropertyName; }
        }

        #endregion Properties 

        #region Methods (2) 

        // Public Methods (2) 

        public static ForeignKeyDefinition Create (TableMapping tableMapping, string sourcePropertyName, Type typeHavingArray)
        {
            // Array form: the target table fields are explicitly null, and ManyToManyType stays
            // null because it is not assigned.
            return new ForeignKeyDefinition {
                                                m_TableMapping = tableMapping,
                                                m_SourcePropertyName = sourcePropertyName,
                                                m_TargetTableType = null,
                                                m_TargetTableTypePropertyName = null,
                                                TypeHavingArray = typeHavingArray
                                         };
        }

        public static ForeignKeyDefinition Create(TableMapping tableMapping,
            string sourcePropertyName, Type targetTableType,
            string targetTableTypePropertyName, Type manyToManyType)
        {
            // Target-table form: TypeHavingArray is not assigned here, so it stays null for these
            // instances.
            return new ForeignKeyDefinition {
                                                m_TableMapping = tableMapping,
                                                m_SourcePropertyName = sourcePropertyName,
                                                m_TargetTableType = targetTableType,
                                                m_TargetTableTypePropertyName = targetTableTypePropertyName,
                                                m_ManyToManyType = manyToManyType
                                         };
        }

        #endregion Methods 
    }
}
