namespace DataLibrary.DataAccess.SimpleDataAccess
{
    #region USING DIRECTIVES
    using System;

    #endregion

    /// <summary>
    /// Represents a <see cref="DataTableWithPositioning"/>'s `Fields` property.
    /// </summary>
    [Serializable]
    [CLSCompliant(true)]
    public class DataTableWithPositioningFieldsType
    {
        #region PRIVATE FIELDS

        /// <summary>
        /// The parent table. Every access goes through its current Position.
        /// </summary>
        readonly DataTableWithPositioning m_Parent;
        #endregion

        #region CONSTRUCTORS

        public DataTableWithPositioningFieldsType(DataTableWithPositioning parent)
        {
            m_Parent = parent;
        }
        #endregion

        #region PUBLIC MEMBERS

        #region PROPERTIES

        public int Count
        {
            // Counts the columns, not the rows.
            get { return m_Parent.Columns.Count; }
        }

        /// <summary>
        /// Gets information pertaining to the content at the given <paramref name="fieldName"/> in the current record.
        /// </summary>
        /// <param name="fieldName"></param>
        /// <returns></returns>
        public object this[string fieldName]
        {
            get
            {
                // Looks the name up directly, without the upper-case matching used by the parent's
                // own indexer.
                return m_Parent.Rows[m_Parent.Position][fieldName];
            }
            set
            {
                m_Parent.Rows[m_Parent.Position][fieldName] = value;
            }
        }

        /// <summary>
        /// Gets information pertaining to the content at the given <paramref name="index"/> in the current record.
        /// </summary>
        /// <param name="index"></param>
        /// <returns></returns>
        public object this[int index]
        {
            get
            {
                // Reading or writing at -1 or an over-by position throws, because those are not
                // real rows.
                return m_Parent.Rows[m_Parent.Position][index];
            }
            set
            {
                m_Parent.Rows[m_Parent.Position][index] = value;
            }
        }
        #endregion
        #endregion
    }
}
