/*
 * Moves DateTime values whose year is below the SqlDateTime minimum year up to that minimum date,
 * keeping their time of day, so they fit the SQL datetime range. Four overloads apply the same
 * rule in place to one dictionary entry, a whole dictionary, a list, or an array of WritableTuplet
 * pairs. The value search calls the dictionary overload on its filter values before it builds the
 * WHERE clause.
 */
using System;
using System.Collections.Generic;
using System.Data.Common;

using DataLibrary.DataAccess.SimpleDataAccess.Utility;
using DataLibrary.DataAccess.Utility;

namespace DataLibrary.DataAccess.TableValues
{
   public class DateTimeUtility
   {
      #region ArrangeDateTimeValue

      /// <summary>
      /// The indexer throws KeyNotFoundException when key is absent. A null entry or a non-DateTime
      /// value is left as it is.
      /// </summary>
      public static void ArrangeDateTimeValue(Dictionary<string, object> values, string key)
      {
         if (values[key] != null && values[key] is DateTime )
         {
            if (((DateTime)values[key]).Year < System.Data.SqlTypes.SqlDateTime.MinValue.Value.Year)
            {
               // Only the date part is replaced: 0001-01-01 10:30:15.250 becomes 1753-01-01
               // 10:30:15.250, the SqlDateTime minimum date with the original time.
               values[key] = new DateTime(System.Data.SqlTypes.SqlDateTime.MinValue.Value.Year, System.Data.SqlTypes.SqlDateTime.MinValue.Value.Month, System.Data.SqlTypes.SqlDateTime.MinValue.Value.Day, ((DateTime)values[key]).Hour, ((DateTime)values[key]).Minute, ((DateTime)values[key]).Second, ((DateTime)values[key]).Millisecond);
            }
         }

      }


      public static void ArrangeDateTimeValue(Dictionary<string,object> values)
      {
         bool changed = true;
         // The scan stops at the first write and starts again, so the Keys enumeration never
         // continues after the dictionary is modified. It ends once a full pass changes nothing. A
         // clamped value passes the year check next time, so each entry changes at most once.
         while (changed)
         {
            changed = false;
            foreach (string  key in values.Keys)
            {
               if (values[key] != null && values[key] is DateTime)
               {
                  if (((DateTime)values[key]).Year < System.Data.SqlTypes.SqlDateTime.MinValue.Value.Year)
                  {
                     values[key] = new DateTime(System.Data.SqlTypes.SqlDateTime.MinValue.Value.Year, System.Data.SqlTypes.SqlDateTime.MinValue.Value.Month, System.Data.SqlTypes.SqlDateTime.MinValue.Value.Day, ((DateTime)values[key]).Hour, ((DateTime)values[key]).Minute, ((DateTime)values[key]).Second, ((DateTime)values[key]).Millisecond);
                     changed = true;
                     break;
                  }
               }

            }
         }
      }

      public static void ArrangeDateTimeValue(List<object> values)
      {
         for (int i = 0; i < values.Count; i++)
         {
            if (values[i] != null && values[i] is DateTime)
            {
               if (((DateTime)values[i]).Year < System.Data.SqlTypes.SqlDateTime.MinValue.Value.Year)
               {
                  values[i] = new DateTime(System.Data.SqlTypes.SqlDateTime.MinValue.Value.Year, System.Data.SqlTypes.SqlDateTime.MinValue.Value.Month, System.Data.SqlTypes.SqlDateTime.MinValue.Value.Day, ((DateTime)values[i]).Hour, ((DateTime)values[i]).Minute, ((DateTime)values[i]).Second, ((DateTime)values[i]).Millisecond);
               }
            }

         }
      }

      public static void ArrangeDateTimeValue(params WritableTuplet<string, object>[] values)
      {
         foreach (WritableTuplet<string, object> t in values)
         {
            // Null tuplets are skipped, and the "is" test also skips a null Item2. Writing to
            // t.Item2 changes the object the caller's array holds.
            if (t != null && t.Item2 is DateTime)
            {
               if (((DateTime)t.Item2).Year < System.Data.SqlTypes.SqlDateTime.MinValue.Value.Year)
               {
                  t.Item2 = new DateTime(System.Data.SqlTypes.SqlDateTime.MinValue.Value.Year, System.Data.SqlTypes.SqlDateTime.MinValue.Value.Month, System.Data.SqlTypes.SqlDateTime.MinValue.Value.Day, ((DateTime)t.Item2).Hour, ((DateTime)t.Item2).Minute, ((DateTime)t.Item2).Second, ((DateTime)t.Item2).Millisecond);
               }
            }

         }


      }
      #endregion
   }
}
