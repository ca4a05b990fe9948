/*
 * Turns a DataTable into CSV text: a header line of column names, then one line per row with
 * fields joined by commas. Every cell passes through EscapeCsv, which quotes a value only when it
 * needs it.
 */
using DataLibrary.DataAccess.SimpleDataAccess.Utility;
using System.Data;
using System.Data.Common;
using System.Linq;
using System.Text;

namespace DataLibrary.DataAccess.TableUtility
{
   /// <summary>
   /// Utility class for artranging to certain schemees, such as CSV
   /// </summary>
   public class DataTableExporter
   {
      #region Csv

      public static string ExportDataTableToCsv(DataTable sourceTable)
      {
         StringBuilder sb = new StringBuilder();

         for (int i = 0; i < sourceTable.Columns.Count; i++)
         {
            sb.Append(sourceTable.Columns[i].ColumnName);
            if (i < sourceTable.Columns.Count - 1)
            {
               sb.Append(",");
            }
         }
         // Lines end with a bare \n, not \r\n. The header line is written even when the table has
         // no rows, so an empty table yields just the names and a newline.
         sb.Append("\n");
         for (int j = 0; j < sourceTable.Rows.Count; j++)
         {
            for (int k = 0; k < sourceTable.Columns.Count; k++)
            {
               sb.Append(EscapeCsv(sourceTable.Rows[j][k]));
               if (k < sourceTable.Columns.Count - 1)
               {
                  sb.Append(",");
               }
            }
            sb.Append("\n");
         }
         return sb.ToString();
      }




      private static string EscapeCsv(object value)
      {
         // A DBNull cell also ends up as an empty string, because DBNull.ToString returns one.
         string s = value == null ? string.Empty : value.ToString();
         // A cell is quoted only when it holds a comma, a quote, CR or LF, and inner quotes are
         // doubled, so a"b becomes "a""b".
         if (s.IndexOfAny(new[] { ',', '"', '\r', '\n' }) >= 0)
         {
            return "\"" + s.Replace("\"", "\"\"") + "\"";
         }
         return s;
      }

      #endregion
   }
}
