/*
 * Thin static front over SqlExportOrderDiscovererInternal: each public method forwards to it and
 * returns its result unchanged. The two table-order methods and the two foreign-key lookups first
 * call GetSqlExportOrderDiscoverer and only then do the work. The order methods do that work on a
 * new instance, and the key lookups call statics. The two patched-name methods call their static
 * counterpart directly, without that preceding call.
 */
using System.Data;
using DataLibrary.DataAccess.SimpleDataAccess.Utility;

namespace DataLibrary.DataAccess.ForeignKeys
{
    /// <summary>
    /// Orders the tables of the database by their foreign keys, for export (parents first) and for
    /// drop (children first). Only providers with queries in SqlExportOrderDiscovererInternal are
    /// served; any other throws "Provider not Supported".
    /// </summary>
    public class SqlExportOrderDiscoverer
    {
        public static WritableTuplet<string, string[]>[] GetTablesInRightOrderForExport()
        {
            // Called only for its effect before the instance is created; any value it returns is
            // discarded.
            SqlExportOrderDiscovererInternal.GetSqlExportOrderDiscoverer();
            return new SqlExportOrderDiscovererInternal().GetTablesInRightOrderForExportInternal();
        }

        public static WritableTuplet<string, string[]>[] GetTablesInRightOrderForDrop()
        {
            SqlExportOrderDiscovererInternal.GetSqlExportOrderDiscoverer();
            return new SqlExportOrderDiscovererInternal().GetTablesInRightOrderForDropInternal();
        }

        public static WritableTuplet<string, string[]>[] GetPatchedTableNamesInRightOrderForExport()
        {
            return SqlExportOrderDiscovererInternal.GetPatchedTableNamesInRightOrderForExportInternal();
        }

        public static WritableTuplet<string, string[]>[] GetPatchedTableNamesInRightOrderForDrop()
        {
            return SqlExportOrderDiscovererInternal.GetPatchedTableNamesInRightOrderForDropInternal();
        }

        public static DataTable GetForeignKeys(string tableName)
        {
            SqlExportOrderDiscovererInternal.GetSqlExportOrderDiscoverer();
            return SqlExportOrderDiscovererInternal.GetForeignKeysInternal(tableName);
        }

        public static WritableTuplet<string, string>[] GetForeignKeysReferencingTable(string tableName)
        {
            SqlExportOrderDiscovererInternal.GetSqlExportOrderDiscoverer();
            return SqlExportOrderDiscovererInternal.GetForeignKeysReferencingTableInternal(tableName);
        }
    }
}
