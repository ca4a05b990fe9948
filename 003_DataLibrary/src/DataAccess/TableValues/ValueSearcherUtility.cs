using System;
using System.Collections.Generic;
using System.Linq;
using System.Text;
using System.Data.Common;
using System.Security.Cryptography;

using DataLibrary.DataAccess.Utility;

namespace DataLibrary.DataAccess.TableValues
{
   /// <summary>
   /// Utility class for searching for values.
   /// </summary>
   public class ValueSearcherUtility
   {

      #region FindFieldValuesByOtherValues

      /// <summary>
      /// Finds the values for a set of data that are equal to the values parsed
      /// </summary>
      /// <param name="fieldNames">The columns wanted.</param>
      /// <param name="tableName">The table to search in.</param>
      /// <param name="otherValues">The values the rows must be equal to.</param>
      /// <returns>One entry for each row found, holding the values of the columns wanted</returns>
      public static List<object[]> FindFieldValuesByOtherValues(string[] fieldNames, string tableName, Dictionary<string, object> otherValues)
      {
         return FindFieldValuesByOtherValuesInternal(fieldNames, tableName, otherValues);
      }

   
      /// <summary>
      /// Finds the values for a set of data that are equal to the values parsed
      /// </summary>
      /// <param name="fieldNames">The columns wanted.</param>
      /// <param name="tableName">The table to search in.</param>
      /// <param name="otherValues">The values the rows must be equal to.</param>
      /// <returns>One entry for each row found, holding the values of the columns wanted</returns>
      private static List<object[]> FindFieldValuesByOtherValuesInternal(string[] fieldNames, string tableName, Dictionary<string, object> otherValues)
      {
         DateTimeUtility.ArrangeDateTimeValue(otherValues);
         List<object[]> retValue = new List<object[]>();
         StringBuilder sb = new StringBuilder();
         sb.Append("select ");
         for (int i = 0; i < fieldNames.Length; i++)
         {
            sb.Append(DataBase.BeginDelimiter);
            sb.Append(fieldNames[i]);
            sb.Append(DataBase.EndDelimiter);
            if (i != fieldNames.Length - 1)
            {
               sb.Append(", ");
            }
         }
         sb.Append(" from ");
         sb.Append(DataBase.BeginDelimiter);
         sb.Append(tableName);
         sb.Append(DataBase.EndDelimiter);
         sb.Append(" WHERE ");


         DbParameter[] parameters;

         sb.Append(CommandTextBuilder.GetWhere(out parameters, otherValues));

         DbDataReader reader = DataReaderUtility.GetDataReader(sb.ToString(), parameters);


         while (reader.Read())
         {
            object[] values = new object[reader.FieldCount];
            for (int i = 0; i < reader.FieldCount; i++)
            {
               values[i] = reader[i];
            }
            retValue.Add(values);

         }
         reader.Close();


         return retValue;
      }
      #endregion

      #region GetMaxValue
      /// <summary>
      /// Gets the maximum value of one attribute in a table
      /// </summary>
      /// <param name="tableName">The table to search in.</param>
      /// <param name="fieldName">The column to get the maximum of.</param>
      /// <param name="fieldType">The type of the column.</param>
      /// <returns>The maximum value</returns>
      public static object GetMaxValue(string tableName, string fieldName, Type fieldType)
      {
         return GetMaxValueInternal(tableName, fieldName, fieldType);
      }

      /// <summary>
      /// Gets the maximum value of one attribute in a table
      /// </summary>
      /// <param name="tableName">The table to search in.</param>
      /// <param name="fieldName">The column to get the maximum of.</param>
      /// <param name="fieldType">The type of the column.</param>
      /// <returns>The maximum value</returns>
      private static object GetMaxValueInternal(string tableName, string fieldName, Type fieldType)
      {
         string strChar = fieldType == typeof(string) ? "'" : "";
         string first;
         string last;

         DataBaseUtility.GetToChar.Invoke(fieldType, DataBase.IncludeTimeInToCharToDate, out first, out last);


         return ScalarUtility.GetScalar<object>("select case when (select count(*) from " + DataBase.BeginDelimiter + tableName + DataBase.EndDelimiter + ") = 0 then " + strChar + "0" + strChar + " else (select case when max(" + DataBase.BeginDelimiter + fieldName + DataBase.EndDelimiter + ") is null then " + strChar + "1" +
strChar + " else " + first + "max(" + DataBase.BeginDelimiter + fieldName + DataBase.EndDelimiter + ")" + last + " end from " + DataBase.BeginDelimiter + tableName + DataBase.EndDelimiter + ") END " +
(DataBaseUtility.FromDual != null ? DataBaseUtility.FromDual() : ""));

      }

      #endregion
   }
}
