/*
 * Static lookups over a TableMappingsType, whose keys are type names and whose values are
 * TableMapping entries. FindTableMappingByTableName scans the values for a matching TableName,
 * then either throws or returns null. GetFieldNamesFromTablesMappings copies the column names of
 * one mapping's field list, in list order. GetMappedTableName resolves a type name to an entry of
 * a list of table-name tuples through MergeTableFromObjectUtility.FindTableCorrespondingToName,
 * trying several candidate names before it throws.
 */
using System;
using DataLibrary.HelperClasses;

namespace DataLibrary.DataAccess.FromXml.TableMappings
{
    internal class SearcherUtility
    {
        internal static TableMapping FindTableMappingByTableName(TableMappingsType mTablesMappings, string targetTableName)
        {
            return FindTableMappingByTableName(mTablesMappings, targetTableName, true);
        }

        internal static TableMapping FindTableMappingByTableName(TableMappingsType mTablesMappings, string targetTableName, bool throwException)
        {
            // Linear scan in dictionary enumeration order; if two mappings share a table name,
            // whichever is enumerated first is returned.
            foreach (string propName in mTablesMappings.Keys)
            {
                if (mTablesMappings[propName].TableName == targetTableName)
                {
                    return mTablesMappings[propName];
                }   
            }
            if (throwException)
            {
                // The one-argument overload always reaches this throw on a miss; the other
                // overload can return null instead.
                throw ExceptionThrower.CreateException("Unable to find TableMapping by TableName");
            }
            return null;
        }

        internal static string[] GetFieldNamesFromTablesMappings(TableMappingsType mTablesMappings, 
                                                                        string propertyTypeNameForFieldDetection)
        {
            // The key must exist, or the dictionary indexer throws. Item2 of each field entry is
            // the column name, the same value FindFieldNameByPropertyName returns.
            string[] tablePropertyNames = new string[mTablesMappings[propertyTypeNameForFieldDetection].PropertyTableFields.Count];

            for (int i = 0; i < mTablesMappings[propertyTypeNameForFieldDetection].PropertyTableFields.Count; i++)
            {
                tablePropertyNames[i] = mTablesMappings[propertyTypeNameForFieldDetection].PropertyTableFields[i].Item2;
            }
            return tablePropertyNames;
        }

        internal static string GetMappedTableName(TableMappingsType mTablesMappings, DataLibrary.DataAccess.SimpleDataAccess.Utility.WritableTuplet<string, string[]>[] tableNames, string sourceTypeName)
        {
            int j = -1;

            // A mapped type is matched by its configured TableName only, and the raw type name is
            // not tried in that case.
            if (mTablesMappings.ContainsKey(sourceTypeName))
            {
                j = DataLibrary.DataAccess.FromXml.MergeTableUtility.MergeTableFromObjectUtility.FindTableCorrespondingToName(mTablesMappings[sourceTypeName].TableName, tableNames);
            }
            else
            {
                // The suffix is checked case-insensitively and the last four characters are
                // dropped, so "OrderType" first tries "Order" and then, if that fails,
                // "OrderType".
                if (sourceTypeName.ToLower().EndsWith("type"))
                {
                    j = DataLibrary.DataAccess.FromXml.MergeTableUtility.MergeTableFromObjectUtility.FindTableCorrespondingToName(sourceTypeName.Substring(0, sourceTypeName.Length - 4), tableNames);
                }
                if (j < 0)
                {
                    j = DataLibrary.DataAccess.FromXml.MergeTableUtility.MergeTableFromObjectUtility.FindTableCorrespondingToName(sourceTypeName, tableNames);
                }
            }
            // Every candidate missed (a negative index), so the type cannot be placed in any
            // table.
            if (j < 0)
            {
                throw ExceptionThrower.CreateException("Unable to Serialize object of type: " + sourceTypeName);
            }
            // Returns Item1 of the matched list entry, not the mapping's TableName, so any
            // difference between the two as spelled passes through from the list.
            return tableNames[j].Item1;
        }   
    }
}
