/*
 * Event data carrying one TableMappingsType, stored at construction in a read-only field and
 * exposed unchanged through Mappings.
 */
using System;
using DataLibrary.DataAccess.FromXml.TableMappings;

namespace DataLibrary.DataAccess.FromXml.Events
{
    [CLSCompliant(true)]
    public class MappingsArgs : EventArgs
    {
        private readonly TableMappingsType m_Mappings;

        public MappingsArgs(TableMappingsType mappings)
        {
            m_Mappings = mappings;
        }

        public TableMappingsType Mappings
        {
            get { return m_Mappings; }
        }
    }
}
