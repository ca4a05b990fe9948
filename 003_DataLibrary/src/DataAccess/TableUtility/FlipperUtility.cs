using System;
using System.Data;
using DataLibrary.DataAccess.SimpleDataAccess;
using System.Reflection;
using DataLibrary.WebForms;
using DataLibrary.Utility;
using SCM = System.Configuration.ConfigurationManager;

namespace DataLibrary.DataAccess.TableUtility
{
    /// <summary>
    /// Permits rotating a DataTable
    /// </summary>
    public class FlipperUtility
    {
        /// <summary>
        /// Rotates a DataSet for easier viewing
        /// </summary>
        /// <param name="sourceDataSet">The DataSet containing a table what we want to flip</param>
        /// <returns>A DataSet containing the rotated table</returns>
        public static DataSet FlipDataSet(DataSet sourceDataSet)
        {
            // Caching is active only when the session holds a "DoSaveInCache" entry; the key
            // computed here is reused to store the result at the end.
            object cachedResult;
            string cachedKey = null;
            if (HttpContextInternal.Session["DoSaveInCache"] != null)
            {
                if (ReturnValueCacher.IsCachedResultPresent(null, (MethodInfo)MethodBase.GetCurrentMethod(),
                    out cachedResult, out cachedKey, sourceDataSet))
                {
                    return (DataSet)cachedResult;
                }
            }
            // Every source table appends its rows to one shared result table, adding only the
            // columns it still lacks, so a DataSet with more than one table yields a single table
            // holding all of them.
            DataSet retValue = new DataSet();
            DataTableWithPositioning retTable = new DataTableWithPositioning();
            foreach (DataTable dtb in sourceDataSet.Tables)
            {
                // The loop runs to Rows.Count inclusive: column "0" holds the source column names
                // and columns "1".."n" hold the source rows, e.g. 3 rows give 4 columns
                // "0","1","2","3".
                for (int j = 0; j <= dtb.Rows.Count; j++ )
                {
                    if (!retTable.Columns.Contains(Convert.ToString(j)))
                        retTable.Columns.Add(Convert.ToString(j));
                }
                for (int i=0;i< dtb.Columns.Count;i++ )
                {
                    // Each source column becomes one result row: cell 0 gets the column name, cell
                    // j gets the value from source row j-1.
                    DataRow dr = retTable.NewRow();
                    dr[0] = dtb.Columns[i].ToString();
                    for (int j = 1; j <= dtb.Rows.Count; j++)
                    {
                        dr[j] = dtb.Rows[j - 1][i];
                    }
                    retTable.Rows.Add(dr);
                }
            }
            retValue.Tables.Add(retTable);
            if (HttpContextInternal.Session["DoSaveInCache"] != null)
            {
                // The value returned is what the cache hands back for this key, not retValue
                // directly.
                return (DataSet)ReturnValueCacher.PutReturnValueInCache(cachedKey, retValue);
            }
            return retValue;
        }
        /// <summary>
        /// Rotate a datatable flipping columns and rows positions
        /// </summary>
        /// <param name="sourceDataTable">The datatable to rotate</param>
        /// <returns>The column rotate table</returns>
        public static DataTableWithPositioning FlipDataTable(DataTable sourceDataTable, params string[] columnNamesInRotatedTable)
        {
            string cachedKey = null;
            object cachedResult;
            if (HttpContextInternal.Session["DoSaveInCache"] != null)
            {
                if (ReturnValueCacher.IsCachedResultPresent(null, (MethodInfo)MethodBase.GetCurrentMethod(),
                    out cachedResult, out cachedKey, sourceDataTable, columnNamesInRotatedTable))
                {
                    return (DataTableWithPositioning)cachedResult;
                }
            }
            DataTableWithPositioning retValue = new DataTableWithPositioning();
            // The one-element array lets this overload share its loop body with FlipDataSet.
            foreach (DataTable dtb in new DataTable[] { sourceDataTable })
            {
                // With no custom names, columns are named "0".."n" as in FlipDataSet.
                if (columnNamesInRotatedTable == null || columnNamesInRotatedTable.Length == 0)
                {
                    for (int j = 0; j <= dtb.Rows.Count; j++)
                    {
                        retValue.Columns.Add(Convert.ToString(j));
                    }
                }
                else
                {
                    // Custom names replace the first numbered columns; numbering resumes at the
                    // count of names given, e.g. two names and 3 rows give "A","B","2","3". Any
                    // name beyond Rows.Count + 1 adds a column that never gets a value.
                    foreach (string nc in columnNamesInRotatedTable)
                    {
                        retValue.Columns.Add(nc);
                    }
                    for (int j = columnNamesInRotatedTable.Length; j <= dtb.Rows.Count; j++)
                    {
                        retValue.Columns.Add(Convert.ToString(j));
                    }
                }
                for (int i=0; i < dtb.Columns.Count; i++)
                {
                    DataRow dr = retValue.NewRow();
                    // Cell 0 always holds the source column name, even when it has a custom column
                    // name.
                    dr[0] = dtb.Columns[i].ToString();
                    for (int j = 1; j <= dtb.Rows.Count; j++)
                    {
                        dr[j] = dtb.Rows[j - 1][i];
                    }
                    retValue.Rows.Add(dr);
                }
            }
            if (HttpContextInternal.Session["DoSaveInCache"] != null)
            {
                return (DataTableWithPositioning)ReturnValueCacher.PutReturnValueInCache(cachedKey, retValue);
            }
            return retValue;
        }
        /// <summary>
        /// Rotate a table containing a field thats values will be coloumn names
        /// </summary>
        /// <param name="sourceDataTable">The datatable to rotate</param>
        /// <param name="fieldName">Field value's name. Its values will be coloumn names</param>
        /// <returns>The rotated table</returns>
        public static DataTable FlipDataTable(DataTable sourceDataTable, string fieldName, params string[] columnNamesInRotatedTable)
        {
            string cachedKey = null;
            object cachedResult;
            if (HttpContextInternal.Session["DoSaveInCache"] != null)
            {
                if (ReturnValueCacher.IsCachedResultPresent(null, (MethodInfo)MethodBase.GetCurrentMethod(),
                    out cachedResult, out cachedKey, sourceDataTable, fieldName, columnNamesInRotatedTable))
                {
                    return (DataTable)cachedResult;
                }
            }
            DataTable retValue;
            // A DataTable subclass is rebuilt from its parameterless constructor so the result
            // keeps the caller's table type; plain DataTables, and subclasses without that
            // constructor, fall back to a new DataTable.
            if (!sourceDataTable.GetType().IsSubclassOf(typeof(DataTable)))
            {
                retValue = new DataTable();
            }
            else
            {
                ConstructorInfo ci = sourceDataTable.GetType().GetConstructor(new Type[] { });
                if (ci == null)
                {
                    retValue = new DataTable();
                }
                else
                {
                    retValue = (DataTable)ci.Invoke(new object[] {});
                }
            }
            foreach (DataTable dtb in new DataTable[] { sourceDataTable })
            {
                if (columnNamesInRotatedTable == null || columnNamesInRotatedTable.Length == 0)
                {
                    // Column names come from the values of fieldName, one per source row, so a
                    // duplicate or empty value makes Columns.Add throw.
                    for (int j = 0; j < dtb.Rows.Count; j++)
                    {
                        retValue.Columns.Add(Convert.ToString(dtb.Rows[j][fieldName]));
                    }
                }
                else
                {
                    foreach (string nc in columnNamesInRotatedTable)
                    {
                        retValue.Columns.Add(nc);
                    }
                    for (int j = 0; j < dtb.Rows.Count; j++)
                    {
                        retValue.Columns.Add(Convert.ToString(dtb.Rows[j][fieldName]));
                    }
                }

                // Cell 0 takes the source column name and each value-named column takes the value
                // from its own source row; with no custom names the first of these overwrites it.
                for (int i = 0; i < dtb.Columns.Count; i++)
                {
                    DataRow dr = retValue.NewRow();
                    dr[0] = dtb.Columns[i].ToString();
                    // The value-named columns are the last Rows.Count columns of the result.
                    int offset = retValue.Columns.Count - dtb.Rows.Count;
                    for (int j = 0; j < dtb.Rows.Count; j++)
                    {
                        dr[offset + j] = dtb.Rows[j][i];
                    }
                    retValue.Rows.Add(dr);
                }
            }
            if (HttpContextInternal.Session["DoSaveInCache"] != null)
            {
                return (DataTable)ReturnValueCacher.PutReturnValueInCache(cachedKey, retValue);
            }
            return retValue;
        }
    }
}
