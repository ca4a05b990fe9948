// Stand-in for System.Data.OleDb.OleDbDataReader. The rows are read from SQLite when the command
// runs and kept here, so an open reader holds no lock on the file while the program writes through
// another connection (Jet allows that); values come as Jet gives them (JetTypes).
using System.Collections;
using System.Collections.Generic;
using System.Data.Common;
using Microsoft.Data.Sqlite;

namespace System.Data.OleDb
{
    public sealed class OleDbDataReader : DbDataReader
    {
        private readonly string[] names;
        private readonly string[] typeNames;
        private readonly Type[] types;
        private readonly List<object[]> rows = new List<object[]>();
        private readonly DataTable schema;
        private readonly int recordsAffected;
        private readonly CommandBehavior behavior;
        private readonly OleDbConnection connection;
        private int position = -1;
        private bool closed;

        internal OleDbDataReader(SqliteCommand command, CommandBehavior behavior, OleDbConnection connection)
        {
            this.behavior = behavior;
            this.connection = connection;
            using (var reader = command.ExecuteReader(behavior & ~CommandBehavior.CloseConnection))
            {
                int count = reader.FieldCount;
                names = new string[count];
                typeNames = new string[count];
                types = new Type[count];
                for (int i = 0; i < count; i++)
                {
                    names[i] = reader.GetName(i);
                    typeNames[i] = reader.GetDataTypeName(i);
                }
                if (count > 0)
                {
                    try
                    {
                        schema = reader.GetSchemaTable();
                    }
                    catch (Exception)
                    {
                        schema = null;
                    }
                }
                var declared = new Type[count];
                if (schema != null)
                    foreach (DataRow row in schema.Rows)
                    {
                        int ordinal = Convert.ToInt32(row["ColumnOrdinal"]);
                        string name = row.Table.Columns.Contains("DataTypeName") ? row["DataTypeName"] as string : null;
                        if (!string.IsNullOrEmpty(row["BaseColumnName"] as string))
                            declared[ordinal] = JetTypes.FieldType(name);
                    }
                while ((behavior & CommandBehavior.SchemaOnly) == 0 && reader.Read())
                {
                    var values = new object[count];
                    for (int i = 0; i < count; i++)
                        values[i] = JetTypes.Convert(reader.GetValue(i), declared[i]);
                    rows.Add(values);
                    if ((behavior & CommandBehavior.SingleRow) != 0)
                        break;
                }
                recordsAffected = reader.RecordsAffected;
                // A column with no declared base type, such as an expression, takes the type of
                // its first non-null value, or string when every value is null or no rows came
                // back. The real reader reports the provider's type even with no rows.
                for (int i = 0; i < count; i++)
                {
                    types[i] = declared[i];
                    if (types[i] == null)
                        foreach (var values in rows)
                            if (!(values[i] is DBNull))
                            {
                                types[i] = values[i].GetType();
                                break;
                            }
                    if (types[i] == null)
                        types[i] = typeof(string);
                }
                if (schema != null)
                    foreach (DataRow row in schema.Rows)
                        row["DataType"] = types[Convert.ToInt32(row["ColumnOrdinal"])];
            }
        }

        public override int Depth { get { return 0; } }

        public override int FieldCount { get { return names.Length; } }

        public override bool HasRows { get { return rows.Count > 0; } }

        public override bool IsClosed { get { return closed; } }

        public override int RecordsAffected { get { return recordsAffected; } }

        public override object this[int ordinal] { get { return GetValue(ordinal); } }

        public override object this[string name] { get { return GetValue(GetOrdinal(name)); } }

        public override bool Read()
        {
            if (closed)
                throw new InvalidOperationException("Invalid attempt to call Read when reader is closed.");
            if (position < rows.Count)
                position++;
            return position < rows.Count;
        }

        public override bool NextResult()
        {
            position = rows.Count;
            return false;
        }

        public override void Close()
        {
            if (closed)
                return;
            closed = true;
            if ((behavior & CommandBehavior.CloseConnection) != 0 && connection != null)
                connection.Close();
        }

        protected override void Dispose(bool disposing)
        {
            if (disposing)
                Close();
            base.Dispose(disposing);
        }

        public override DataTable GetSchemaTable()
        {
            // Gives SQLite's schema table with only DataType replaced, or null when there are no
            // columns or the schema could not be read. The real reader's table has OleDb's own
            // columns, such as ProviderType as an OleDbType.
            return schema;
        }

        private object[] Row
        {
            get
            {
                if (closed || position < 0 || position >= rows.Count)
                    throw new InvalidOperationException("No data exists for the row/column.");
                return rows[position];
            }
        }

        public override string GetName(int ordinal) { return names[ordinal]; }

        /// <summary>
        /// Gives SQLite's declared type names, not the DBTYPE_ names that the real OleDbDataReader
        /// returns.
        /// </summary>
        public override string GetDataTypeName(int ordinal) { return typeNames[ordinal]; }

        public override Type GetFieldType(int ordinal) { return types[ordinal]; }

        public override int GetOrdinal(string name)
        {
            for (int i = 0; i < names.Length; i++)
                if (string.Equals(names[i], name, StringComparison.Ordinal))
                    return i;
            for (int i = 0; i < names.Length; i++)
                if (string.Equals(names[i], name, StringComparison.OrdinalIgnoreCase))
                    return i;
            throw new IndexOutOfRangeException(name);
        }

        public override object GetValue(int ordinal) { return Row[ordinal]; }

        public override int GetValues(object[] values)
        {
            int count = Math.Min(values.Length, names.Length);
            Array.Copy(Row, values, count);
            return count;
        }

        public override bool IsDBNull(int ordinal) { return Row[ordinal] is DBNull; }

        public override bool GetBoolean(int ordinal) { return Convert.ToBoolean(Row[ordinal]); }

        public override byte GetByte(int ordinal) { return Convert.ToByte(Row[ordinal]); }

        public override char GetChar(int ordinal) { return Convert.ToChar(Row[ordinal]); }

        public override DateTime GetDateTime(int ordinal) { return Convert.ToDateTime(Row[ordinal]); }

        public override decimal GetDecimal(int ordinal) { return Convert.ToDecimal(Row[ordinal]); }

        public override double GetDouble(int ordinal) { return Convert.ToDouble(Row[ordinal]); }

        public override float GetFloat(int ordinal) { return Convert.ToSingle(Row[ordinal]); }

        public override Guid GetGuid(int ordinal)
        {
            object value = Row[ordinal];
            return value is Guid ? (Guid)value : value is byte[] ? new Guid((byte[])value) : new Guid(Convert.ToString(value));
        }

        public override short GetInt16(int ordinal) { return Convert.ToInt16(Row[ordinal]); }

        public override int GetInt32(int ordinal) { return Convert.ToInt32(Row[ordinal]); }

        public override long GetInt64(int ordinal) { return Convert.ToInt64(Row[ordinal]); }

        public override string GetString(int ordinal) { return (string)Row[ordinal]; }

        public override long GetBytes(int ordinal, long dataOffset, byte[] buffer, int bufferOffset, int length)
        {
            var data = (byte[])Row[ordinal];
            if (buffer == null)
                return data.Length;
            int count = (int)Math.Max(0, Math.Min(length, data.Length - dataOffset));
            Array.Copy(data, dataOffset, buffer, bufferOffset, count);
            return count;
        }

        public override long GetChars(int ordinal, long dataOffset, char[] buffer, int bufferOffset, int length)
        {
            var data = GetString(ordinal);
            if (buffer == null)
                return data.Length;
            int count = (int)Math.Max(0, Math.Min(length, data.Length - dataOffset));
            data.CopyTo((int)dataOffset, buffer, bufferOffset, count);
            return count;
        }

        public override IEnumerator GetEnumerator()
        {
            return new DbEnumerator(this, (behavior & CommandBehavior.CloseConnection) != 0);
        }
    }
}
