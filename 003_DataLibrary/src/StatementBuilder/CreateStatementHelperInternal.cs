/*
 * Builds SQL text for INSERT, UPDATE, DELETE and SELECT statements, wrapping table and column
 * names in the begin and end delimiters from the static DataBase settings, which are read afresh
 * on every call. Builders fed by rows or name lists put composite-format placeholders such as {0}
 * where values go, to be filled in later. Builders fed by a DbDataReader put parameter names there
 * instead. WHERE clauses are handed to WhereBuilder, and ColumnNamesExtractor supplies default
 * column names when the caller passes none. On the System.Data.SqlClient provider both insert
 * builders wrap the INSERT in IDENTITY_INSERT ON and OFF text produced by
 * ArrangeInsertForCountersInternal.
 */
using System;
using System.Linq;
using DataLibrary.DataAccess.SimpleDataAccess.Utility;
using DataLibrary.DataAccess.Utility;
using DataLibrary.DataAccess;
using DataLibrary.DataAccess.SimpleDataAccess;
using CoreLibrary;
using System.Data.Common;

namespace DataLibrary.StatementBuilder
{
    internal class CreateStatementHelperInternal
    {
       /// <summary>
       /// Column names and values both come from sourceDataRowColumnNames, which must not be null;
       /// a null Item2 marks a column to leave out unless ignoreCounters is set. The column list
       /// and the placeholder list are written in two matching passes, each followed by a pass over
       /// otherFieldValues.
       /// </summary>
       internal static string CreateInsertStatementInternal(string tableName, ref WritableTuplet<string, object>[] columnValues, WritableTuplet<string, object>[] otherFieldValues, WritableTuplet<string, object>[] sourceDataRowColumnNames, bool ignoreCounters)
       {
                 /**************** Validations **************/

           if (otherFieldValues == null)
           {
               // Replacing null with an empty array lets the Length checks below treat "no extra
               // fields" the same way every time.
               otherFieldValues = new WritableTuplet<string, object>[0];
           }
           int sourceDataRowColumnNamesLen = sourceDataRowColumnNames.Length;

           //set column values to sourceDataRow's column values if null

           if (columnValues == null)
           {
               // The extractor gets a new array holding the same tuplet references, not the
               // caller's array itself.
               WritableTuplet<string, object>[] sourceColumnTuplets = new WritableTuplet<string, object>[sourceDataRowColumnNamesLen];
               for (int i = 0; i < sourceDataRowColumnNamesLen; i++)
               {
                   sourceColumnTuplets[i] = sourceDataRowColumnNames[i];
               }
               // The defaults are handed back to the caller through ref; the statement text below
               // never reads columnValues.
               columnValues = ColumnNamesExtractor.ExtractDefaultColumnNames(sourceColumnTuplets);
           }

           string startdelimiter = DataBase.BeginDelimiter;
           string endDelimiter = DataBase.EndDelimiter;
           // As for a DataReader below: a name already delimited (schema.table) is not wrapped again.
           if (tableName.Contains(startdelimiter)) startdelimiter = "";
           // The emptied delimiters are also used for every column name below, so a pre-delimited
           // table name leaves the column names unwrapped too.
           if (tableName.Contains(endDelimiter)) endDelimiter = "";

           string insertText;
           string counters;
           if (ignoreCounters)
           {
               // With ignoreCounters the text opens with the identity-insert ON batch, so on
               // SqlClient the result starts with "; ".
               counters = ArrangeInsertForCountersInternal(tableName, out counters, true);
           }
           else
           {
               counters = "";
           }

           insertText = counters + @"INSERT INTO " + startdelimiter + tableName + endDelimiter + "(";

           int autoincrementCount = 0;
           // autoincrementCount counts the null-valued columns. The comma logic below puts the
           // last listed column at index n - autoincrementCount - 1, so null-valued columns are
           // expected at the end of the array.
           if (!ignoreCounters)
           {
               for (int i = 0; i < sourceDataRowColumnNames.Length; i++)
               {
                   if (sourceDataRowColumnNames[i].Item2 == null)
                   {
                       autoincrementCount++;
                   }
               }
           }

           for (int i = 0; i < sourceDataRowColumnNamesLen; i++)
           {
               if (ignoreCounters || sourceDataRowColumnNames[i].Item2 != null)
                   insertText += startdelimiter + sourceDataRowColumnNames[i].Item1 + endDelimiter;

               // Let last = n - autoincrementCount - 1. Up to last, a comma follows each name
               // except the one at last. At last the list is closed with ") values (" only when no
               // extra fields follow, because otherwise the extra-field loop closes it. Past last
               // the loop stops.
               if (i <= (sourceDataRowColumnNamesLen - autoincrementCount - 1) //if less than len
                   || otherFieldValues.Length != 0 && i == (sourceDataRowColumnNamesLen - autoincrementCount - 1)) //last one but nonZero otherFieldValues
               {
                   insertText += (i < sourceDataRowColumnNamesLen - autoincrementCount - 1 ? ", " : "");
                   if (i != (sourceDataRowColumnNamesLen - autoincrementCount - 1))
                       continue;

                   if (otherFieldValues.Length != 0)
                   {
                       break;
                   }

                   insertText += ") values (";
                   break;
               }

               if (i != (sourceDataRowColumnNamesLen - autoincrementCount - 1) || otherFieldValues.Length != 0)
               {
                   break;
               }
               insertText += ") values (";
               break;
           }

           for (int i = 0; i < otherFieldValues.Length; i++)
           {

               // The leading ", " is written only when at least one source column was listed; the
               // last extra field closes the list with ") values (".
               insertText += (i == 0 && sourceDataRowColumnNamesLen - autoincrementCount > 0 ? ", " : "") + startdelimiter + otherFieldValues[i].Item1 + endDelimiter;
               if (i != (otherFieldValues.Length - 1))
                   insertText += ", ";
               else
                   insertText += ") values (";
           }

           // This loop has the same structure as the column loop, but it writes {i} placeholders
           // instead of names and closes with ")".
           for (int i = 0; i < sourceDataRowColumnNamesLen; i++)
           {
               insertText += "{" + i+"}";
               if (i <= sourceDataRowColumnNamesLen - autoincrementCount - 1 //if less than len
                   || otherFieldValues.Length != 0 && i == sourceDataRowColumnNamesLen - autoincrementCount - 1) //last one but nonZero otherFieldValues
               {
                   insertText += (i < sourceDataRowColumnNamesLen - autoincrementCount - 1 ? ", " : "");
                   if (i != (sourceDataRowColumnNamesLen - autoincrementCount - 1))
                       continue;

                   if (otherFieldValues.Length != 0)
                   {
                       break;
                   }

                   insertText += ")";
                   break;
               }

               if (i < (sourceDataRowColumnNamesLen - autoincrementCount - 1) || otherFieldValues.Length != 0)
               {
                   break;
               }

               insertText += ")";
               break;
           }

           for (int i = 0; i < otherFieldValues.Length; i++)
           {
               // Extra-field placeholders are numbered from n, the full source length, not from
               // the count of listed columns, so null-valued columns leave gaps. For example, n =
               // 3 with the third value null and one extra field o gives "(c0, c1, o) values ({0},
               // {1}, {3})".
               insertText += (i == 0 && sourceDataRowColumnNamesLen - autoincrementCount > 0 ? ", " : "") + "{"+(i+sourceDataRowColumnNamesLen).ToString()+"}";
               if (i != (otherFieldValues.Length - 1))
                   insertText += ", ";
               else
                   insertText += ")";
           }

           if(ignoreCounters)
           {
               // The matching OFF batch follows the INSERT; the out value is discarded because the
               // return value carries the same text.
               insertText += ArrangeInsertForCountersInternal(tableName, out counters, false);
           }

           return insertText;
        
       }




       /// <summary>
       /// Sets insertSql and returns the same string: on System.Data.SqlClient a SET
       /// IDENTITY_INSERT batch for tableName, turned ON or OFF by onOff, and otherwise an empty
       /// string.
       /// </summary>
       internal static string ArrangeInsertForCountersInternal(string tableName, out string insertSql, bool onOff)
       {
           //sql server session
           if (DataBase.ProviderName == "System.Data.SqlClient")
           {
               // IDENT_CURRENT yields NULL for a table without an identity column, so the IF
               // condition is not true and the SET is skipped. The SET is also skipped when the
               // current identity value is zero or less. The table name goes in undelimited, both
               // inside the quoted literal and after IDENTITY_INSERT.
               insertSql = @"; IF (SELECT IDENT_CURRENT('" + tableName + "') )> 0 BEGIN SET IDENTITY_INSERT " + tableName + " " + (onOff ? "ON" : "OFF") + " END; ";
           }
           else
           {
               insertSql = "";
           }
           return insertSql;
       }

       internal static string CreateUpdateStatementInternal(string tableName, string[] primaryKeys, string[] sourceDataRowTableColumnNames)
       {
           string deleniaterStart = DataBase.BeginDelimiter;
           string deleniaterEnd = DataBase.EndDelimiter;

           // SET assigns each column the placeholder of its index; with [ and ] as delimiters, two
           // columns give "UPDATE [t] SET [a] = {0}, [b] = {1} WHERE ". With no columns the WHERE
           // keyword is never written.
           string updateText = "UPDATE " + deleniaterStart + tableName + deleniaterEnd + " SET ";
           for (int i = 0; i < sourceDataRowTableColumnNames.Length; i++)
           {
               updateText = updateText + deleniaterStart + sourceDataRowTableColumnNames[i] + deleniaterEnd + " = " + "{"+i+"}";
               if (i != (sourceDataRowTableColumnNames.Length - 1))
                   updateText += ", ";
               else
                   updateText += " WHERE ";
           }

           // The column count n goes to WhereBuilder along with the keys; the SET part has already
           // used placeholders {0} to {n-1}.
           return updateText + WhereBuilder.MakePrimaryKeysWhere(primaryKeys, sourceDataRowTableColumnNames.Length);
       }

       /// <summary>
       /// When columnsUsedInWhere is null, the names in tableContainingNamesColumnNames become the
       /// defaults and are handed back through ref. The WHERE keyword is always written here.
       /// </summary>
       internal static string CreateDeleteStatementInternal(ref string[] columnsUsedInWhere, int tableToDeleteFromColumnsCount, string tableToDeleteFromTableName, string[] tableContainingNamesColumnNames)
       {
           if (columnsUsedInWhere == null)
           {
               columnsUsedInWhere = ColumnNamesExtractor.ExtractDefaultColumnNames(tableContainingNamesColumnNames);
           }
           string startDeliniater = DataBase.BeginDelimiter;
           string endDeliniater = DataBase.EndDelimiter;
           return "DELETE FROM " + startDeliniater + tableToDeleteFromTableName + endDeliniater + " WHERE " + WhereBuilder.MakePrimaryKeysWhere(columnsUsedInWhere,0);
       }

       /// <summary>
       /// Makes a Delete statement. The deleteColumns(where part) are deleted from the table to Deleted table.
       /// </summary>
       /// <param name="tableName">The name of the table that will be deleted from.</param>       
       /// <param name="columnsUsedInWhere">The columns used in where part.</param>
       /// <returns>
       /// An SQL statement that will delete all the rows from the table name passed in.
       /// </returns>
       internal static string CreateDeleteStatementInternal(string tableName, string[] columnsUsedInWhere)
       {

           string startDeliniater = DataBase.BeginDelimiter;
           string endDeliniater = DataBase.EndDelimiter;

           string deleteText = "DELETE FROM " + startDeliniater + tableName + endDeliniater;

           // Only an empty array drops the WHERE clause, which gives a statement that deletes
           // every row; null still goes to WhereBuilder.
           if (columnsUsedInWhere == null || columnsUsedInWhere.Length != 0)
           {
               return deleteText + " WHERE " + WhereBuilder.MakePrimaryKeysWhere(columnsUsedInWhere, 0);
           }

           return deleteText;
       }

       internal static string CreateSelectStatementInternal(string tableName, string[] columnsInSelectList, string[] columnsUsedInWhere, Operators[] operators)
       {
           string startdelimiter = DataBase.BeginDelimiter;
           string endDelimiter = DataBase.EndDelimiter;

           string selectText = "";

           // A null or empty select list selects every column with "*".
           if (columnsInSelectList == null || columnsInSelectList.Length == 0)
           {
               selectText = "*";
           }
           else
           {
               for (int i = 0; i < columnsInSelectList.Length; i++)
               {
                   // Each name is followed by a space, and names are separated by ", ", so
                   // ["a","b"] with [ and ] delimiters gives "[a] , [b] ".
                   selectText += startdelimiter + columnsInSelectList[i] + endDelimiter + " ";
                   if (i != columnsInSelectList.Length - 1)
                   {
                       selectText += ", ";
                   }
               }
           }

           // The other builders check for the delimiter characters, but this one treats any dot as
           // a qualified name and leaves such a table name unwrapped.
           bool tablenameContainsDelimiters = tableName.Contains(".");
           string selectStatement = "SELECT " + selectText + " FROM " + (tablenameContainsDelimiters ? "" : startdelimiter) + tableName + (tablenameContainsDelimiters ? "" : endDelimiter);

           // The operators array reaches WhereBuilder only when there are WHERE columns; otherwise
           // it is not used.
           if (columnsUsedInWhere != null && columnsUsedInWhere.Length > 0)
           {
               return selectStatement + " WHERE " + WhereBuilder.MakePrimaryKeysWhere(columnsUsedInWhere, operators, 0);
           }

           return selectStatement;
       }


       /// <summary>
       /// Table-name delimiters are dropped when the provider has none or the name already contains
       /// one, but column names always use DataBase's delimiters directly.
       /// </summary>
       internal static string CreateUpdateStatementInternal(DbDataReader sourceDataReader, string tableName, string[] columnsUsedInWhere, DbParameter[] parameters)
       {
           string startDeliniater = DataBase.BeginDelimiter;
           string endDeliniater = DataBase.EndDelimiter;
           if (startDeliniater == "" || tableName.Contains(startDeliniater))
           {
               startDeliniater = "";
           }
           if (endDeliniater == "" || tableName.Contains(endDeliniater))
           {
               endDeliniater = "";
           }

           string updateText = "UPDATE " + startDeliniater + tableName + endDeliniater + " SET ";
           for (int i = 0; i < sourceDataReader.FieldCount; i++)
           {
               // Each value is the name of parameters[i], so parameters must hold at least
               // FieldCount entries in reader column order.
               updateText = updateText + DataBase.BeginDelimiter + sourceDataReader.GetName(i) + DataBase.EndDelimiter + " = " + parameters[i].ParameterName;
               if (i != (sourceDataReader.FieldCount - 1))
                   updateText += ", ";
               else
                   updateText += " WHERE ";
           }

           // When FieldCount is zero, no WHERE keyword is written before the text WhereBuilder
           // returns.
           return updateText + WhereBuilder.MakePrimaryKeysWhere(columnsUsedInWhere, ParameterNamesUtility.GetParameterNamesFromParameters(parameters, sourceDataReader.FieldCount));
       }

       /// <summary>
       /// columnNames holds the value tokens, one per reader field followed by one per extra field,
       /// so it needs FieldCount + otherFieldValues.Length entries. otherFieldValues must not be
       /// null, because its Length is read.
       /// </summary>
       internal static string CreateInsertStatementInternal(DbDataReader sourceDataReader, string tableName, ref string[] columnNames, WritableTuplet<string, object>[] otherFieldValues)
      {
          if (columnNames == null)
          {
              // The defaults are handed back to the caller through ref.
              columnNames = ColumnNamesExtractor.ExtractDefaultColumnNames(sourceDataReader);
          }

          string identityInsertText;
          string deleniaterStart = DataBase.BeginDelimiter;
          string deleniaterEnd = DataBase.EndDelimiter;

          if (deleniaterStart == "" || tableName.Contains(deleniaterStart))
          {
              deleniaterStart = "";
          }

          if (deleniaterEnd == "" || tableName.Contains(deleniaterEnd))
          {
              deleniaterEnd = "";
          }

          if (DataBase.ProviderName == "System.Data.SqlClient")
          {
              // Unlike the row builder's text, this ON text has no leading "; " and is added on
              // SqlClient whatever the caller wants for counters.
              identityInsertText = @"IF (SELECT IDENT_CURRENT('" + tableName + "') )> 0 BEGIN SET IDENTITY_INSERT " + tableName + " ON END; ";
          }
          else
          {
              identityInsertText = "";
          }
          identityInsertText += @"INSERT INTO " + deleniaterStart + tableName + deleniaterEnd + '(';

          for (int i = 0; i < sourceDataReader.FieldCount; i++)
          {
              identityInsertText += DataBase.BeginDelimiter + sourceDataReader.GetName(i) + DataBase.EndDelimiter;
              // A comma also follows the last reader column when extra fields follow, because the
              // extra-field loop then closes the list with ") values (".
              if (i != (sourceDataReader.FieldCount - 1) || otherFieldValues.Length != 0)
                  identityInsertText += ", ";
              else
                  identityInsertText += ") values (";
          }

          for (int i = 0; i < otherFieldValues.Length; i++)
          {
              identityInsertText += DataBase.BeginDelimiter + otherFieldValues[i].Item1 + DataBase.EndDelimiter;
              if (i != (otherFieldValues.Length - 1))
                  identityInsertText += ", ";
              else
                  identityInsertText += ") values (";
          }

          for (int i = 0; i < sourceDataReader.FieldCount; i++)
          {
              // Value tokens are written exactly as they appear in columnNames, without delimiters
              // or placeholders.
              identityInsertText += columnNames[i];
              if (i != (sourceDataReader.FieldCount - 1) || otherFieldValues.Length != 0)
                  identityInsertText += ", ";
              else
                  identityInsertText += ")";
          }

          for (int i = 0; i < otherFieldValues.Length; i++)
          {

              // columnNames holds the parameter names, the other fields' ones after the reader's.
              identityInsertText += columnNames[sourceDataReader.FieldCount + i];
              if (i != (otherFieldValues.Length - 1))
                  identityInsertText += ", ";
              else
                  identityInsertText += ")";
          }

          string identityOffText;
          // The OFF batch is always appended; on SqlClient it begins with "; ", which ends the
          // INSERT before SET IDENTITY_INSERT OFF.
          identityInsertText += ArrangeInsertForCountersInternal(tableName, out identityOffText, false);

          return identityInsertText;
      }
    }
}
