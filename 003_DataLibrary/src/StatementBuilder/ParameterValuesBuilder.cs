/*
 * Produces plain value lists by reading named columns from DataRow objects, for delete, insert and
 * update use. When no column list is given, default names come from ColumnNamesExtractor; every
 * path then ends in the private MakeWhereParameterValues, which reads each named column's
 * default-version value in list order.
 */
namespace DataLibrary.StatementBuilder
{
    using System.Collections.Generic;
    using System.Data;
    using DataLibrary.DataAccess.SimpleDataAccess.Utility;

    public class ParameterValuesBuilder
    {
        #region Methods

        public static object[] MakeDeleteWhereValues(DataRow rowContainingOldValues)
        {
            return MakeDeleteWhereValues(rowContainingOldValues, null);
        }

        public static object[] MakeDeleteWhereValues(DataRow rowContainingOldValues, WritableTuplet<string, object>[] columnsToUseInWhere)
        {
            if (columnsToUseInWhere is null)
                columnsToUseInWhere = ColumnNamesExtractor.ExtractDefaultColumnNamesAsDuet(rowContainingOldValues);
            // Only the duets' first items, the column names, are used; their second items are
            // dropped before any value is read.
            return MakeWhereParameterValues(rowContainingOldValues, WritableTuplet<string, object>.CreateFirstTypeArrayFromDuetArray(columnsToUseInWhere)).ToArray();
        }

        public static object[] MakeInsertValues(DataRow rowContainingValues)
        {
            return MakeInsertValues(rowContainingValues, null);
        }

        public static object[] MakeInsertValues(DataRow rowContainingValues, WritableTuplet<string, object>[] columnsToInsert)
        {
            if (columnsToInsert is null)
                columnsToInsert = ColumnNamesExtractor.ExtractDefaultColumnNamesAsDuet(rowContainingValues);
            return MakeWhereParameterValues(rowContainingValues, WritableTuplet<string, object>.CreateFirstTypeArrayFromDuetArray(columnsToInsert)).ToArray();
        }

        public static object[] MakeUpdateSetWhereValues(DataRow rowContainingNewValues, DataRow rowContainingOldValues)
        {
            return MakeUpdateSetWhereValues(rowContainingNewValues, null, rowContainingOldValues, null);
        }

        public static object[] MakeUpdateSetWhereValues(DataRow rowContainingNewValues, string[] columnsToUpdate, DataRow rowContainingOldValues, string[] columnsToUseInWhere)
        {
            return MakeUpdateSetWhereValuesInternal(rowContainingNewValues, ref columnsToUpdate, rowContainingOldValues, ref columnsToUseInWhere).ToArray();
        }

        /// <summary>
        /// Returns the new-row values for columnsToUpdate followed by the old-row values for
        /// columnsToUseInWhere. Example: two update columns and one WHERE column give three values,
        /// the WHERE value last. The ref parameters receive any default names chosen here, but the
        /// public overload passes its own parameter copies, so its caller's variables stay
        /// unchanged.
        /// </summary>
        private static List<object> MakeUpdateSetWhereValuesInternal(DataRow rowContainingNewValues, ref string[] columnsToUpdate, DataRow rowContainingOldValues, ref string[] columnsToUseInWhere)
        {
            if (columnsToUpdate is null)
                columnsToUpdate = ColumnNamesExtractor.ExtractDefaultColumnNames(rowContainingNewValues);
            var values = MakeWhereParameterValues(rowContainingNewValues, columnsToUpdate);
            if (columnsToUseInWhere is null)
                columnsToUseInWhere = ColumnNamesExtractor.ExtractDefaultColumnNames(rowContainingOldValues);
            values.AddRange(MakeWhereParameterValues(rowContainingOldValues, columnsToUseInWhere));

            return values;
        }

        public static List<object> MakeWhereParameterValues(DataRow sourceDataRow, string[] columnsUsedInWhere)
        {
            return MakeWhereParameterValues(null, sourceDataRow, columnsUsedInWhere);
        }

        /// <summary>
        /// Appends to the given list, or to a new one when values is null; a column name absent
        /// from the row makes the DataRow indexer throw.
        /// </summary>
        private static List<object> MakeWhereParameterValues(List<object> values, DataRow sourceDataRow, string[] columnsUsedInWhere)
        {
            if (values is null)
                values = new List<object>();
            for (int i = 0, loopTo = columnsUsedInWhere.Length - 1; i <= loopTo; i++)
                values.Add(sourceDataRow[columnsUsedInWhere[i]]);
            return values;
        }

        #endregion
    }
}
