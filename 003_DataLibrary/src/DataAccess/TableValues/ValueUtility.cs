using System.Linq;
using System.Data.Common;
using System.Security.Cryptography;

using DataLibrary.DataAccess.Utility;
using DataLibrary.DataAccess.SimpleDataAccess;
using DataLibrary.DataAccess.SimpleDataAccess.Utility;
using DataLibrary.DataAccess.DataBaseSchema;

namespace DataLibrary.DataAccess.TableValues
{
   public class ValueUtility
   {
      #region GetValuesFromSelect
      /// <summary>
      /// Extracts the data from the sql select statement and presents it as a table of columns combined with rows.
      /// </summary>
      /// <param name="sqlSelect">The select statement.</param>
      /// <param name="parameters">The parameters of the statement.</param>
      /// <param name="filtered">Whether the result is filtered.</param>
      public static WritableTuplet<string, object>[][] GetValuesFromSelect(string sqlSelect, bool filtered, params DbParameter[] parameters)
      {
         return GetValuesFromSelectInternal(sqlSelect, filtered, parameters);
      }


      /// <summary>
      /// Extracts the data from the sql select statement and presents it as a table of columns combined with rows.
      /// </summary>
      /// <param name="sqlSelect">The select statement.</param>
      /// <param name="parameters">The parameters of the statement.</param>
      /// <param name="filtered">Whether the result is filtered.</param>
      private static WritableTuplet<string, object>[][] GetValuesFromSelectInternal(string sqlSelect, bool filtered, DbParameter[] parameters)
      {

         DataTableWithPositioning table = DataTableUtility.GetDataTableFromSelectWithDbParametersAndFilter(sqlSelect, filtered, parameters);
         WritableTuplet<string, object>[][] tmp;
         if(table == null)
         {
            tmp = null;
         }
         else
         {
            tmp = new WritableTuplet<string, object>[table.Rows.Count][];
            for (int i = 0; i < table.Rows.Count; i++)
            {
               tmp[i] = new WritableTuplet<string, object>[table.Columns.Count];
               for (int j = 0; j < table.Columns.Count; j++)
               {
                  tmp[i][j] = WritableTuplet<string, object>.Create(table.Columns[j].ColumnName, table.Rows[i][j]);
               }
            }
         }
         return tmp;

      }
      /// <summary>
      /// Gets a value from the database without having an input table.
      /// </summary>
      /// <param name="fieldValue">The expression to select.</param>
      public static object GetValueFromDataBase(string fieldValue)
      {
         return ScalarUtility.GetScalar<object>("SELECT " + fieldValue + " " + (DataBaseUtility.FromDual != null ? DataBaseUtility.FromDual() : " "));
      }

      /// <summary>
      /// Gets the sql which copies <c>sourceTable</c> into the new table <c>createdTable</c>.
      /// </summary>
      /// <param name="sourceTable">The table to copy.</param>
      /// <param name="createdTable">The table to create.</param>
      public static string GetCreateTableDuplicateSql(string sourceTable, string createdTable)
      {
         if (DataBase.AddedProviders.ContainsKey(DataBase.ProviderName) && DataBase.AddedProviders[DataBase.ProviderName].CustomValue != null)
         {
            return DataBase.AddedProviders[DataBase.ProviderName].CustomValue.CustomGetCreateTableDuplicateSql(sourceTable, createdTable);
         }
         return "SELECT * INTO " + createdTable + " FROM " + sourceTable;
      }

      /// <summary>
      /// Gets a value from the database without having an input table.
      /// </summary>
      /// <param name="fieldValue">The expression to select.</param>
      /// <param name="where">The condition.</param>
      public static object GetValueFromDataBase(string fieldValue, string where)
      {
         return ScalarUtility.GetScalar<object>("SELECT " + fieldValue + " " + (DataBaseUtility.FromDual != null ? DataBaseUtility.FromDual() : " ") + " WHERE " + where);
      }

      /// <summary>
      /// Selects data from a dataset without having an input table.
      /// </summary>
      /// <param name="fieldValue">The expression to select.</param>
      public static object GetValueFromDataBaseWithNewConnection(string fieldValue)
      {
         return ScalarUtility.GetScalarWithNewConnection<object>("SELECT " + fieldValue + " " + (DataBaseUtility.FromDual != null ? DataBaseUtility.FromDual() : ""));
      }
      /// <summary>
      /// Selects data from a datset without having an input table.
      /// </summary>
      /// <param name="fieldValue">The expression to select.</param>
      /// <param name="where">The condition.</param>
      public static object GetValueFromDataBaseWithNewConnection(string fieldValue, string where)
      {
         return ScalarUtility.GetScalarWithNewConnection<object>("SELECT " + fieldValue + " " + (DataBaseUtility.FromDual != null ? DataBaseUtility.FromDual() : " ") + " WHERE " + where);
      }

      /// <summary>
      /// Gets a value from a table.
      /// </summary>
      /// <param name="fieldValue">The expression to select.</param>
      /// <param name="tableName">The table to select from.</param>
      /// <param name="where">The where which selects only one record</param>
      public static object GetValueFromTable(string fieldValue, string tableName, string where)
      {
         return ScalarUtility.GetScalar<object>("SELECT " + fieldValue + " FROM " + tableName + " WHERE " + where);
      }


      /// <summary>
      /// Gets a value from a table.
      /// </summary>
      /// <param name="fieldValue">The expression to select.</param>
      /// <param name="tableName">The table to select from.</param>
      /// <param name="where">The where which selects only one record</param>
      public static object GetValueFromTableWithNewConnection(string fieldValue, string tableName, string where)
      {
         return ScalarUtility.GetScalarWithNewConnection<object>("SELECT " + fieldValue + " FROM " + tableName + " WHERE " + where);
      }
      #endregion
   }
}
