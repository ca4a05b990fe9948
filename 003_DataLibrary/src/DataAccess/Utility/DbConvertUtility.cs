using System;
using System.Linq;
using System.Data;

namespace DataLibrary.DataAccess.Utility
{
    /// <summary>
    /// Functions for converting objects to the right type.  Surprisingly, not many .NET object have built-in
    /// conversions, except from Int32 (but not for all types such as byte), String, and Convert.ToSomeType have functions 
    /// for various .NET types.  However, these functions are static functions and unfortunately couldn't be used with 
    /// late-bound types so a nasty set of switches had to be created to do the conversion properly.  It's too bad
    /// Visual Studio doesn't support interfaces on all types like Java does.
    /// </summary>
    public class DbConvertUtility
    {
        /// <summary>
        /// Converts types from .NET type to DbType
        /// </summary>
        /// <param name="sourceType"></param>
        /// <returns></returns>
        public static DbType TypeToDbType(System.Type sourceType)
        {
            if(sourceType == typeof(System.String)) return DbType.String;
            if(sourceType == typeof(System.Byte[])) return DbType.Binary;
            if(sourceType == typeof(System.Boolean)) return DbType.Boolean;
            if(sourceType == typeof(System.Byte)) return DbType.Byte;
            if(sourceType == typeof(System.DateTime)) return DbType.DateTime;
            if(sourceType == typeof(System.Decimal)) return DbType.Decimal;
            if(sourceType == typeof(System.Single)) return DbType.Single;
            if(sourceType == typeof(System.Double)) return DbType.Double;
            if(sourceType == typeof(System.Int16)) return DbType.Int16;
            if(sourceType == typeof(System.Int32)) return DbType.Int32;
            if(sourceType == typeof(System.Int64)) return DbType.Int64;
            return DbType.Object;
        }

        /// <summary>
        /// Compares two object instances type-aware.  For numeric, date, boolean and byte types it returns 1 if the first is less than the 
        /// second, 0 if they are equal, or -1 if the first is greater than the second.  Other types are compared as strings.
        /// </summary>
        /// <param name="type">The type of the two object instances being compared</param>
        /// <param name="compareValue">The first value</param>
        /// <param name="valueToCompare">The second value</param>
        /// <returns>1 if the first is less than the second, 0 if they are equal, or -1 if the first is greater than the second
        /// (for values compared as strings, the usual string comparison result).
        /// Note that for most .NET types (except for Char), a value greater than another is defined as decimals of 1,2,3,...,10,..
        /// as greater than other decimals.  This will not be true if a simple string compare is performed on the two values.
        /// </returns>
        public static int Compare(System.Type type, object compareValue, object valueToCompare)
        {
            // The switch uses FullName, so nullable wrappers and enums fall through to the string
            // comparison.
            switch (type.FullName)
            {
                case ("System.Int16"):
                    // The sign is reversed from the usual convention: a smaller first value gives
                    // 1. For example Compare(Int32, 1, 2) returns 1.
                    if (DbConvert.ToInt16(compareValue) < DbConvert.ToInt16(valueToCompare)) return 1;
                    else if (DbConvert.ToInt16(compareValue) == DbConvert.ToInt16(valueToCompare)) return 0;
                    else return -1;
                case ("System.Int32"):
                    if (DbConvert.ToInt32(compareValue) < DbConvert.ToInt32(valueToCompare)) return 1;
                    else if (DbConvert.ToInt32(compareValue) == DbConvert.ToInt32(valueToCompare)) return 0;
                    else return -1;
                case ("System.Int64"):
                    if (DbConvert.ToInt64(compareValue) < DbConvert.ToInt64(valueToCompare)) return 1;
                    else if (DbConvert.ToInt64(compareValue) == DbConvert.ToInt64(valueToCompare)) return 0;
                    else return -1;
                case ("System.Single"):
                    if (DbConvert.ToSingle(compareValue) < DbConvert.ToSingle(valueToCompare)) return 1;
                    else if (DbConvert.ToSingle(compareValue) == DbConvert.ToSingle(valueToCompare)) return 0;
                    else return -1;
                case ("System.Double"):
                    if (DbConvert.ToDouble(compareValue) < DbConvert.ToDouble(valueToCompare)) return 1;
                    else if (DbConvert.ToDouble(compareValue) == DbConvert.ToDouble(valueToCompare)) return 0;
                    else return -1;
                case ("System.Decimal"):
                    if (DbConvert.ToDecimal(compareValue) < DbConvert.ToDecimal(valueToCompare)) return 1;
                    else if (DbConvert.ToDecimal(compareValue) == DbConvert.ToDecimal(valueToCompare)) return 0;
                    else return -1;
                case ("System.DateTime"):
                    if (DbConvert.ToDateTime(compareValue) < DbConvert.ToDateTime(valueToCompare)) return 1;
                    else if (DbConvert.ToDateTime(compareValue) == DbConvert.ToDateTime(valueToCompare)) return 0;
                    else return -1;
                case ("System.Boolean"):
                    // Here false counts as less than true, so (false, true) gives 1, the same
                    // reversed sign as the numeric cases.
                    if (!DbConvert.ToBoolean(compareValue) && DbConvert.ToBoolean(valueToCompare)) return 1;
                    else if (DbConvert.ToBoolean(compareValue) == DbConvert.ToBoolean(valueToCompare)) return 0;
                    else return -1;
                case ("System.Byte"):
                    if (DbConvert.ToByte(compareValue) < DbConvert.ToByte(valueToCompare)) return 1;
                    else if (DbConvert.ToByte(compareValue) == DbConvert.ToByte(valueToCompare)) return 0;
                    else return -1;
            }   // case
            // This path keeps the normal string.Compare sign, the opposite of the typed cases
            // above, and it is culture-sensitive. Null sorts before any string.
            return string.Compare(DbConvert.ToString(compareValue), DbConvert.ToString(valueToCompare));
        }

        /// <summary>
        /// Compares the two arrays passed in element by element.
        /// This works by comparing to see which array is larger, then padding with nulls the shorter array so that the arrays
        /// line up 1 to 1 and the comparison is performed.  The first non-zero value of the Compare function is returned, 
        /// or 0 if both arrays are equal.
        /// </summary>
        /// <param name="firstArray">The first array</param>
        /// <param name="secondArray">The second array</param>
        /// <returns>The first non-zero result of Compare for the aligned elements, or 0 if the arrays are equal.</returns>
        public static int CompareArrays(object[] firstArray, object[] secondArray)
        {
            if (firstArray == null) firstArray = new object[] { };
            if (secondArray == null) secondArray = new object[] { };
            // The loop runs to the longer length. Missing slots on the shorter side are read as
            // null, which every typed Compare turns into 0 or the type's default.
            for (int i = 0; i < (System.Math.Max(firstArray.Length, secondArray.Length)); i++)
            {
                object firstValue = i < firstArray.Length ? firstArray[i] : null;
                object secondValue = i < secondArray.Length ? secondArray[i] : null;
                System.Type type = null;
                // The type comes from the first non-null value. If both values are null, the
                // object type sends them to the string comparison, which returns 0.
                if (firstValue != null) type = firstValue.GetType();
                if ((type == null) && (secondValue != null)) type = secondValue.GetType();
                if (type == null) type = typeof(object);
                int result = DbConvertUtility.Compare(type, firstValue, secondValue);
                if (result != 0) return result;
            }   // for
            return 0;
        }   // function


        /// <summary>
        /// Converts a value to a value for inserting/updating/deleting into database. If the value is null, a DBNull.Value will be returned.
        /// You can specify whether empty values should be converted to DBNull.Value or not using the boolean argument.
        /// </summary>
        /// <param name="value">Value to convert</param>
        /// <param name="typeName">Name of type</param>
        /// <param name="allowDbNullAsValue">Whether DBNull.Value will be converted as database storable NULL.</param>
        /// <returns>Converted value</returns>
        public static object ConvertToRightDbType(object value, string typeName, bool allowDbNullAsValue)
        {
            // A null from the conversion becomes DBNull so that it can be stored in a parameter; a
            // DateTime given as "" is stored as NULL even when allowDbNullAsValue is false.
            object retVal = ConvertToRightType(value, typeName, allowDbNullAsValue);
            if (retVal == null)
                return System.DBNull.Value;
            else
                return retVal;
        }

        /// <summary>
        /// Converts a value to a value for inserting/updating/deleting into database. If the value is null, a DBNull.Value will be returned.
        /// </summary>
        /// <param name="value">Value to convert</param>
        /// <param name="type">Type of value</param>
        /// <param name="allowDbNullAsValue">Whether DBNull.Value will be converted as database storable NULL.</param>
        /// <returns>Converted value</returns>
        public static object ConvertToRightDbType(object value, Type type, bool allowDbNullAsValue)
        {
            // type.Name drops the namespace and leaves the generic name "Nullable`1" for nullable
            // types, so these reach the default case unchanged.
            object retVal = ConvertToRightType(value, type.Name, allowDbNullAsValue);
            if (retVal == null)
                return System.DBNull.Value;
            else
                return retVal;
        }

        /// <summary>
        /// Convert values. DBNull.Value will be converted to null.
        /// </summary>
        /// <param name="value">Value to convert</param>
        /// <param name="typeName">Name of type</param>
        /// <returns>Converted value</returns>
        public static object ConvertToRightType(object value, string typeName)
        {
            return ConvertToRightType(value, typeName, true);
        }

        /// <summary>
        /// Convert values. Database NULL and empty string values are allowed to be converted to null.
        /// </summary>
        /// <param name="value">Value to convert</param>
        /// <param name="typeName">Name of type</param>
        /// <param name="allowDbNullAsValue">Whether DBNull.Value will be converted as database storable NULL.</param>
        /// <returns>Converted value</returns>
        public static object ConvertToRightType(object value, string typeName, bool allowDbNullAsValue)
        {
            if (allowDbNullAsValue)
            {
                // When this is false, null and DBNull go on into the switch and come out as typed
                // defaults such as 0 or false, unless the type is DateTime or unknown.
                if (value == System.DBNull.Value || value == null) return null;
            }
            switch (typeName)
            {
                case ("Int32"):
                    return DbConvert.ToInt32(value);
                case ("Int16"):
                    return DbConvert.ToInt16(value);
                case ("Int64"):
                    return DbConvert.ToInt64(value);
                case ("Byte"):
                    return DbConvert.ToByte(value);
                case ("Boolean"):
                    return DbConvert.ToBoolean(value);
                case ("Single"):
                    return DbConvert.ToSingle(value);
                case ("Double"):
                    return DbConvert.ToDouble(value);
                case ("Decimal"):
                    return DbConvert.ToDecimal(value);
                case ("DateTime"):
                    if (value != null)
                    {
                        // The empty string is treated as no date and returns null instead of the
                        // DateTime.MinValue that ToDateTime would give.
                        if (value.GetType() != typeof(string) || (string)value != "")
                            return DbConvert.ToDateTime(value);
                    }
                    return null;
                case ("String"):
                    return DbConvert.ToString(value);
                default:
                    // Unknown type names, such as Guid or Byte[], are returned untouched,
                    // including DBNull.
                    return value;
            }
        }

        /// <summary>
        /// Convert values.
        /// </summary>
        /// <param name="value">Value to convert</param>
        /// <param name="type">Type of value</param>
        /// <returns>Converted value</returns>
        public static object ConvertToRightType(object value, Type type)
        {
            return ConvertToRightType(value, type.Name);
        }

        /// <summary>
        /// Convert values with indicating whether convertion for empty string and/or DBNull value will be done.
        /// </summary>
        /// <param name="value">Value to convert</param>
        /// <param name="type">Type of value</param>
        /// <param name="allowDbNullAsValue">Whether DBNull.Value will be converted </param>
        /// <returns>Converted value</returns>
        public static object ConvertToRightType(object value, Type type, bool allowDbNullAsValue)
        {
            return ConvertToRightType(value, type.Name, allowDbNullAsValue);
        }

        /// <summary>
        /// Used for log displaying only. Converts values quoted to right database type.
        /// </summary>
        /// <param name="value">Value to convert</param>
        /// <returns>Converted value in string</returns>
        public static string DescribeAsString(object value)
        {
            if (value == null) return "[NULL]";
            // Arrays are printed element by element, recursing for each value, so a jagged array
            // prints its nested arrays as well.
            if (value.GetType().IsSubclassOf(typeof(System.Array)))
            {
                string retVal = "[Array - Dimensions:" + ((Array)value).Rank.ToString() + "]";
                int[] indexes = null;
                // The first call with null indexes starts the walk at all zeros, or returns null
                // when any dimension is empty, which prints the header only.
                indexes = IncrementIndexes((Array)value, ref indexes);
                while (indexes != null)
                {
                    // For example, new[] {1, 2} gives "[Array - Dimensions:1]{0}:1, {1}:2".
                    retVal = retVal + DumpIndexes(indexes) + ":" + DescribeAsString(((Array)value).GetValue(indexes));
                    indexes = IncrementIndexes((Array)value, ref indexes);
                    if (indexes != null)
                        retVal += ", ";
                }
                return retVal;
            }

            switch (value.GetType().Name)
            {
                case ("Int32"):
                    return DbConvert.ToString(value);
                case ("Int16"):
                    return DbConvert.ToString(value);
                case ("Int64"):
                    return DbConvert.ToString(value);
                case ("Byte"):
                    return DbConvert.ToString(value);
                case ("Boolean"):
                    return DbConvert.ToString(value);
                case ("Single"):
                    return DbConvert.ToString(value);
                case ("Double"):
                    return DbConvert.ToString(value);
                case ("Decimal"):
                    return DbConvert.ToString(value);
                case ("DateTime"):
                    // A value whose type name is DateTime is never a string, so this check is
                    // always true.
                    if (!(value is string && ((string)value) == ""))
                        return DbConvert.ToString(value);
                    else
                        return null;
                case ("String"):
                    return "\"" + DbConvert.ToString(value) + "\"";
                case ("Char"):
                    return "\'" + DbConvert.ToString(value) + "\'";
                default:
                    return value.ToString();
            }
        }

        /// <summary>
        /// Generates a human-readable version of an array based on the indexes
        /// passed in.
        /// </summary>
        /// <param name="startPosition">The indexes to describe</param>
        /// <returns>A human-readable text of the indexes passed in</returns>
        public static string DumpIndexes(int[] startPosition)
        {
            string retVal = "{";
            // An empty array produces just "{" because the closing brace is only added after the
            // last element.
            for(int i = 0; i < startPosition.Length; i ++)
            {
                retVal += startPosition[i].ToString();
                if(i < startPosition.Length - 1) retVal += ", ";
                else retVal += "}";
            }
            return retVal;
        }
        // This is an array dimension enumerator that takes an array and its initial
        // dimension values, increments the indices passed in to the next position
        // in the array.  In a sense, it enumerates all the cells in the array
        // an increments to the next cell each time you call it.  After the last
        // cell it returns null.
        public static int[] IncrementIndexes(Array arrayToExamine,
            ref int[] arrayPositions)
        {
            // A null position means the first call. The new array is written back through ref so
            // that the caller's copy and the return value are the same object.
            if (arrayPositions == null)
            {   // Represents our first call
                int arrayLength = arrayToExamine.Rank;
                arrayPositions = new int[arrayLength];
                for (int i = 0; i < arrayToExamine.Rank; i++)
                {
                    // See if this array slice makes sense and return null if it doesn't
                    if (arrayToExamine.GetLength(i) == 0) return null;
                }
                return arrayPositions;
            }
            // First go from last array dimension and look to see if we reached the end
            for (int arrayIndex = arrayPositions.Length - 1; arrayIndex >= 0;
                arrayIndex--)
            {
                // The indexes advance like an odometer with the last dimension changing fastest.
                // For a 2x2 array the order is {0,0}, {0,1}, {1,0}, {1,1} and then null.
                if (arrayPositions[arrayIndex] < arrayToExamine.GetLength(arrayIndex) - 1)
                {
                    // We can increase the array without wrapping, so reset the other
                    // array indices and then increment
                    for (int i = arrayIndex + 1; i < arrayPositions.Length; i++)
                    {
                        arrayPositions[i] = 0;
                    }
                    arrayPositions[arrayIndex]++;
                    return arrayPositions;
                }   // if
            }   // for
            // We've wrapped our array completely, so just return a null
            return null;
        }
    }
}
