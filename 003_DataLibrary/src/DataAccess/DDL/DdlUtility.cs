/*
 * Public entry points that build DDL statement text for tables, foreign keys, primary keys and
 * unique constraints. Each one forwards to DdlUtilityInternal. A per-session flag decides whether
 * name prefixes are stripped while the text is built.
 */
using System.Collections.Generic;
using DataLibrary.DataAccess.Utility;
using DataLibrary.StatementBuilder;
using DataLibrary.WebForms;

namespace DataLibrary.DataAccess.DDL
  {
  //DDL: Data Definition Language 

  public class DdlUtility
    {
    /// <summary>
    /// The flag is kept in the session, so each user session has its own setting. RemoveNamePrefix
    /// reads it for every name it processes.
    /// </summary>
    public static bool DoRemovePrefix
      {
      get { return DbConvert.ToBoolean(HttpContextInternal.Session["DoRemovePrefix"]); }
      set { HttpContextInternal.Session["DoRemovePrefix"] = value; }
      }

    public static string StatementSeparator
      {
      get { return ";"; }
      }

    public static string BuildCreateStatement(
      string tableName , List<TableField> fields)
      {
      return DdlUtilityInternal.BuildCreateStatementInternal(tableName , fields);
      }

    public static string BuildCreateStatement(
      string tableName , TableField[] fields)
      {
      // The array is copied into a new list so that both overloads use one builder.
      return DdlUtilityInternal.BuildCreateStatementInternal(tableName , new List<TableField>(fields));
      }

    public static string BuildForeignKey(
      string tableName , string sourceField , string targetTableName , string targetTableField)
      {
      return DdlUtilityInternal.BuildForeignKeyInternal(tableName , sourceField , targetTableName , targetTableField);
      }

    public static string BuildPrimaryKey(
      string tableName , string primaryKeyColumn)
      {
      return DdlUtilityInternal.BuildPrimaryKeyInternal(tableName , primaryKeyColumn);
      }

    /// <summary>
    /// The second argument is a comma-separated column list, which the builder splits and trims.
    /// </summary>
    public static string BuildUniqueConstraint(
      string tableName , string primaryKeyColumn)
      {
      return DdlUtilityInternal.BuildUniqueConstraintInternal(tableName , primaryKeyColumn);
      }
    }
  }
