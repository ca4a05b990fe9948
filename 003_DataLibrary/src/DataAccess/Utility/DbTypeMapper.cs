using System;
using System.Collections;
using System.Data;
using DataLibrary.Utility;

namespace DataLibrary.DataAccess.Utility
{
    /// <summary>
    /// This class provides DbType to Type and vice-versa conversion services.
    /// </summary>
    public static class DbTypeMapper
    {
        /// <summary>
        /// An entry in the mapping table that correlates DbType, SqlDbType and Netype.
        /// </summary>
        public class DbTypeMapEntry
        {
            public Type Type;
            public DbType DbType;
            public SqlDbType SqlDbType;

            public DbTypeMapEntry(Type type, DbType dbType, SqlDbType sqlDbType)
            {
                this.Type = type;
                this.DbType = dbType;
                this.SqlDbType = sqlDbType;
            }
        }
        /// <summary>
        /// The list is filled only by the static constructor and only read afterwards. Order
        /// matters because lookups stop at the first match, except for the SqlDbType lookup.
        /// </summary>
        private static readonly ArrayList m_DbTypeList = new ArrayList();

        static DbTypeMapper()
        {
            {
                DbTypeMapEntry entry = new DbTypeMapEntry(typeof(bool), DbType.Boolean, SqlDbType.Bit);
                m_DbTypeList.Add(entry);
            }
            {
                DbTypeMapEntry entry = new DbTypeMapEntry(typeof(byte), DbType.Byte, SqlDbType.TinyInt);
                m_DbTypeList.Add(entry);
            }
            {
                // Image is the only SqlDbType mapped for byte arrays, so VarBinary is not found
                // and its conversions throw.
                DbTypeMapEntry entry = new DbTypeMapEntry(typeof(byte[]), DbType.Binary, SqlDbType.Image);
                m_DbTypeList.Add(entry);
            }
            {
                DbTypeMapEntry entry = new DbTypeMapEntry(typeof(DateTime), DbType.DateTime, SqlDbType.DateTime);
                m_DbTypeList.Add(entry);
            }
            {
                DbTypeMapEntry entry = new DbTypeMapEntry(typeof(decimal), DbType.Decimal, SqlDbType.Decimal);
                m_DbTypeList.Add(entry);
            }
            {
                DbTypeMapEntry entry = new DbTypeMapEntry(typeof(TimeSpan), DbType.Time, SqlDbType.Time);
                m_DbTypeList.Add(entry);
            }
            {
                DbTypeMapEntry entry = new DbTypeMapEntry(typeof(float), DbType.Single, SqlDbType.Real);
                m_DbTypeList.Add(entry);
            }
            {
                DbTypeMapEntry entry = new DbTypeMapEntry(typeof(double), DbType.Double, SqlDbType.Float);
                m_DbTypeList.Add(entry);
            }
            {
                DbTypeMapEntry entry = new DbTypeMapEntry(typeof(Guid), DbType.Guid, SqlDbType.UniqueIdentifier);
                m_DbTypeList.Add(entry);
            }
            {
                DbTypeMapEntry entry = new DbTypeMapEntry(typeof(Int16), DbType.Int16, SqlDbType.SmallInt);
                m_DbTypeList.Add(entry);
            }
            {
                DbTypeMapEntry entry = new DbTypeMapEntry(typeof(Int32), DbType.Int32, SqlDbType.Int);
                m_DbTypeList.Add(entry);
            }
            {
                DbTypeMapEntry entry = new DbTypeMapEntry(typeof(Int64), DbType.Int64, SqlDbType.BigInt);
                m_DbTypeList.Add(entry);
            }
            {
                // A Type lookup for any unlisted class does not fall back to this entry; it only
                // matches typeof(object) exactly.
                DbTypeMapEntry entry = new DbTypeMapEntry(typeof(object), DbType.Object, SqlDbType.Variant);
                m_DbTypeList.Add(entry);
            }
            {
                // Strings map to the Unicode String and NVarChar. The later AnsiString and VarChar
                // entry is only reached by DbType and SqlDbType lookups.
                DbTypeMapEntry entry = new DbTypeMapEntry(typeof(string), DbType.String, SqlDbType.NVarChar);
                m_DbTypeList.Add(entry);
            }
            {
                DbTypeMapEntry entry = new DbTypeMapEntry(typeof(string), DbType.AnsiString, SqlDbType.VarChar);
                m_DbTypeList.Add(entry);
            }
        }

        /// <summary>
        /// Finds a particular Type, SqlDbType, DbType combination based
        /// on the passed-in DbType.
        /// </summary>
        /// <param name="dbType">The dbType to search</param>
        /// <returns>The first row containing the dbType passed in</returns>
        public static DbTypeMapEntry Find(DbType dbType)
        {
            return Find(dbType, false);
        }

        /// <summary>
        /// Finds a particular Type, SqlDbType, DbType combination based
        /// on the passed-in DbType.
        /// </summary>
        /// <param name="dbType">The dbType to search</param>
        /// <returns>The first row containing the dbType passed in</returns>
        private static DbTypeMapEntry Find(DbType dbType, bool throwExceptionIfNotFound)
        {
            object retVal = null;
            // Each DbType appears at most once in the list, so the first match is the only one.
            foreach (DbTypeMapEntry entry in m_DbTypeList)
            {
                if (entry.DbType == dbType)
                {
                    retVal = entry;
                    break;
                }
            }

            if (throwExceptionIfNotFound && retVal == null)
                throw new ApplicationException(StringResource.GetString("Referenced an unsupported DbType"));
            return (DbTypeMapEntry)retVal;
        }

        /// <summary>
        /// Finds a particular Type, SqlDbType, DbType combination based
        /// on the passed-in SqlDbType.
        /// </summary>
        /// <param name="sqlDbType">The SqlDbType to search</param>
        /// <returns>The first row containing the SqlDbType passed in</returns>
        public static DbTypeMapEntry Find(SqlDbType sqlDbType)
        {
            return Find(sqlDbType, false);
        }

        /// <summary>
        /// Finds a particular Type, SqlDbType, DbType combination based
        /// on the passed-in SqlDbType.
        /// </summary>
        /// <param name="sqlDbType">The SqlDbType to search</param>
        /// <returns>The first row containing the SqlDbType passed in</returns>
        private static DbTypeMapEntry Find(SqlDbType sqlDbType, bool throwExceptionIfNotFound)
        {
            object retVal = null;
            // There is no break here, so the last matching entry wins; each SqlDbType currently
            // appears once, so this gives the same result as the first match.
            foreach (DbTypeMapEntry entry in m_DbTypeList)
            {
                if (entry.SqlDbType == sqlDbType)
                {
                    retVal = entry;
                }
            }
            if (throwExceptionIfNotFound && retVal == null)
                throw new ApplicationException(StringResource.GetString("Referenced an unsupported SqlDbType"));
            return (DbTypeMapEntry)retVal;
        }

        /// <summary>
        /// Finds a particular Type, SqlDbType, DbType combination based
        /// on the passed-in type.
        /// </summary>
        /// <param name="type">The .NET type to search</param>
        /// <returns>The first row containing the type passed in</returns>
        public static DbTypeMapEntry Find(Type type)
        {
            return Find(type, false);
        }

        /// <summary>
        /// Finds a particular Type, SqlDbType, DbType combination based
        /// on the passed-in type.
        /// </summary>
        /// <param name="type">The .NET type to search</param>
        /// <returns>The first row containing the type passed in</returns>
        private static DbTypeMapEntry Find(Type type, bool throwExceptionIfNotFound)
        {
            // Enums are looked up as Int32 whatever their declared underlying type, so a
            // long-based enum also maps to Int.
            if (type.IsSubclassOf(typeof(Enum)))
            {
                type = typeof(Int32);
            }
            object retVal = null;
            foreach (DbTypeMapEntry entry in m_DbTypeList)
            {
                if (entry.Type == type)
                {
                    retVal = entry;
                    break;
                }
            }
            // The public Find overloads pass false and return null when nothing matches; the To...
            // conversions pass true and throw instead.
            if (throwExceptionIfNotFound && retVal == null)
                throw new ApplicationException(StringResource.GetString("Referenced an unsupported Type"));
            return (DbTypeMapEntry)retVal;
        }

        /// <summary>
        /// Converts a SqlDbType to an equivalent DbType
        /// </summary>
        /// <param name="sqlDbType">The SqlDbType to convert</param>
        /// <returns>The corresponding DbType</returns>
        public static DbType ToDbType(SqlDbType sqlDbType)
        {
            return Find(sqlDbType, true).DbType;
        }

        /// <summary>
        /// Converts a Type to an equivalent DbType
        /// </summary>
        /// <param name="type">The .NET type to convert</param>
        /// <returns>The corresponding DbType</returns>
        public static DbType ToDbType(Type type)
        {
            return Find(type, true).DbType;
        }

        /// <summary>
        /// Converts a DbType to an equivalent Type
        /// </summary>
        /// <param name="dbType">The DbType to convert</param>
        /// <returns>The corresponding .NET type</returns>
        public static Type ToNetType(DbType dbType)
        {
            return Find(dbType, true).Type;
        }

        /// <summary>
        /// Converts a server  type to an equivalent .NET type.
        /// </summary>
        /// <param name="sqlDbType">The SQL client type to convert</param>
        /// <returns>The corresponding .NET type</returns>
        public static Type ToNetType(SqlDbType sqlDbType)
        {
            return Find(sqlDbType, true).Type;
        }

        /// <summary>
        /// Converts a DbType to an equivalent SqlDbType
        /// </summary>
        /// <param name="dbType">The DbType to convert</param>
        /// <returns>The corresponding SqlDbType</returns>
        public static SqlDbType ToSqlDbType(DbType dbType)
        {
            return Find(dbType, true).SqlDbType;
        }

        /// <summary>
        /// Converts a Type to an equivalent SqlDbType
        /// </summary>
        /// <param name="type">The type to convert</param>
        /// <returns>The corresponding SqlDbType</returns>
        public static SqlDbType ToSqlDbType(Type type)
        {
            return Find(type, true).SqlDbType;
        }
    }
}
