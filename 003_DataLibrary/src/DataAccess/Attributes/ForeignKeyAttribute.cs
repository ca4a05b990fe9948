/*
 * Attribute placed on a class to describe a link from one of its properties to a target table and
 * type, optionally through a many-to-many type. Eight constructors cover the shapes of that link.
 * Two of them assign the stored properties directly, and the rest chain into those two, filling
 * the parts they omit with null.
 */
using System;

namespace DataLibrary.DataAccess.Attributes
{
    /// <summary>
    /// AllowMultiple lets one class carry several of these attributes, one per link.
    /// </summary>
    [AttributeUsage(AttributeTargets.Class, AllowMultiple = true)]
    public class ForeignKeyAttribute : Attribute
    {
        #region Constructors

        public ForeignKeyAttribute(string sourceTypePropertyName, string targetTable, string sourceTablePropertyName, Type targetTableType, string targetTableTypePropertyName, Type manyToManyType, string arrayTypePropertyName)
        {
            this.SourceTypePropertyName = sourceTypePropertyName;
            this.ManyToManyType = manyToManyType;
            this.TargetTable = targetTable;
            this.SourceTablePropertyName = sourceTablePropertyName;
            this.TargetTableType = targetTableType;
            this.TargetTableTypePropertyName = targetTableTypePropertyName;
            // ArrayTypePropertyName is kept only when a many-to-many type is given; otherwise it
            // stays null, whatever was passed.
            if (manyToManyType != null)
                this.ArrayTypePropertyName = arrayTypePropertyName;
        }

        public ForeignKeyAttribute(string sourceTypePropertyName, string targetTable, string sourceTablePropertyName, Type targetTableType, string targetTableTypePropertyName)
            : this(sourceTypePropertyName, targetTable, sourceTablePropertyName, targetTableType, targetTableTypePropertyName, null, null)
        { }

        /// <summary>
        /// In this type-only form, TargetTable and SourceTablePropertyName are always null.
        /// </summary>
        public ForeignKeyAttribute(string sourceTypePropertyName, Type targetTableType, string targetTableTypePropertyName, Type manyToManyType, string arrayTypePropertyName)
        {
            this.SourceTypePropertyName = sourceTypePropertyName;
            this.ManyToManyType = manyToManyType;
            this.TargetTable = null;
            this.SourceTablePropertyName = null;
            this.TargetTableType = targetTableType;
            this.TargetTableTypePropertyName = targetTableTypePropertyName;
            if (manyToManyType != null)
                this.ArrayTypePropertyName = arrayTypePropertyName;
        }

        public ForeignKeyAttribute(string sourceTypePropertyName, Type targetTableType, string targetTableTypePropertyName)
            : this(sourceTypePropertyName, null, null, targetTableType, targetTableTypePropertyName, null, null)
        { }

        /// <summary>
        /// The source table property name doubles as the source type property name. For example,
        /// ("Orders", "CustomerId", typeof(Customer), "Id", ...) sets both SourceTypePropertyName
        /// and SourceTablePropertyName to "CustomerId".
        /// </summary>
        public ForeignKeyAttribute(string targetTable, string sourceTablePropertyName, Type targetTableType, string targetTableTypePropertyName, Type manyToManyType, string arrayTypePropertyName)
            : this(sourceTablePropertyName, targetTable, sourceTablePropertyName, targetTableType, targetTableTypePropertyName, manyToManyType, arrayTypePropertyName)
        { }

        public ForeignKeyAttribute(string targetTable, string sourceTablePropertyName, Type targetTableType, string targetTableTypePropertyName)
            : this(sourceTablePropertyName, targetTable, sourceTablePropertyName, targetTableType, targetTableTypePropertyName, null, null)
        { }

        /// <summary>
        /// Reuses the target type's property name as the source type property name, so
        /// SourceTypePropertyName equals TargetTableTypePropertyName.
        /// </summary>
        public ForeignKeyAttribute(Type targetTableType, string targetTableTypePropertyName, Type manyToManyType, string arrayTypePropertyName)
            : this(targetTableTypePropertyName, targetTableType, targetTableTypePropertyName, manyToManyType, arrayTypePropertyName)
        { }

        /// <summary>
        /// Minimal form: table names and many-to-many parts are null, and the target property name
        /// also serves as the source one. For example, (typeof(Customer), "Id") sets both
        /// SourceTypePropertyName and TargetTableTypePropertyName to "Id".
        /// </summary>
        public ForeignKeyAttribute(Type targetTableType, string targetTableTypePropertyName)
            : this(targetTableTypePropertyName, null, null, targetTableType, targetTableTypePropertyName, null, null)
        { }
        #endregion

        public string ArrayTypePropertyName { get; set; }
        /// <summary>
        /// No constructor sets TypeHavingArray; it is assigned only through its setter, for example
        /// as a named attribute argument.
        /// </summary>
        public Type TypeHavingArray { get; set; }
        public string SourceTypePropertyName { get; set; }
        public Type ManyToManyType { get; set; }
        public string TargetTable { get; set; }
        public string SourceTablePropertyName { get; set; }
        public Type TargetTableType { get; set; }
        public string TargetTableTypePropertyName { get; set; }
    }
}
