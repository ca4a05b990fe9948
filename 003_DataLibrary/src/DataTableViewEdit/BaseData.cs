/*
 * Gives table-bound data classes a table name and two per-session type registries. The table name
 * is held in a static field named AssociatedTableName on the concrete type. It is read or written
 * through ReflectionExecuter, and no instance is passed. TableType and TableRowType are
 * dictionaries kept in PageValueUtility.SessionValue and created on first read, so each user
 * session gets its own pair.
 */
using System;
using System.Collections.Generic;
using System.Reflection;

using DataLibrary.Collections;
using DataLibrary.Reflection;
using DataLibrary.WebForms;

namespace DataLibrary.DataTableViewEdit
{
    [Serializable]
    public abstract class BaseData
    {
        /// <summary>
        /// The key is built from MethodBase.GetCurrentMethod().DeclaringType, which inside this
        /// accessor is BaseData. The key is therefore the BaseData full name plus "m_TableType",
        /// and every subclass shares one dictionary per session.
        /// </summary>
        protected static Dictionary<string, Type> m_TableType
        {
            get
            {
                return (Dictionary<string, Type>)PageValueUtility.SessionValue[MethodBase.GetCurrentMethod().DeclaringType.FullName + nameof(m_TableType)];
            }
            set
            {
                PageValueUtility.SessionValue[MethodBase.GetCurrentMethod().DeclaringType.FullName + nameof(m_TableType)] = value;
            }
        }
        /// <summary>
        /// Keyed the same way as m_TableType, with the suffix "m_TableRowType"; it is reached
        /// through the public TableRowType property.
        /// </summary>
        private static Dictionary<string, Type> m_TableRowType
        {
            get
            {
                return (Dictionary<string, Type>)PageValueUtility.SessionValue[MethodBase.GetCurrentMethod().DeclaringType.FullName + nameof(m_TableRowType)];
            }
            set
            {
                PageValueUtility.SessionValue[MethodBase.GetCurrentMethod().DeclaringType.FullName + nameof(m_TableRowType)] = value;
            }
        }
        /// <summary>
        /// Created on the first CommonArea read with the table name of that moment; a later
        /// TableName change does not update its TableOrPageName.
        /// </summary>
        private CommonAreaType m_CommonArea;
        public CommonAreaType CommonArea
        {
            get
            {
                return m_CommonArea ?? (m_CommonArea = new CommonAreaType() { TableOrPageName = TableName });
            }
        }
        /// <summary>
        /// A null session slot, as in a new session, is replaced by an empty dictionary that is
        /// written back, so later reads in the same session get that same dictionary.
        /// </summary>
        public static Dictionary<string, Type> TableType
        {
            get
            {
                return m_TableType ?? (m_TableType = new Dictionary<string, Type>());
            }
        }
        public static Dictionary<string, Type> TableRowType
        {
            get
            {
                return m_TableRowType ?? (m_TableRowType = new Dictionary<string, Type>());
            }
        }
        /// <summary>
        /// GetType() passes the runtime subclass, so each derived type uses its own
        /// AssociatedTableName field. Because no instance is passed, setting it through one
        /// instance changes it for every instance of that type.
        /// </summary>
        public virtual string TableName
        {
            get
            {
                return (string)ReflectionExecuter.GetFieldValue(GetType(), "AssociatedTableName", typeof(string));
            }
            set
            {
                ReflectionExecuter.SetFieldValue(GetType(), "AssociatedTableName", typeof(string), value);
            }
        }
        /// <summary>
        /// GetAssociatedTableName and GetTableNameStatic read the same field and return the same
        /// value; both work from a Type without needing an instance.
        /// </summary>
        public static string GetAssociatedTableName(Type table)
        {
            return (string)ReflectionExecuter.GetFieldValue(table, "AssociatedTableName", typeof(string));
        }
        public static string GetTableNameStatic(Type rowType)
        {
            return (string)ReflectionExecuter.GetFieldValue(rowType, "AssociatedTableName", typeof(string));
        }
        public static void SetTableNameStatic(Type rowType, string value)
        {
            ReflectionExecuter.SetFieldValue(rowType, "AssociatedTableName", typeof(string), value);
        }
    }
}
