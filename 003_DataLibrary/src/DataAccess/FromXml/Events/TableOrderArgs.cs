/*
 * Extends MappingsArgs with a list of tuples that pair a string with a string array; the list
 * passed in is stored as is, so handlers reading Tables share it and can alter it.
 */
using System.Collections.Generic;
using DataLibrary.DataAccess.FromXml.TableMappings;
using DataLibrary.DataAccess.SimpleDataAccess.Utility;

namespace DataLibrary.DataAccess.FromXml.Events
{
    public class TableOrderArgs : MappingsArgs
    {
        private readonly List<WritableTuplet<string, string[]>> m_Tables;

        public TableOrderArgs(TableMappingsType mappings, List<WritableTuplet<string, string[]>> tables) : base(mappings)
        {
            m_Tables = tables;
        }

        public List<WritableTuplet<string, string[]>> Tables
        {
            get { return m_Tables; }
        }
    }
}
