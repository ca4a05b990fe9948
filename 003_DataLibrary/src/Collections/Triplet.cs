/*
 * Groups a column name, its DbType and a value into one object; the constructor sets all three,
 * and public setters can change them afterwards.
 */
using System;
using System.Data;
using System.Data.Common;

namespace DataLibrary.Collections
{
    public class Triplet
    {
        public Triplet(String columnName, DbType dbType, Object value)
        {
            this.ColumnName = columnName;
            this.DbType = dbType;
            this.Value = value;
        }

        public String ColumnName { get; set; }

        public DbType DbType { get; set; }

        public Object Value { get; set; }
    }

}
