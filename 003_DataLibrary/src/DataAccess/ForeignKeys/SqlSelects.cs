/*
 * Immutable holder for one provider's twelve SQL query texts. They are set once by the constructor
 * and exposed through read-only properties, and SqlExportOrderDiscovererInternal fills and reads
 * them by provider name.
 */
namespace DataLibrary.DataAccess.ForeignKeys
 {
 public class SqlSelects
  {
  private readonly string m_SelectAllTables;
  private readonly string m_SelectConstraintColumnUsage;
  private readonly string m_SelectConstraintColumnUsageWithData;
  private readonly string m_SelectForeignKeysReferencingTable;
  private readonly string m_SelectGetAssociatedPrimaryKeys;
  private readonly string m_SelectGetForeignKeys;  
  private readonly string m_SelectTableHavingConstraint;
  private readonly string m_SelectTableNameHavingConstraint;
  private readonly string m_SelectTableReferencingGivenUniqueConstraintName;
  private readonly string m_SelectTableSchemaHavingConstraint;
  private readonly string m_SelectTablesReferencedByTable;
  private readonly string m_SelectUniqueConstraintsByTableName;

  /// <summary>
  /// All parameters are strings bound by position, in an order that differs from the field order.
  /// Swapping two arguments still compiles but routes the wrong query to a property.
  /// </summary>
  public SqlSelects(string selectUniqueConstraintsByTableName , string selectTableReferencingGivenUniqueConstraintName ,
                    string selectAllTables , string selectTablesReferencedByTable ,
                    string selectForeignKeysReferencingTable , string selectConstraintColumnUsage ,
                    string selectTableHavingConstraint , string selectTableSchemaHavingConstraint , string selectTableNameHavingConstraint ,
                    string selectGetForeignKeys , string selectGetAssociatedPrimaryKeys, string selectConstraintColumnUsageWithData)
    {
    m_SelectUniqueConstraintsByTableName = selectUniqueConstraintsByTableName;
    m_SelectTableReferencingGivenUniqueConstraintName = selectTableReferencingGivenUniqueConstraintName;
    m_SelectAllTables = selectAllTables;
    m_SelectTablesReferencedByTable = selectTablesReferencedByTable;
    m_SelectForeignKeysReferencingTable = selectForeignKeysReferencingTable;
    m_SelectConstraintColumnUsage = selectConstraintColumnUsage;
    m_SelectTableHavingConstraint = selectTableHavingConstraint;
    m_SelectTableSchemaHavingConstraint = selectTableSchemaHavingConstraint;
    m_SelectTableNameHavingConstraint = selectTableNameHavingConstraint;
    m_SelectGetForeignKeys = selectGetForeignKeys;
    m_SelectGetAssociatedPrimaryKeys = selectGetAssociatedPrimaryKeys;
    m_SelectConstraintColumnUsageWithData = selectConstraintColumnUsageWithData;
    }

  /// <summary>
  /// Returns rows of constraint table, column, schema and a null ExtraData column for one
  /// constraint name. GetForeignKeysInternal loads these rows and then overwrites part of them.
  /// </summary>
  public string Select_ConstraintColumnUsageWithData
    {
    get { return m_SelectConstraintColumnUsageWithData; }
    }

  /// <summary>
  /// Given a foreign-key constraint name, returns the name of the unique or primary constraint it
  /// references.
  /// </summary>
  public string Select_GetAssociatedPrimaryKeys
    {
    get { return m_SelectGetAssociatedPrimaryKeys; }
    }

  /// <summary>
  /// Returns the primary key and unique constraint names of one table.
  /// </summary>
  public string Select_UniqueConstraintsByTableName
    {
    get { return m_SelectUniqueConstraintsByTableName; }
    }

  /// <summary>
  /// Returns the tables owning a foreign key that points at a given unique constraint.
  /// </summary>
  public string Select_TableReferencingGivenUniqueConstraintName
    {
    get { return m_SelectTableReferencingGivenUniqueConstraintName; }
    }

  public string Select_AllTables
    {
    get { return m_SelectAllTables; }
    }

  /// <summary>
  /// Returns the tables referenced by the foreign keys of one table.
  /// </summary>
  public string Select_TablesReferencedByTable
    {
    get { return m_SelectTablesReferencedByTable; }
    }

  /// <summary>
  /// Returns pairs of a foreign-key name and a referenced constraint name, for keys pointing at one
  /// table's constraints.
  /// </summary>
  public string Select_ForeignKeysReferencingTable
    {
    get { return m_SelectForeignKeysReferencingTable; }
    }

  public string Select_ConstraintColumnUsage
    {
    get { return m_SelectConstraintColumnUsage; }
    }

  public string Select_TableHavingConstraint
    {
    get { return m_SelectTableHavingConstraint; }
    }

  public string Select_TableSchemaHavingConstraint
    {
    get { return m_SelectTableSchemaHavingConstraint; }
    }

  public string Select_TableNameHavingConstraint
    {
    get { return m_SelectTableNameHavingConstraint; }
    }

  /// <summary>
  /// Returns the foreign-key constraint names belonging to one table.
  /// </summary>
  public string Select_GetForeignKeys
    {
    get { return m_SelectGetForeignKeys; }
    }
  }
 }
