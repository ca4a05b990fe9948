using System;
using DataLibrary.WebForms;


namespace DataLibrary.DataAccess.Utility
{
    /// <summary>
    /// Static functions to convert instances to the correct type.
    /// </summary>
    public class DbConvert
    {
        /// <summary>
        /// This property allows a callback function to be passed the value and be given the chance to convert the value to the resulting
        /// DateTime. This was created for use with Crystal reports so a query will be run on a date in the SAP format (actually a string), 
        /// and the conversion to DateTime will need to parse the SAP format of an 8 character string like "12312008" (mMDDDDD).
        /// </summary>
        public static ToDateTimeDelegate ToDateTimeConversionFunction
        {
            // The delegate is stored in the current HTTP session, so each session has its own
            // converter and this getter depends on a session being available.
            get { return (ToDateTimeDelegate) HttpContextInternal.Session["ToDateTimeConversionFunction"];}
            set { HttpContextInternal.Session["ToDateTimeConversionFunction"] = value;}
        }
        /// <summary>
        /// Converts the value passed in to the target type passed in as a second argument.
        /// </summary>
        /// <param name="value"></param>
        /// <param name="targetType"></param>
        /// <returns></returns>
        public static object ToRightType(object value, System.Type targetType)
        {
            // Null and DBNull both come back as null here, before any typed default like 0 or
            // false could be produced.
            if(value == null || value == System.DBNull.Value) return null;
            if(targetType == typeof(System.String)) return DbConvert.ToString(value);
            if(targetType == typeof(System.DateTime)) return DbConvert.ToDateTime(value);
            if(targetType == typeof(System.Decimal)) return DbConvert.ToDecimal(value);
            if(targetType == typeof(System.Byte)) return DbConvert.ToByte(value);
            if(targetType == typeof(bool)) return DbConvert.ToBoolean(value);
            if(targetType == typeof(System.Int16)) return DbConvert.ToInt16(value);
            if(targetType == typeof(System.Int32)) return DbConvert.ToInt32(value);
            if(targetType == typeof(System.Int64)) return DbConvert.ToInt64(value);
            if(targetType == typeof(System.Single)) return DbConvert.ToSingle(value);
            if(targetType == typeof(System.Double)) return DbConvert.ToDouble(value);
            if(targetType == typeof(char)) return DbConvert.ToChar(value);
            if(targetType == typeof(Guid)) return DbConvert.ToGUID(value);
            // Any type not listed, including enums and byte arrays, is returned unchanged apart
            // from mapping DBNull to null.
            return ToObject(value); // this performs the requiremnet to return the value from the DBNUll otherwise 
        }
        /// <summary>
        /// Converts the object passed in to a System.Nullable&lt;bool&gt; type, 
        /// which means that it could convert the string '' to a null value.
        /// </summary>
        /// <param name="value">The value to convert</param>
        /// <returns>The nullable value for the argument passed in</returns>
        public static System.Nullable<bool> ToBooleanOrNull(System.Object value)
        {
            if(value == null || value == System.DBNull.Value) return null;
            // Only the exact empty string maps to null; whitespace such as " " is passed on and
            // ends up false through the catch in ToBoolean.
            if(value is System.String && ((string)value) == "") return null;
            return DbConvert.ToBoolean(value) ;
        }

        /// <summary>
        /// Converts the object passed in to a .NET type bool.
        /// </summary>
        /// <param name="value">The value to convert</param>
        /// <returns>The .NET type target</returns>
        public static bool ToBoolean(object value)
        {
            try
            {
                if(value == null || value == System.DBNull.Value) return false;
                if (value is String)
                {
                    if (((String)value) == "") return false;
                    int intValue;
                    // Numeric strings are handled before Convert.ToBoolean, because that method
                    // only accepts "True" and "False". For example "0" gives false and "5" gives
                    // true.
                    if (Int32.TryParse(((String)value), out intValue))
                    {
                        return intValue != 0 ? true : false;
                    }
                }
                if(value == System.DBNull.Value) return false;
                // Non-numeric strings other than "True" or "False" make this throw, and the catch
                // turns that into false.
                return System.Convert.ToBoolean(value);
            } 
            catch(Exception)
            { 
                // Every conversion failure becomes false, so a bad value cannot be told apart from
                // a real false.
                return false; 
            }
        }

        /// <summary>
        /// Converts the value passed in to a Nullable&lt;byte&gt; (which means that an empty sting '' will convert to a null)
        /// </summary>
        /// <param name="value">The value to convert</param>
        /// <returns>The Nullable&lt;byte&gt; equivalent, unless there is a problem in conversion and a null is returned</returns>
        public static System.Nullable<byte> ToByteOrNull(object value)
        {
            if(value == null || value == System.DBNull.Value) return null;
            if(value is System.String && ((string)value) == "") return null;
            return DbConvert.ToByte(value) ;
        }

        public static byte ToByte(object value)
        {
            try
            {
                if (value == null || value == System.DBNull.Value) return (byte) 0;
                if (value is System.String && ((string) value) == "") return (byte) 0;
                // Values outside 0..255, such as 300 or -1, make this throw and come back as 0.
                return System.Convert.ToByte(value);
            }
            catch(Exception)
            {
                // Both unconvertible and out-of-range input return 0, the same value as an empty
                // input.
                return (byte)0;
            }
        }
        public static System.Nullable<char> ToCharOrNull(object value)
        {
            if(value == null || value == System.DBNull.Value) return null;
            if(value is System.String && ((string)value) == "") return null;
            return DbConvert.ToChar (value) ;
        }
        public static char ToChar(object value)
        {
            try
            {
                if (value == null || value == System.DBNull.Value) return '\0';
                if (value is System.String && ((string) value) == "") return '\0';
                // A string converts only when it is exactly one character long; "ab" throws and
                // comes back as '\0'.
                return System.Convert.ToChar(value);
            }
            catch (Exception)
            {
                return '\0';
            }
        }
        public static System.Nullable<DateTime> ToDateTimeOrNull(object value)
        {
            if(value == null || value == System.DBNull.Value) return null;
            if(value is System.String && ((string)value) == "") return null;  // convert '' to null, since that is the main use for this function
            return DbConvert.ToDateTime (value) ;
        }
        public static DateTime ToDateTime(object value)
        {
            // When a session converter is set, it sees every value, including null, DBNull and "",
            // and none of the fallbacks below are applied.
            if (ToDateTimeConversionFunction != null)
                return ToDateTimeConversionFunction(value);
            try
            {
                // DBNull gives default(DateTime), which equals DateTime.MinValue; null also gives
                // MinValue, because Convert.ToDateTime(null) returns it.
                return value == System.DBNull.Value ? default(DateTime) : System.Convert.ToDateTime(value);
            }
            catch (Exception)
            {
                // Unparsable input also gives DateTime.MinValue, so a failure reads the same as a
                // missing value.
                return DateTime.MinValue;
            }
        }

        public static System.Nullable<decimal> ToDecimalOrNull(object value)
        {
            if(value == null || value == System.DBNull.Value) return null;
            if(value is System.String && ((string)value) == "") return null;
            return DbConvert.ToDecimal(value) ;
        }
        public static decimal ToDecimal(object value)
        {
            try
            {
                if (value == null || value == System.DBNull.Value) return 0M;
                if (value is System.String && ((string) value) == "") return 0M;
                return System.Convert.ToDecimal(value);
            }
            catch (Exception)
            {
                return 0M;
            }
        }

        public static System.Nullable<double> ToDoubleOrNull(object value)
        {
            if(value == null || value == System.DBNull.Value) return null;
            if(value is System.String && ((string)value) == "") return null;
            return DbConvert.ToDouble(value) ;
        }
        public static double ToDouble(object value)
        {
            try
            {
                if (value == null || value == System.DBNull.Value) return (double) 0;
                if (value is System.String && ((string) value) == "") return (double) 0;
                return System.Convert.ToDouble(value);
            }
            catch(Exception)
            {
                return (double)0;
            }
        }
        public static Guid ToGUID(object value)
        {
            try
            {
                if (value == null || value == System.DBNull.Value) return Guid.Empty;
                // Only a boxed Guid converts; a Guid in string form fails the cast and gives
                // Guid.Empty.
                return (Guid)value;
            }
            catch (Exception)
            {
                return Guid.Empty;
            }
        }
        public static System.Nullable<System.Int16> ToInt16OrNull(object value)
        {
            if(value == null || value == System.DBNull.Value) return null;
            if(value is System.String && ((string)value) == "") return null;
            return DbConvert.ToInt16(value) ;
        }
        public static Int16 ToInt16(object value)
        {
            try
            {
                if (value == null || value == System.DBNull.Value) return (Int16) 0;
                if (value is System.String && ((string) value) == "") return (Int16) 0;
                return System.Convert.ToInt16(value);
            }
            catch(Exception)
            {
                return (Int16)0;
            }
        }
        public static System.Nullable<Int32> ToInt32OrNull(object value)
        {
            if(value == null || value == System.DBNull.Value) return null;
            if(value is System.String && ((string)value) == "") return null;
            return DbConvert.ToInt32(value) ;
        }
        public static Int32 ToInt32(object value)
        {
            try
            {
                if (value == null || value == System.DBNull.Value) return (Int32) 0;
                if (value is System.String && ((string) value) == "") return (Int32) 0;
                // Fractional values are rounded to the nearest even number by Convert.ToInt32, so
                // 2.5 gives 2 and 3.5 gives 4; overflow gives 0.
                return System.Convert.ToInt32(value);
            }
            catch(Exception)
            {
                return (Int32)0;
            }
        }
        public static System.Nullable<Int64> ToInt64OrNull(object value)
        {
            if(value == null || value == System.DBNull.Value) return null;
            if(value is System.String && ((string)value) == "") return null;
            return DbConvert.ToInt64(value) ;
        }
        public static Int64 ToInt64(object value)
        {
            try
            {
                // Unlike the other integer conversions there is no "" check here; "" throws inside
                // Convert.ToInt64 and the catch still returns 0.
                if(value == null || value == System.DBNull.Value) return ((Int64)0);
                return System.Convert.ToInt64(value);
            }
            catch(Exception)
            {
                return (Int64)0;
            }
        }
        public static object ToObject(object value)
        {
            try
            {
                if (value == null || value == System.DBNull.Value) return null;
                return value;
            }
            catch (Exception)
            {
                return 0;
            }
        }
        public static System.Nullable<System.Single> ToSingleOrNull(object value)
        {
            if(value == null || value == System.DBNull.Value) return null;
            if(value is System.String && ((string)value) == "") return null;
            return DbConvert.ToSingle(value) ;
        }
        public static Single ToSingle(object value)
        {
            try
            {
                if (value == null || value == System.DBNull.Value) return 0.0F;
                if (value is System.String && ((string) value) == "") return 0.0F;
                return System.Convert.ToSingle(value);
            }
            catch(Exception)
            {
                return 0.0F;
            }
        }
        public static string ToString(object value)
        {
            try
            {
                if (value == null || value == System.DBNull.Value) return null;
                // Uses the current culture, so decimals and dates can format differently on
                // different servers.
                return System.Convert.ToString(value);
            }
            catch (Exception)
            {
                return null;
            }
        }
    }
}
