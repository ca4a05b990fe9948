/*
 * Formats one row, taken from a data reader, a DataRow or name/value pairs, into a "name=value,
 * ..." string. The row is appended with a timestamp, the message and the table name to one shared
 * static buffer. WriteToDisk appends that buffer to the file and clears it. Appending and flushing
 * both lock the buffer, so concurrent calls neither interleave lines nor lose an entry between the
 * write and the clear. DumpObject is separate and only returns text.
 */
using System;
using System.Data;
using System.Data.Common;
using System.IO;
using System.Reflection;
using System.Text;
using DataLibrary.DataAccess.SimpleDataAccess.Utility;

namespace DataLibrary.Logger
{
    /// <summary>
    /// Collects the rows a merge could not write and writes them to "Dumper.log" in a folder.
    /// </summary>
    public static class Dumper
    {
        public const string FileName = "Dumper.log";

        private static readonly StringBuilder m_Log = new StringBuilder();

        public static void LogDataReaderCurrentRow(DbDataReader dataReader, string tableName, string message)
        {
            StringBuilder row = new StringBuilder();
            for (int i = 0; i < dataReader.FieldCount; i++)
            {
                AppendValue(row, dataReader.GetName(i), dataReader.GetValue(i));
            }
            Append(tableName, message, row);
        }

        public static void LogDataTableCurrentRow(DataRow dataRow, string tableName, string message)
        {
            StringBuilder row = new StringBuilder();
            // A deleted row has no current version and reading it would throw, so its original
            // values are logged instead.
            DataRowVersion version = dataRow.RowState == DataRowState.Deleted ? DataRowVersion.Original : DataRowVersion.Default;
            foreach (DataColumn column in dataRow.Table.Columns)
            {
                AppendValue(row, column.ColumnName, dataRow[column, version]);
            }
            Append(tableName, message, row);
        }

        public static void LogDataTableValues(WritableTuplet<string, object>[] values, string tableName, string message)
        {
            StringBuilder row = new StringBuilder();
            foreach (WritableTuplet<string, object> value in values)
            {
                AppendValue(row, value.Item1, value.Item2);
            }
            Append(tableName, message, row);
        }

        /// <summary>
        /// Appends what was logged since the last call to Dumper.log in directory and empties the
        /// log.
        /// </summary>
        public static void WriteToDisk(string directory)
        {
            lock (m_Log)
            {
                // AppendAllText creates the file when absent and appends otherwise; the directory
                // itself must already exist.
                File.AppendAllText(Path.Combine(directory, FileName), m_Log.ToString());
                // Cleared only after the write succeeds, so an IO failure leaves the entries for a
                // later call.
                m_Log.Length = 0;
            }
        }

        /// <summary>
        /// Lists the public fields and properties of an object, one "Name = value" a line.
        /// </summary>
        public static string DumpObject(object sourceObject)
        {
            if (sourceObject == null)
            {
                return "null";
            }
            StringBuilder dump = new StringBuilder(sourceObject.GetType().FullName).AppendLine();
            foreach (FieldInfo field in sourceObject.GetType().GetFields(BindingFlags.Public | BindingFlags.Instance))
            {
                dump.AppendFormat("{0} = {1}", field.Name, field.GetValue(sourceObject)).AppendLine();
            }
            foreach (PropertyInfo property in sourceObject.GetType().GetProperties(BindingFlags.Public | BindingFlags.Instance))
            {
                // Indexers are skipped because they cannot be read without index arguments.
                if (property.CanRead && property.GetIndexParameters().Length == 0)
                {
                    object value;
                    try
                    {
                        value = property.GetValue(sourceObject, null);
                    }
                    catch (Exception ex)
                    {
                        // A getter that throws is listed with the exception's type name, so one
                        // bad property does not abort the whole dump.
                        value = ex.GetType().Name;
                    }
                    dump.AppendFormat("{0} = {1}", property.Name, value).AppendLine();
                }
            }
            return dump.ToString();
        }

        private static void AppendValue(StringBuilder row, string name, object value)
        {
            if (row.Length > 0)
            {
                row.Append(", ");
            }
            // Example: the pair "Id" with DBNull gives "Id=NULL"; a following pair "Name" with "x"
            // adds ", Name=x".
            row.Append(name).Append('=').Append(value == null || value == DBNull.Value ? "NULL" : value.ToString());
        }

        private static void Append(string tableName, string message, StringBuilder row)
        {
            lock (m_Log)
            {
                // The timestamp uses the sortable "s" format, and the message is followed directly
                // by the table name with no separator between them.
                m_Log.AppendFormat("{0:s} {1}{2}: {3}", DateTime.Now, message, tableName, row).AppendLine();
            }
        }
    }
}
