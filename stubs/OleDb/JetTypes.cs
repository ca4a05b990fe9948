// Part of the System.Data.OleDb stand-in: the .NET types that Jet gives for its column types, read
// from the type names that the SQLite file keeps for each column.
using System.Globalization;
using System.Text.RegularExpressions;

namespace System.Data.OleDb
{
    internal static class JetTypes
    {
        /// <summary>The field type for a declared column type, or null when nothing is declared.</summary>
        public static Type FieldType(string declared)
        {
            string type = (declared ?? "").ToUpperInvariant();
            if (type.Length == 0)
                return null;
            if (type.Contains("CHAR") || type.Contains("TEXT") || type.Contains("MEMO") || type.Contains("CLOB") || type.Contains("STRING") || type.Contains("NOTE"))
                return typeof(string);
            if (type.Contains("DATE") || type.Contains("TIME"))
                return typeof(DateTime);
            if (type.Contains("BIT") || type.Contains("BOOL") || type.Contains("YESNO") || type.Contains("LOGICAL"))
                return typeof(bool);
            // BYTE, SHORT and SMALLINT all give Int32 here. Jet instead gives Byte for BYTE
            // columns and Int16 for SHORT and SMALLINT columns.
            if (type.Contains("INT") || type.Contains("COUNTER") || type.Contains("LONG") || type.Contains("SHORT") || type.Contains("BYTE"))
                return typeof(int);
            if (type.Contains("CURRENCY") || type.Contains("MONEY") || type.Contains("DEC") || type.Contains("NUMERIC"))
                return typeof(decimal);
            // REAL and SINGLE give Double here. In Jet they are single-precision and read as
            // Single.
            if (type.Contains("REAL") || type.Contains("FLOA") || type.Contains("DOUB") || type.Contains("SINGLE"))
                return typeof(double);
            if (type.Contains("BLOB") || type.Contains("BINARY") || type.Contains("IMAGE") || type.Contains("OLE"))
                return typeof(byte[]);
            return null;
        }

        /// <summary>The size in a type such as VARCHAR(255); 0 when none is given.</summary>
        public static int Size(string declared)
        {
            var match = Regex.Match(declared ?? "", @"\(\s*(\d+)");
            return match.Success ? int.Parse(match.Groups[1].Value, CultureInfo.InvariantCulture) : 0;
        }

        public static OleDbType OleDbTypeOf(Type type)
        {
            if (type == typeof(int)) return OleDbType.Integer;
            if (type == typeof(DateTime)) return OleDbType.Date;
            if (type == typeof(bool)) return OleDbType.Boolean;
            if (type == typeof(decimal)) return OleDbType.Currency;
            if (type == typeof(double)) return OleDbType.Double;
            if (type == typeof(byte[])) return OleDbType.Binary;
            return OleDbType.WChar;
        }

        /// <summary>
        /// The value as Jet gives it for a column of the field type: whole numbers as Int32, dates
        /// (kept as text) as DateTime, yes/no as Boolean. A value that does not convert stays as stored.
        /// </summary>
        public static object Convert(object value, Type type)
        {
            if (value == null || value is DBNull)
                return DBNull.Value;
            if (type == null)
            {
                if (value is long && (long)value >= int.MinValue && (long)value <= int.MaxValue)
                    return (int)(long)value;
                return value;
            }
            if (type.IsInstanceOfType(value))
                return value;
            try
            {
                if (type == typeof(DateTime))
                {
                    string text = System.Convert.ToString(value, CultureInfo.InvariantCulture);
                    DateTime date;
                    if (DateTime.TryParse(text, CultureInfo.InvariantCulture, DateTimeStyles.None, out date)
                        || DateTime.TryParse(text, CultureInfo.CurrentCulture, DateTimeStyles.None, out date))
                        return date;
                    if (value is double)
                        return DateTime.FromOADate((double)value);
                    return value;
                }
                if (type == typeof(bool))
                {
                    if (value is string)
                    {
                        bool flag;
                        return bool.TryParse((string)value, out flag) ? flag : (object)(System.Convert.ToDouble(value, CultureInfo.InvariantCulture) != 0);
                    }
                    return System.Convert.ToDouble(value, CultureInfo.InvariantCulture) != 0;
                }
                if (type == typeof(int))
                {
                    if (value is long && ((long)value < int.MinValue || (long)value > int.MaxValue))
                        return value;
                    return System.Convert.ToInt32(value, CultureInfo.InvariantCulture);
                }
                if (type == typeof(string))
                    return value is byte[] ? (object)value : System.Convert.ToString(value, CultureInfo.InvariantCulture);
                return System.Convert.ChangeType(value, type, CultureInfo.InvariantCulture);
            }
            catch (FormatException)
            {
                return value;
            }
            catch (InvalidCastException)
            {
                return value;
            }
            catch (OverflowException)
            {
                return value;
            }
        }

        /// <summary>A parameter value as the SQLite file keeps it: dates as sortable text, yes/no as -1/0.</summary>
        public static object ToStored(object value)
        {
            if (value == null)
                return DBNull.Value;
            if (value is DateTime)
                return ((DateTime)value).ToString("yyyy-MM-dd HH:mm:ss", CultureInfo.InvariantCulture);
            if (value is bool)
                return (bool)value ? -1 : 0;
            if (value is Enum)
                return System.Convert.ToInt64(value, CultureInfo.InvariantCulture);
            if (value is char)
                return value.ToString();
            return value;
        }
    }
}
