using System;
using DataLibrary.Collections;
using DataLibrary.DataAccess;

namespace DataLibrary.Visualization.TableVisualization
{
    /// <summary>
    /// Other field to retrieve to find proper combobox.
    /// </summary>
    [Serializable]
    [CLSCompliant(true)]
    public class OtherFieldDefinition : KeyIndexerObject
    {
        private string m_OriginalFieldName;
        private string m_OtherFieldName;

        private bool m_UseInWhere;

        /// <summary>
        /// Initializes a new instance of the <see cref="OtherFieldDefinition" /> class.
        /// </summary>
        /// <param name="otherFieldName">Name of the other field.</param>
        /// <param name="originalFieldName">Name of the original field.</param>
        public OtherFieldDefinition(string otherFieldName, string originalFieldName)
        {
            // UseInWhere defaults to true.
            m_UseInWhere = true;
            m_OtherFieldName = otherFieldName;
            m_OriginalFieldName = originalFieldName;
        }

        /// <summary>
        /// Initializes a new instance of the <see cref="OtherFieldDefinition" /> class.
        /// </summary>
        /// <param name="otherFieldName">Name of the other field.</param>
        /// <param name="originalFieldName">Name of the original field.</param>
        /// <param name="useInWhere">if set to <c>true</c> use in where.</param>
        public OtherFieldDefinition(string otherFieldName, string originalFieldName, bool useInWhere)
        {
            // The true written first is overwritten by useInWhere two lines later.
            m_UseInWhere = true;
            m_OtherFieldName = otherFieldName;
            m_OriginalFieldName = originalFieldName;
            m_UseInWhere = useInWhere;
        }

        /// <summary>
        /// Returns the field name used to identify this object in the collection.
        /// </summary>
        /// <value>The key.</value>
        public override string Key
        {
            // Key and OriginalFieldName share one field, so setting either one changes the other.
            get { return m_OriginalFieldName; }
            set { m_OriginalFieldName = value; }
        }

        /// <summary>
        /// Gets or sets the name of the original field.
        /// </summary>
        /// <value>The name of the original field.</value>
        public string OriginalFieldName
        {
            get { return m_OriginalFieldName; }
            set { m_OriginalFieldName = value; }
        }

        /// <summary>
        /// Gets or sets the name of the other field.
        /// </summary>
        /// <value>The name of the other field.</value>
        public string OtherFieldName
        {
            get { return m_OtherFieldName; }
            set { m_OtherFieldName = value; }
        }

        /// <summary>
        /// Gets or sets a value indicating whether [use in where].
        /// </summary>
        /// <value><c>true</c> if [use in where]; otherwise, <c>false</c>.</value>
        public bool UseInWhere
        {
            get { return m_UseInWhere; }
            set { m_UseInWhere = value; }
        }

        /// <summary>
        /// Returns a <see cref="System.String" /> that represents this instance.
        /// </summary>
        /// <returns>A <see cref="System.String" /> that represents this instance.</returns>
        public override string ToString()
        {
            // Renders a join condition template in which {0} is the other table and {1} the
            // original table. Example: "{0}.Code={1}.CustCode".
            return "{0}." + m_OtherFieldName + "={1}." + m_OriginalFieldName;
        }
    }

}
