/*
 * A dictionary of TableMapping values keyed by type name (TablesMappingsInitializer uses
 * sourceType.Name), which also records the MergeTableFromObject that owns it, fixed at
 * construction.
 */
using System;
using System.Collections.Generic;

namespace DataLibrary.DataAccess.FromXml.TableMappings
{
    [CLSCompliant(true)]
    public class TableMappingsType : Dictionary<string, TableMapping>
    {
        public TableMappingsType(MergeTableFromObject parentMergeTableFromObject)
        {
            m_ParentMergeTableFromObject = parentMergeTableFromObject;
        }

        public MergeTableFromObject ParentMergeTableFromObject
        {
            get
            {
                return m_ParentMergeTableFromObject;
            }
        }

        private readonly MergeTableFromObject m_ParentMergeTableFromObject;
    }
}
