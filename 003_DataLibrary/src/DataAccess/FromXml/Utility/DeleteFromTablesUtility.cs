/*
 * Runs a delete over the tables that ImportExportUtility reaches from a type, and can optionally
 * ask the caller for primary-key values of the top table. The static entry point builds an
 * instance that captures the type, the flag and the delegate, then hands its handler to
 * DeleteFromTables with "Type" listed for exclusion. When the table order is discovered, the
 * handler works on the mappings copy returned by DuplicateTableMappings. It finds the top mapping,
 * replaces that mapping's key values with the delegate's result and generates selects. Finally,
 * every mapping in the event's own Mappings that has no key values gets a null primary-key entry.
 * The class also hosts a helper that merges array-type lists.
 */
using System;
using System.Collections.Generic;
using DataLibrary.DataAccess.Batch;
using DataLibrary.DataAccess.FromXml.Events;
using DataLibrary.DataAccess.SimpleDataAccess.Utility;
using DataLibrary.DataAccess.SqlUtility;
using DataLibrary.DataAccess.ToFromDatabase;
using DataLibrary.Delegates;

namespace DataLibrary.DataAccess.FromXml.Utility
{
    public class DeleteFromTablesUtility
    {
        #region Fields (3) 

        private readonly bool m_AskPrimaryKeyValues;
        private readonly GetValuesDelegate m_GetValues;
        private readonly Type m_SourceType;

        #endregion Fields 

        #region Constructors (1) 

       private DeleteFromTablesUtility(Type sourceType, bool askPrimaryKeyValues, GetValuesDelegate getValues)
        {
            m_SourceType = sourceType;
            m_AskPrimaryKeyValues = askPrimaryKeyValues;
            m_GetValues = getValues;
        } 

        #endregion Constructors 

        #region Methods (4) 

        public static void DeleteFromTablesAskingPrimaryKeyValues(string defaultFileName,
            Type sourceType, bool generaScript, WhatToDo whatToDo, string defaultFilter, bool askPrimaryKeyValues, MergeTableFromObject mergeTableFromObject, GetValuesDelegate getValues)
        {
            // The instance exists only to carry the constructor arguments into the event handler
            // below.
            DeleteFromTablesUtility wrappedObject = 
                new DeleteFromTablesUtility(sourceType, askPrimaryKeyValues, getValues);

            List<string> tablesToExclude = new List<string>{"Type"};

            ImportExportUtility.DeleteFromTables(defaultFileName, sourceType, 
                                                 whatToDo, null, mergeTableFromObject, 
                                                 tablesToExclude, 
                                                 wrappedObject.mergeTableFromObject_TablesOrderDiscovered);
        }

        private void mergeTableFromObject_TablesOrderDiscovered(object sender, TableOrderArgs e)
        {                             
            TableMappings.TableMappingsType newDict = SqlCommandCreator.DuplicateTableMappings(e.Mappings);

            // Throws if the source type's Name is not a key of the copied mappings.
            TableMappings.TableMapping previous = newDict[m_SourceType.Name];

            List<WritableTuplet<string, string[]>> tables = e.Tables;

            string propertyName = m_SourceType.Name;

            // propertyName is passed by ref; whatever it holds afterwards is the key removed from
            // newDict further down.
            TableMappings.TableMapping tableMapping = SqlCommandCreator.GetTopMapping(previous, newDict, 
                                                                                                ref propertyName, tables);
            
            string targetTableName = tableMapping.TableName;

            // If the flag is false or no delegate is given, the handler changes nothing.
            if (m_AskPrimaryKeyValues && m_GetValues != null)
            {
                // The delegate receives the top table's name. A null result keeps the mapping's
                // existing key values but still generates selects.
                WritableTuplet<string, object>[] retVal = m_GetValues(targetTableName);

                if (retVal != null)
                {
                    WritableTuplet<string, object, List<WritableTuplet<string, object>>>[]
                        keyValues = new WritableTuplet<string, object, List<WritableTuplet<string, object>>>[retVal.Length];

                    for (int i = 0; i < retVal.Length; i++)
                    {
                        // Each returned name/value pair becomes a key entry with an empty nested
                        // list.
                        keyValues[i] =
                            new WritableTuplet<string, object, List<WritableTuplet<string, object>>>(
                                retVal[i].Item1,retVal[i].Item2, new List<WritableTuplet<string, object>>());
                    }

                    // Clear before AddRange makes the delegate's values replace the previous ones
                    // instead of adding to them.
                    tableMapping.KeyValues.Clear();

                    tableMapping.KeyValues.AddRange(keyValues);
                }

                // The top mapping is removed from the copy before ProcessMappingGenerateSelects
                // receives it together with the remaining mappings.
                newDict.Remove(propertyName);

                MergeTableFromObject.ProcessMappingGenerateSelects(newDict, tableMapping, tables);

                // This works on e.Mappings, not on the copy, so it applies to whatever mappings
                // the event carries.
                CompleteKeyValuesOfNonReferencedTables(e);
            }
        }

        public static void AddArrayTypesToReturnCollectionOfArrayTypes(ref List<Type> arrayTypes, List<Type> arrayTypesTmp)
        {
            // A null temporary list is ignored, so arrayTypes stays null unless at least one
            // non-null list arrives.
            if (arrayTypesTmp != null)
            {
                if (arrayTypes == null)
                {
                    arrayTypes = new List<Type>();
                }

                arrayTypes.AddRange(arrayTypesTmp); 
            }
        }

        private static void CompleteKeyValuesOfNonReferencedTables(TableOrderArgs e)
        {
           foreach(TableMappings.TableMapping tableMapping in e.Mappings.Values)
           {
               // Only mappings that still have no key values get an entry: the primary-key column
               // name with a null value. The lookup throws if the primary-key property is not in
               // the field list.
               if (tableMapping.KeyValues.Count == 0)
               {
                   tableMapping.KeyValues.Add(
                        new WritableTuplet<string, object, List<WritableTuplet<string, object>>>
                            (tableMapping.FindFieldNameByPropertyName(tableMapping.PrimaryKeyPropertyName),null, new List<WritableTuplet<string, object>>()));
               }                        
           }
        }

        #endregion Methods 
    }
}
