/*
 * Reads foreign-key and constraint information from INFORMATION_SCHEMA through provider-specific
 * SQL texts, then uses it to order tables for export and for drop. The static dictionary
 * m_SqlSelects, filled once by the static constructor, holds one SqlSelects per provider name, and
 * every query looks it up by DataBase.ProviderName. Tables travel as tuples of a schema-qualified
 * name and its primary key columns from SchemaUtility.Metadata. The ordering methods query the
 * database afresh for each table they inspect. The patched variants rewrite the returned names
 * with delimiters before handing them on.
 */
using System;
using System.Collections.Generic;
using System.Data;
using System.Data.Common;
using DataLibrary.DataAccess.DataBaseSchema;
using DataLibrary.DataAccess.SimpleDataAccess.Utility;
using DataLibrary.DataAccess.SqlUtility;
using DataLibrary.HelperClasses;

namespace DataLibrary.DataAccess.ForeignKeys
  {
  internal class SqlExportOrderDiscovererInternal
    {
    /// <summary>
    /// Keyed by provider invariant name. Only "System.Data.SqlClient" is registered, so a lookup
    /// for any other provider throws KeyNotFoundException.
    /// </summary>
    internal static Dictionary<string, SqlSelects> m_SqlSelects = new Dictionary<string, SqlSelects>();
    /// <summary>
    /// Runs Initialize exactly once per application domain. A second call to Initialize would fail,
    /// because Dictionary.Add rejects the duplicate key.
    /// </summary>
    static SqlExportOrderDiscovererInternal()
      {
      Initialize();
      }

    internal static void Initialize()
      {
      // The texts are passed by position in SqlSelects constructor order, from unique constraints
      // by table through to constraint column usage with data. Objects are matched as
      // "schema.name" strings, and {0} marks where the table or constraint name is supplied.
      m_SqlSelects.Add("System.Data.SqlClient" ,
                       new SqlSelects(
        "SELECT CONSTRAINT_SCHEMA+'.'+CONSTRAINT_NAME FROM INFORMATION_SCHEMA.TABLE_CONSTRAINTS where (CONSTRAINT_TYPE='Primary Key' or CONSTRAINT_TYPE='UNIQUE') and TABLE_SCHEMA+'.'+TABLE_NAME={0}",
        "SELECT b.TABLE_SCHEMA+'.'+b.TABLE_NAME  FROM INFORMATION_SCHEMA.REFERENTIAL_CONSTRAINTS a join INFORMATION_SCHEMA.TABLE_CONSTRAINTS b on a.CONSTRAINT_SCHEMA+'.'+ a.CONSTRAINT_NAME=b.CONSTRAINT_SCHEMA+'.'+b.CONSTRAINT_NAME where a.UNIQUE_CONSTRAINT_SCHEMA+'.'+ a.UNIQUE_CONSTRAINT_NAME={0}",
        "SELECT TABLE_SCHEMA+'.'+TABLE_NAME FROM INFORMATION_SCHEMA.TABLES where table_type='base table'",
        "SELECT '" + "" + "' + c.TABLE_SCHEMA + '" + "" + "." + "" + "' + c.TABLE_NAME + '" + "" + "' FROM INFORMATION_SCHEMA.TABLE_CONSTRAINTS AS a INNER JOIN INFORMATION_SCHEMA.REFERENTIAL_CONSTRAINTS AS b ON '" + "" + "' + b.CONSTRAINT_SCHEMA + '" + "" + "." + "" + "' + b.CONSTRAINT_NAME + '" + "" + "' = '" + "" + "' + a.CONSTRAINT_SCHEMA + '" + "" + "." + "" + "' + a.CONSTRAINT_NAME + '" + "" + "' INNER JOIN INFORMATION_SCHEMA.TABLE_CONSTRAINTS AS c ON '" + "" + "' + b.UNIQUE_CONSTRAINT_SCHEMA + '" + "" + "." + "" + "' + b.UNIQUE_CONSTRAINT_NAME + '" + "" + "' = '" + "" + "' + c.CONSTRAINT_SCHEMA + '" + "" + "." + "" + "' + c.CONSTRAINT_NAME + '" + "" + "' WHERE     (a.CONSTRAINT_TYPE = 'foreign key') AND ('" + "" + "' + a.TABLE_SCHEMA + '" + "" + "." + "" + "' + a.TABLE_NAME + '" + "" + "' = {0}) AND (c.CONSTRAINT_TYPE = 'primary key' OR c.CONSTRAINT_TYPE = 'unique')" ,

        "SELECT A.ForeignKeyConstraint, A.UniqueConstraint FROM (SELECT '" + "" + "' + CONSTRAINT_SCHEMA + '" + "" + "." + "" + "' + CONSTRAINT_NAME + '" + "" + "' AS ForeignKeyConstraint, '" + "" + "' + UNIQUE_CONSTRAINT_SCHEMA + '" + "" + "." + "" + "' + UNIQUE_CONSTRAINT_NAME + '" + "" + "' AS UniqueConstraint FROM INFORMATION_SCHEMA.REFERENTIAL_CONSTRAINTS) AS A INNER JOIN (SELECT '" + "" + "' + CONSTRAINT_SCHEMA + '" + "" + "." + "" + "' + CONSTRAINT_NAME + '" + "" + "' AS ForeignKeyConstraint FROM INFORMATION_SCHEMA.TABLE_CONSTRAINTS WHERE (TABLE_SCHEMA + '" + "" + "." + "" + "' + TABLE_NAME = {0})) AS b ON A.UniqueConstraint = b.ForeignKeyConstraint ",
        "select COLUMN_NAME from INFORMATION_SCHEMA.CONSTRAINT_COLUMN_USAGE where CONSTRAINT_SCHEMA+'.'+CONSTRAINT_NAME={0}" ,
        "select TABLE_CONSTRAINTS.TABLE_SCHEMA+'.'+TABLE_CONSTRAINTS.TABLE_NAME from INFORMATION_SCHEMA.TABLE_CONSTRAINTS where CONSTRAINT_SCHEMA+'.'+CONSTRAINT_NAME={0}" ,
        "select TABLE_CONSTRAINTS.TABLE_SCHEMA from INFORMATION_SCHEMA.TABLE_CONSTRAINTS where CONSTRAINT_SCHEMA+'.'+CONSTRAINT_NAME={0}" ,
        "select TABLE_CONSTRAINTS.TABLE_NAME from INFORMATION_SCHEMA.TABLE_CONSTRAINTS where CONSTRAINT_SCHEMA+'.'+CONSTRAINT_NAME={0}" ,
        "SELECT TABLE_CONSTRAINTS1.[CONSTRAINT_SCHEMA]+'.'+TABLE_CONSTRAINTS1.[CONSTRAINT_NAME]  FROM [INFORMATION_SCHEMA].[TABLE_CONSTRAINTS] TABLE_CONSTRAINTS1  where [TABLE_SCHEMA]+'.'+[TABLE_NAME]={0} and Constraint_Type='FOREIGN KEY'" ,
        "SELECT [UNIQUE_CONSTRAINT_SCHEMA]+'.'+[UNIQUE_CONSTRAINT_NAME] as UNCONSTRAINT_NAME FROM [INFORMATION_SCHEMA].[REFERENTIAL_CONSTRAINTS] where [CONSTRAINT_SCHEMA]+'.'+[CONSTRAINT_NAME]={0}",
        "SELECT TABLE_CONSTRAINTS.TABLE_SCHEMA+'.'+TABLE_CONSTRAINTS.TABLE_NAME ConstraintTable, CONSTRAINT_COLUMN_USAGE.COLUMN_NAME ConstraintColumn, TABLE_CONSTRAINTS.TABLE_SCHEMA ConstraintSchema, CAST (null as varchar(200)) as ExtraData FROM INFORMATION_SCHEMA.TABLE_CONSTRAINTS join INFORMATION_SCHEMA.CONSTRAINT_COLUMN_USAGE on TABLE_CONSTRAINTS.CONSTRAINT_SCHEMA+'.'+TABLE_CONSTRAINTS.CONSTRAINT_NAME=CONSTRAINT_COLUMN_USAGE.CONSTRAINT_SCHEMA+'.'+CONSTRAINT_COLUMN_USAGE.CONSTRAINT_NAME where TABLE_CONSTRAINTS.CONSTRAINT_SCHEMA+'.'+TABLE_CONSTRAINTS.CONSTRAINT_NAME={0}"
        )
       );
      }

    /// <summary>
    /// Builds one row per foreign-key column of the table. Each constraint's own column rows are
    /// loaded, then columns 0 and 3 are overwritten with the table and column of the constraint it
    /// references. A row therefore reads: referenced table, local column, local schema, referenced
    /// column. For Orders.CustomerId referencing Customers.Id, that gives Customers, CustomerId,
    /// the Orders schema and Id.
    /// </summary>
    internal static DataTable GetForeignKeysInternal(string tableName)
      {
      string selectGetForeignKeys = m_SqlSelects[DataBase.ProviderName].Select_GetForeignKeys;
      DataTable masterDataTable = new DataTable();
      string[] constraints = SqlCommandCreator.GetStringArrayFromSelect(selectGetForeignKeys , tableName);

      // First pass: finds the referenced unique or primary constraint for each foreign key,
      // index-aligned with constraints.
      string[] uniqueConstraints = new string[constraints.Length];

      for (int i = 0; i < constraints.Length; i++)
        {
        uniqueConstraints[i] = (string) ScalarUtility.GetScalar<object>(
                                          m_SqlSelects[DataBase.ProviderName].Select_GetAssociatedPrimaryKeys , constraints[i]);
        }

      for (int i = 0; i < constraints.Length; i++)
        {
        DbDataReader foreignKeys =
          DataReaderUtility.GetDataReader(m_SqlSelects[DataBase.ProviderName].Select_ConstraintColumnUsageWithData , constraints[i]);

        // Remembers where this constraint's rows start, so the j-th referenced column is written
        // onto the j-th row just loaded.
        int currentRow = masterDataTable.Rows.Count;
        masterDataTable.Load(foreignKeys);
        foreignKeys.Close();

        // These columns are made writable before their Load-filled values are overwritten.
        masterDataTable.Columns[0].ReadOnly = false;
        masterDataTable.Columns[3].ReadOnly = false;

        foreignKeys = DataReaderUtility.GetDataReader(m_SqlSelects[DataBase.ProviderName].Select_ConstraintColumnUsageWithData , uniqueConstraints[i]);

        int j = 0;
        while (foreignKeys.Read())
          {
          masterDataTable.Rows[currentRow + j][0] = foreignKeys[0];
          masterDataTable.Rows[currentRow + j][3] = foreignKeys[1];
          j++;
          }

        foreignKeys.Close();
        }

      return masterDataTable;
      }


    /// <summary>
    /// Returns pairs of a foreign-key constraint name and the unique or primary constraint of this
    /// table that it references. These are keys in other tables, or in this one, that point at this
    /// table.
    /// </summary>
    internal static WritableTuplet<string, string>[] GetForeignKeysReferencingTableInternal(string tableName)
      {
      DbDataReader reader = DataReaderUtility.GetDataReader(
        m_SqlSelects[DataBase.ProviderName].Select_ForeignKeysReferencingTable , tableName);
      List<WritableTuplet<string , string>> results = new List<WritableTuplet<string , string>>();
      while (reader.Read())
        {
        results.Add(WritableTuplet<string , string>.Create((string) reader[0] , (string) reader[1]));
        }
      reader.Close();
      return results.ToArray();
      }

    /// <summary>
    /// Gives the export order with each table name rewritten by NameCleaner.PatchNamePutDelimiters.
    /// The tuples are changed in place.
    /// </summary>
    internal static WritableTuplet<string, string[]>[] GetPatchedTableNamesInRightOrderForExportInternal()
      {
      WritableTuplet<string, string[]>[] tables = SqlExportOrderDiscoverer.GetTablesInRightOrderForExport();
      PatchTableNames(tables);
      return tables;
      }

    internal static void PatchTableNames(WritableTuplet<string, string[]>[] tables)
      {
      for (int i = 0; i < tables.Length; i++)
        {
        tables[i].Item1 = NameCleaner.PatchNamePutDelimiters(tables[i].Item1);
        }
      }

    internal static WritableTuplet<string,string[]>[] GetPatchedTableNamesInRightOrderForDropInternal()
      {
      WritableTuplet<string , string[]>[] tables = SqlExportOrderDiscoverer.GetTablesInRightOrderForDrop();
      PatchTableNames(tables);
      return tables;
      }

    /// <summary>
    /// Checks that the current provider has registered queries and throws "Provider not Supported"
    /// otherwise. The scan over the keys does what ContainsKey would.
    /// </summary>
    internal static SqlExportOrderDiscoverer GetSqlExportOrderDiscoverer()
      {
      SqlExportOrderDiscoverer sqlSelects = new SqlExportOrderDiscoverer();

      //not read into more useful dictionary because this improves a safty mesure (checking provider support)

      IEnumerator<string> enumerator = m_SqlSelects.Keys.GetEnumerator();
      bool Found = false;
      while (enumerator.MoveNext())
        {
        if (enumerator.Current == DataBase.ProviderName)
          {
          Found = true;
          break;
          }
        }
      if (!Found)
        {
        throw ExceptionThrower.CreateException("Provider not Supported");
        }
      return sqlSelects;
      }

    /// <summary>
    /// Orders tables so that each comes after the tables it references. Each round scans the
    /// remaining tables, takes the first one whose references are all already ordered (ignoring a
    /// self-reference), and restarts the scan. With Orders referencing Customers, [Orders,
    /// Customers] yields [Customers, Orders]. Each round removes exactly one table, and each table
    /// scanned costs a database query.
    /// </summary>
    internal WritableTuplet<string, string[]>[] GetTablesInRightOrderForExportInternal()
      {
      List<WritableTuplet<string, string[]>> allTables = new List<WritableTuplet<string, string[]>>();
      List<WritableTuplet<string, string[]>> orderedTables = new List<WritableTuplet<string, string[]>>();

      allTables.AddRange(GetAllTables());

      while (allTables.Count > 0)
        {
        List<WritableTuplet<string, string[]>> referencedTables = null;
        int countBefore = allTables.Count;
        for (int i = 0; i < allTables.Count; i++)
          {
          WritableTuplet<string, string[]>[] myRefencedTables = GetReferencedTablesInternal(allTables[i].Item1);

          bool NoReferences = false;

          if (myRefencedTables == null || myRefencedTables.Length == 0)
            {
            NoReferences = true;
            }
          else
            {
            referencedTables = new List<WritableTuplet<string, string[]>>(myRefencedTables);
            }

          if (!NoReferences)
            {
            for (int j = 0; j < referencedTables.Count; j++)
              {
              // The tuples here are freshly created, so Contains finds an ordered table only
              // through WritableTuplet's equality. The self-reference test compares names with
              // ordinal string equality.
              if (referencedTables[j].Item1 == allTables[i].Item1 || orderedTables.Contains(referencedTables[j]))
                {
                referencedTables.RemoveAt(j);
                j--;
                if (referencedTables.Count == 0)
                  {
                  NoReferences = true;
                  break;
                  }
                }
              }
            }

          if (NoReferences)
            {
            orderedTables.Add(allTables[i]);
            allTables.RemoveAt(i);
            break;
            }
          }
        if (allTables.Count == countBefore)
          {
          // A reference cycle leaves no table free; take the first remaining one to go on.
          orderedTables.Add(allTables[0]);
          allTables.RemoveAt(0);
          }
        }
      return orderedTables.ToArray();
      }

    /// <summary>
    /// Mirrors the export ordering but uses referencing tables. A table is taken once every table
    /// pointing at it is already ordered. With Orders referencing Customers the result is [Orders,
    /// Customers], so the dependent table is dropped first.
    /// </summary>
    internal WritableTuplet<string, string[]>[] GetTablesInRightOrderForDropInternal()
      {
      List<WritableTuplet<string, string[]>> allTables = new List<WritableTuplet<string, string[]>>();
      List<WritableTuplet<string, string[]>> orderedTables = new List<WritableTuplet<string, string[]>>();

      allTables.AddRange(GetAllTables());
      List<WritableTuplet<string, string[]>> referencingTables = null;
      while (allTables.Count > 0)
        {
        int countBefore = allTables.Count;
        for (int i = 0; i < allTables.Count; i++)
          {
          WritableTuplet<string, string[]>[] myReferencingTables = GetReferencingTablesInternal(allTables[i].Item1);

          bool NoReferencing = false;

          if (myReferencingTables == null || myReferencingTables.Length == 0)
            {
            NoReferencing = true;
            }
          else
            {
            referencingTables = new List<WritableTuplet<string, string[]>>(myReferencingTables);
            }

          if (!NoReferencing)
            {
            for (int j = 0; j < referencingTables.Count; j++)
              {
              if (referencingTables[j].Item1 == allTables[i].Item1 || orderedTables.Contains(referencingTables[j]))
                {
                referencingTables.RemoveAt(j);
                j--;
                if (referencingTables.Count == 0)
                  {
                  NoReferencing = true;
                  break;
                  }
                }
              }
            }

          if (NoReferencing)
            {
            orderedTables.Add(allTables[i]);
            allTables.RemoveAt(i);

            break;
            }
          }
        if (allTables.Count == countBefore)
          {
          // A reference cycle leaves no table free; take the first remaining one to go on.
          orderedTables.Add(allTables[0]);
          allTables.RemoveAt(0);
          }
        }
      return orderedTables.ToArray();
      }

    /// <summary>
    /// Returns every base table as a tuple of its "schema.name" and its primary key columns.
    /// SchemaUtility.Metadata is indexed by that same name string.
    /// </summary>
    internal WritableTuplet<string, string[]>[] GetAllTables()
      {
      string[] tablenames = SqlCommandCreator.GetStringArrayFromSelect(m_SqlSelects[DataBase.ProviderName].Select_AllTables);

      List<WritableTuplet<string, string[]>> allTables = new List<WritableTuplet<string, string[]>>();

      for (int i = 0; i < tablenames.Length; i++)
        {
        allTables.Add(WritableTuplet<string, string[]>.Create(tablenames[i] , SchemaUtility.Metadata[tablenames[i]].PrimaryKeys));
        }
      return allTables.ToArray();
      }


    /// <summary>
    /// Walks each primary or unique constraint of the table and collects the tables whose foreign
    /// keys point at it. A table with two such keys appears twice, and a self-referencing table
    /// lists itself.
    /// </summary>
    internal WritableTuplet<string, string[]>[] GetReferencingTablesInternal(string tableToAnalyze)
      {
      List<WritableTuplet<string, string[]>> referencingTables = new List<WritableTuplet<string, string[]>>();
      string[] uniqueConstraints = SqlCommandCreator.GetStringArrayFromSelect(
        m_SqlSelects[DataBase.ProviderName].Select_UniqueConstraintsByTableName , tableToAnalyze);
      foreach (string uniqueConstraint in uniqueConstraints)
        {
        string[] findedTables = SqlCommandCreator.GetStringArrayFromSelect(
          m_SqlSelects[DataBase.ProviderName].Select_TableReferencingGivenUniqueConstraintName ,
          uniqueConstraint);
        for (int i = 0; i < findedTables.Length; i++)
          {
          referencingTables.Add(WritableTuplet<string, string[]>.Create(findedTables[i], SchemaUtility.Metadata[findedTables[i]].PrimaryKeys));
          }
        }
      return referencingTables.ToArray();
      }

    /// <summary>
    /// Returns the tables that the given table's foreign keys point at, one entry per foreign key,
    /// each with its primary key columns.
    /// </summary>
    internal WritableTuplet<string, string[]>[] GetReferencedTablesInternal(string tableToAnalyze)
      {
      string[] referencedTables = SqlCommandCreator.GetStringArrayFromSelect(
        m_SqlSelects[DataBase.ProviderName].Select_TablesReferencedByTable , tableToAnalyze);
      WritableTuplet<string, string[]>[] ReturnValues = new WritableTuplet<string, string[]>[referencedTables.Length];
      for (int i = 0; i < referencedTables.Length; i++)
        {
        ReturnValues[i] = WritableTuplet<string, string[]>.Create(referencedTables[i], SchemaUtility.Metadata[referencedTables[i]].PrimaryKeys);
        }
      return ReturnValues;
      }
    }
  }
