using DataLibrary.DataAccess.SimpleDataAccess.Utility;
using DataLibrary.HelperClasses;
using System.Data;
using System.Data.Common;

namespace DataLibrary.DataAccess.TableUtility
{
   /// <summary>
   /// Utility class for basic data table operations, such as data.
   /// </summary>
   public class DataTableUtilityContent
   {
     



      #region SwapRowContent

      /// <summary>
      /// Swaps the content of two rows of a data row. Changes will be done in the dataset accordingly
      /// </summary>
      /// <param name="r1">The first row.</param>
      /// <param name="r2">The second row.</param>
      public static void SwapRowContent(DataRow r1, DataRow r2)
      {
         object[] o1 = GetRowContent(r1);

         for (int i = 0; i < r1.Table.Columns.Count; i++)
         {
            r1[i] = r2[i];
            r2[i] = o1[i];
         }
      }
      #endregion

      #region GetRowContent

      /// <summary>
      /// Gets a shallow copy of the content of a row, ie if any column is it's own type or string it will be copied, however any array will only contain
      /// the reference not the content.
      /// </summary>
      /// <param name="row">The row to copy.</param>
      public static object[] GetRowContent(DataRow row)
      {
         object[] ret = new object[row.Table.Columns.Count];
         for (int i = 0; i < row.Table.Columns.Count; i++)
         {
            ret[i] = row[i];
         }
         return ret;
      }
      #endregion
   }
}
