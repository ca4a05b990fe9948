using System;
using System.Linq;
using System.Data.Common;

using DataLibrary.DataAccess.Utility;


namespace DataLibrary.DataAccess.TableValues
{
   /// <summary>
   /// Utility class for the next value.
   /// </summary>
   public class NextValueUtility
   {

      #region GetNextNumericValue

      /// <summary>
      /// Gets the next numeric value in the sequence. Convert to the page you need it.
      /// If the tables has no records it is unspecified return value
      /// A drived type should be made in GetNextValueInternal
      /// </summary>
      /// <param name="tableName">The table name to find the next value.</param>
      /// <param name="fieldName">The primary key in the table.</param>
      /// <returns>The value wanted.</returns> 
      /// <remarks>The value will be abant the number of records in the table. However the value will always be 
      /// safe to use as long the primary key is created this way an no deleting is performed</remarks>
      public static int GetNextNumericValueNoHope(string tableName, string fieldName)
      {

         return DbConvert.ToInt32(ScalarUtility.GetScalar<object>(string.Format("select case when (select COUNT(*) from {0} c0) =0 then 0 else (select min(c1.{1}) from {0} c1 where (select count(*) from {0} c2 where c2.{1}=c1.{1}+1)=0) end ", tableName, fieldName))) + 1;

      }
      #endregion

      #region GetNext

      /// <summary>
      /// Gets the next numeric value in the sequence. Convert to the page you need it.
      /// If the tables has no records it is unspecified return value
      /// A drived type should be made in GetNextValueInternal
      /// </summary>
      /// <param name="tableName">The table name to find the next value.</param>
      /// <param name="fieldName">The primary key in the table.</param>
      /// <returns>The value wanted.</returns> 
      /// <remarks>The value will be abant the number of records in the table. However the value will always be 
      /// safe to use as long the primary key is created this way an no deleting is performed</remarks>
      public static object GetNextValue(string tableName, string fieldName)
      {

         return GetNextValueInternal(tableName, fieldName);

      }


      /// <summary>
      /// Gets the next value in the sequence. 
      /// </summary>
      /// <param name="tableName">The table name to find the next value.</param>
      /// <param name="fieldName">The primary key in the table.</param>
      /// <returns>The value wanted.</returns> 
      private static object GetNextValueInternal(string tableName, string fieldName)
      {
         return ScalarUtility.GetScalar<object>("select case when (select count(*) from " + DataBase.BeginDelimiter + tableName + DataBase.EndDelimiter + " r0)=0 then 1 else (select min(r1." + DataBase.BeginDelimiter + fieldName + DataBase.EndDelimiter + ")+1 from " + DataBase.BeginDelimiter + tableName + DataBase.EndDelimiter + " r1 where (select COUNT(*) from " + DataBase.BeginDelimiter + tableName + DataBase.EndDelimiter + " r2 where r2." + DataBase.BeginDelimiter + fieldName + DataBase.EndDelimiter + "=r1." + DataBase.BeginDelimiter + fieldName + DataBase.EndDelimiter + "+1)=0) end;");
      }
      #endregion

      #region GetNextValue
      /// <summary>
      /// Gets the next value in the sequense. Ie, if int will always be 1 greated
      /// but if string it will increment the last number if any, or if not add 1 to the 
      /// string, if the string is numeric it will try to increment that.
      /// A derived types should be handled in GetNextValueInternal
      /// </summary>
      /// <param name="value">The value fron which to start.</param>
      /// <returns>The value wanted.</returns> 
      public static object GetNextValue(object value)
      {
         string typeName = value.GetType().Name;
         return GetNextValue(value, typeName);
      }

      /// <summary>
      /// Gets the next value in the sequense.
      /// </summary>
      /// <param name="value">The value to create the next value from.</param>
      /// <param name="typeName">The type of value.</param>
      /// <returns>The value wanted.</returns> 
      public static object GetNextValue(object value, string typeName)
      {
         return GetNextValueInternal(ref value, ref typeName);
      }


      /// <summary>
      /// Gets the next value in the sequense. if int will always be 1 greated
      /// but if string it will increment the last number if any, or if not add 1 to the 
      /// string, if the string is numeric it will try to increment that
      /// A derived types should be handled in GetNextValueInternal
      /// </summary>
      /// <param name="value">The value fron which to start.</param>
      /// <param name="typeName">The name of the type</param>
      /// <returns>The value wanted.</returns> 
      private static object GetNextValueInternal(ref object value, ref string typeName)
      {
         object ret = null;
         bool done = false;
         if (typeName == null)
         {
            if (value == null)
            {
               done = true;
            }
            else
            {
               typeName = value.GetType().Name;
            }
         }
         else
         {
            if (value == null)
            {
               Type t = Type.GetType(typeName);
               if (t != null)
               {
                  value = Activator.CreateInstance(t);
               }
            }
         }
         if (!done)
         {

            switch (typeName)
            {

               case "Boolean":
                  {
                     ret = !DbConvert.ToBoolean(value); break;
                  }
               case "Byte":
                  {
                     ret = DbConvert.ToByte(value) + 1; break;
                  }
               case "Int16":
                  {
                     ret = DbConvert.ToInt16(value) + 1; break;
                  }
               case "Int32":
                  {
                     ret = DbConvert.ToInt32(value) + 1; break;
                  }
               case "Int64":
                  {
                     ret = DbConvert.ToInt64(value) + 1; break;
                  }
               case "Single":
                  {
                     ret = DbConvert.ToSingle(value) + 1; break;
                  }
               case "Double":
                  {
                     ret = DbConvert.ToDouble(value) + 1; break;
                  }
               case "Decimal":
                  {
                     ret = DbConvert.ToDecimal(value) + 1; break;
                  }
               case "DateTime":
                  {
                     ret = DbConvert.ToDateTime(value).AddDays(1); break;
                  }
               default:
                  {
                     string val = Convert.ToString(value);
                     {
                        int i = -1;
                        int numeric = -1;
                        for (i = val.Length - 1; i >= 0; i--)
                        {
                           if (val[i] < '0' || val[i] > '9')
                           {
                              break;
                           }
                           else
                           {
                              numeric = i;
                           }

                        }
                        if (numeric >= 0)
                        {
                           int pos = numeric;
                           val = val.Substring(0, pos) + IncrementDigits(val.Substring(pos));

                        }
                        else
                        {
                           numeric = 1;
                           val += numeric.ToString();
                        }

                        ret = val;
                        break;


                     }
                  }
            }
         }
         return ret;
      }

      /// <summary>
      /// Adds one to a string of digits, keeping its leading zeros.
      /// </summary>
      private static string IncrementDigits(string digits)
      {
         char[] chars = digits.ToCharArray();
         for (int i = chars.Length - 1; i >= 0; i--)
         {
            if (chars[i] < '9')
            {
               chars[i]++;
               return new string(chars);
            }
            chars[i] = '0';
         }
         return "1" + new string(chars);
      }
      #endregion
   }

}
