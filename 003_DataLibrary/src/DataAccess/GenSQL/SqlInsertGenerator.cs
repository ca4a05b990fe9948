/*
 * Turns the rows of a DbDataReader into INSERT statement text. The internal builder makes a
 * template with one numbered placeholder per column, leaving out auto-increment columns, and adds
 * the database's identity query when one was left out. The bulk method reads every row, converts
 * each value to literal SQL text by its runtime type through CurrentValueToVarchar, and fills the
 * template once per row. The public class only turns the internal StringBuilders into strings.
 */
using System;
using System.Text;
using System.Linq;
using System.Text;
using System.Data.Common;
using DataLibrary.DataAccess.DataBaseSchema;
using static DataLibrary.DataAccess.CommandBuilders.ValueToVarchar;


namespace DataLibrary.DataAccess.GenSQL
{
	public static class SqlInsertGenerator
	{
		public static string BuildInsertSQL (DbDataReader dataReader, string tableName)
		{
			return SqlInsertGeneratorInternal.BuildInsertSQLInternal (dataReader, tableName).ToString ();
		}

        public static string MakeInsertsFromDataReader(DbDataReader dataReader, string tableName)
        {
            return SqlInsertGeneratorInternal.MakeInsertsFromDataReaderInternal(dataReader, tableName).ToString();
        }
		
    }
		
	public static class SqlInsertGeneratorInternal
	{
		internal static StringBuilder BuildInsertSQLInternal (DbDataReader dataReader, string tableName)
		{
			var insertSql = new StringBuilder ("INSERT INTO " + tableName + " (");
			var valuesSql = new StringBuilder ("VALUES (");
			bool firstTime = true;
			var hasAutoIncrement = false;
			string identityType = null;
			
			// Placeholders use the reader's column index, so left-out columns leave gaps. For
			// example, with column 0 auto-increment and columns A and B at 1 and 2, the result is
			// "INSERT INTO T (A, B) VALUES ({1}, {2})", and a full-width values array still
			// formats correctly.
			for (int i=0; i<dataReader.FieldCount; i++) {
				if (SchemaUtility.Metadata [tableName].AutoIncrementColumn [dataReader.GetName (i)]) {
					hasAutoIncrement = true;
					Type t = dataReader.GetFieldType (i);
					// With several auto-increment columns, the type of the last one decides the
					// identity query.
					identityType = CurrentValueToVarchar.GetIdentityType (t);
					continue;
				}

				if (firstTime)
				{
					firstTime = false;
				}
				else
				{
					insertSql.Append (", ");
					valuesSql.Append (", ");
				}

				insertSql.Append (dataReader.GetName (i));
				valuesSql.Append ("{" + i.ToString () + "}");
			}

			insertSql.Append (") ");
			insertSql.Append (valuesSql.ToString ());
			insertSql.Append (")");

			if (hasAutoIncrement) {
				// The identity query is joined after "; " so it follows the INSERT in the same
				// text.
				string autoIncrementStatement = CurrentValueToVarchar.GetIdentityValue (identityType);
				insertSql.Append ("; " + autoIncrementStatement);
			}

			return insertSql;
		}

		internal static StringBuilder MakeInsertsFromDataReaderInternal(DbDataReader dataReader, string tableName)
		{
			var insertsSql = new StringBuilder();

				// The first Read comes before the template is built, which uses only column names
				// and types. With no rows, the template is built but nothing is appended and the
				// result is empty.
				bool readResult = dataReader.Read();
                string sqlInsert = BuildInsertSQLInternal(dataReader, tableName).ToString();

                // One array is reused for every row; each column slot is overwritten before
                // formatting.
                var values = new string[dataReader.FieldCount];
                while (readResult)
                {
                    for (int i = 0; i < dataReader.FieldCount; i++)
                    {
                        var val = "";
                        // DBNull is checked first. Integer types other than byte, short, int and
                        // long, and any other unmatched type, fall through to the string
                        // conversion.
                        if (dataReader[i] == DBNull.Value)
                        {
                            val = CurrentValueToVarchar.GetNullValue();
                        }
                        else if (dataReader[i] is Boolean)
                        {
                            var boolVal = (Boolean)dataReader[i];
                            val = CurrentValueToVarchar.GetBooleanValue(boolVal);
                        }
                        else if (dataReader[i] is byte || dataReader[i] is short || dataReader[i] is int || dataReader[i] is long)
                        {
                            var intVal = dataReader[i];
                            val = CurrentValueToVarchar.GetIntegerValue(intVal);
                        }
                        else if (dataReader[i] is float || dataReader[i] is double || dataReader[i] is decimal)
                        {
                            var decVal = dataReader[i];
                            val = CurrentValueToVarchar.GetDecimalValue(decVal);
                        }
                        else if (dataReader[i].GetType() == typeof(Byte[]))
                        {
                            var binVal = (Byte[])dataReader[i];
                            val = CurrentValueToVarchar.GetBinaryValue(binVal);
                        }
                        else if (dataReader[i] is DateTime)
                        {
                            var dateVal = (DateTime)dataReader[i];
                            val = CurrentValueToVarchar.GetDateTimeValue(dateVal);
                        }
                        else
                        {
                            var stringVal = dataReader[i];
                            val = CurrentValueToVarchar.GetStringValue(stringVal);
                        }
                        values[i] = val;
                    }
                    // Each row gives one line: the template plus the statement terminator, with
                    // the converted literals as format arguments.
                    insertsSql.AppendFormat(sqlInsert + CurrentValueToVarchar.StatementTerminator + "\n", values);
                    readResult = dataReader.Read();
                }

			return insertsSql;
		}
	}
}
