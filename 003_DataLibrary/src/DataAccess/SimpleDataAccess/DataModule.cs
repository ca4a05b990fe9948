using System;
using System.Data;
using System.Data.Common;
using System.Collections;

using DataLibrary.DataAccess.DataBaseSchema;
using DataLibrary.DataAccess.Utility;
using DataLibrary.DataAccess.SqlUtility;

using DataLibrary.Collections;

namespace DataLibrary.DataAccess.SimpleDataAccess {
	/// <summary>
	/// This represents the entry point for the DataModule designer.
	/// </summary>
	/// <remarks>
	/// DataModules group DataQueries and DataTables. Like a Form, which contains
	/// Customers and Orders relations, a DataModule groups all the queries/view
	/// that we need in order to implement a specific functionality.
	/// 
	/// Before being able to work with DataQueries or DataTables, it is necessary
	/// to create a DataModule, drag the appropriate tables and define queries.
	/// 
	/// At run-time, the designer creates the DataModule along with all the 
	/// specified DataQueries and DataTables by visiting all the properties.
	/// 
	/// To visit the object an expression has to be used. Other methods might be
	/// provided by DataQueries and DataTables.
	/// 
	/// For examples use the described methods in
	/// <see cref="DataLibrary.DataAccess.SimpleDataAccess.DataModule">DataModule</see>.
	/// </remarks>
    [Serializable, CLSCompliant(true)]
	public class DataModule : System.ComponentModel.Component
	{

        #region Constructors

        /// <summary>
        /// Creates the designer container. Queries and Tables are created lazily on first access.
        /// </summary>
        public DataModule() { 
            // Required for Windows.Forms Class Composition Designer support
            InitializeComponent();
        }

        /// <summary>
        /// Registers the module in the given container so it is disposed with that container. A
        /// null container throws before initialization.
        /// </summary>
        public DataModule(System.ComponentModel.IContainer container) {

            // Required for Windows.Forms Class Composition Designer support
            container.Add(this);
            InitializeComponent();
        }

        #endregion

        #region Properties

        /// <summary>
        /// The collection of queries that belongs to this DataModule.
        /// </summary>
        /// <remarks>
        /// A DataQuery represents a SQL select that retrieve fields from
        /// one or more tables. These kind of queries are read-only.
        /// 
        /// Some useful method provided by this object:
        /// <list type="number">
        ///     <item>
        ///         1. <see cref="DataLibrary.DataAccess.SimpleDataAccess.Query.Open()">Opens the query object, by executing the SQL select provided.</see>
        ///     </item>
        ///     <item>
        ///         2. <see cref="DataLibrary.DataAccess.SimpleDataAccess.Query.GetArray()">Returns the field of the first row of the result set as a string array.</see>
        ///     </item>
        ///     <item>
        ///         3. <see cref="DataLibrary.DataAccess.SimpleDataAccess.Query.GetString(string)">Returs the field with name given as a string.</see>
        ///     </item>
        /// </list>
        /// 
        /// Visiting a query is fairly easy. You can create a simple procedure like:
        /// 
        /// <code><![CDATA[
        /// private static string query(DataModule module, string queryName, int n) {
        ///     return module.Queries[queryName].GetArray()[n];
        /// }
        /// ]]></code>
        /// This procedure return the n-th string of the query queryName.
        /// </remarks>
        [CLSCompliant(true)]
        public TemplatedAssociativeArray<Query> Queries {
            // Lazily creates an empty collection, so the getter never returns null.
            get {
                if (m_Queries == null)
                    m_Queries = new TemplatedAssociativeArray<DataLibrary.DataAccess.SimpleDataAccess.Query>();
                return m_Queries;
            }
            // Assigning null is allowed; the next get replaces it with a new empty collection.
            set {
                m_Queries = value;
            }
        }
        /// <summary>
        /// The collection of tables that belongs to this DataModule.
        /// </summary>
        /// <remarks>
        /// A table represent write access to the table. Using a table it is
        /// possible to add a new record to the table, delete and edit existing
        /// recordset.
        /// 
        /// Some useful method provided by this object:
        /// <list type="number">
        ///     <item>
        ///         1. <see cref="DataLibrary.DataAccess.SimpleDataAccess.Table.Edit(Hashtable)">Edits a record by assigning the hashtable key to the column value (where the hashtable key is the column name), where the PK column are in the WHERE clause.</see>
        ///     </item>
        ///     <item>
        ///         2. <see cref="DataLibrary.DataAccess.SimpleDataAccess.Table.Add(Hashtable)">Adds a new record by assigning the hashtable key to the column value (where the hashtable key is the column name).</see>
        ///     </item>
        ///     <item>
        ///         3. <see cref="DataLibrary.DataAccess.SimpleDataAccess.Table.Delete(Hashtable)">Deletes a record, where the key hashables contains column name/value pairs, one per PK column.</see>
        ///     </item>
        /// </list>
        /// 
        /// To visit a DataTable, you create a procedure like the
        /// follows one, where argumets 'values' are keys of the
        /// hashtable. Name of these keys have to be column names.
        /// 
        /// <code><![CDATA[
        /// private static void delete(DataModule module, string tableName, Hashtable values) {
        ///     module.Tables[tableName].Delete(values);
        /// }
        /// ]]></code>
        /// This procedure delete a record from the table 'tableName', 
        /// where the hashable contains key field names and values.
        /// 
        /// <code><![CDATA[
        /// private static void edit(DataModule module, string tableName, Hashtable originalValues, Hashtable updatedValues) {
        ///     module.Tables[tableName].Edit(originalValues, updatedValues);
        /// }
        /// ]]></code>
        /// This procedure edit a record as in the previous example, but
        /// uses also a hashtable containg the updated. This is required
        /// when you disable the optimistic locking option.
        /// 
        /// <code><![CDATA[
        /// private static void add(DataModule module, string tableName, Hashtable values) {
        ///     module.Tables[tableName].Add(values);
        /// }
        /// ]]></code>
        /// Finally this procedure add a record to the table 'tableName'.
        /// The hashtable contains 'column_name', 'column_value' pairs.
        /// </remarks>
        public TemplatedAssociativeArray<Table> Tables {
            // Lazily creates an empty collection, so the getter never returns null.
            get {
                if (m_Tables == null)
                    m_Tables = new TemplatedAssociativeArray<DataLibrary.DataAccess.SimpleDataAccess.Table>();
                return m_Tables;
            }
            set {
                m_Tables = value;
            }
        }

        #endregion

        #region Private members

        /// <summary>
        /// Represents the value of the Queries property
        /// </summary>
        /// <remarks>Created 2006-02-06 16.22.43</remarks>
        private TemplatedAssociativeArray<Query> m_Queries;

        /// <summary>
        /// Represents the value of the Tables property
        /// </summary>
        /// <remarks>Created 2006-02-06 16.22.45</remarks>
        private TemplatedAssociativeArray<Table> m_Tables;

        #endregion

        #region Component Designer generated code

        // Required by the Windows.Forms Class Composition Designer
        private System.ComponentModel.IContainer components;

        /// <summary>
        /// Required method for Designer support - do not modify 
        /// the contents of this method with the code editor.
        /// </summary>
        private void InitializeComponent()
        {
            components = new System.ComponentModel.Container();
        }

        /// <summary>
        /// Clean up any resources being used.
        /// </summary>
        protected override void Dispose( bool disposing )
        {
            // Managed components are disposed only on an explicit Dispose, not during
            // finalization.
            if( disposing )
            {
                if( components != null )
                    components.Dispose();
            }
            base.Dispose( disposing);
        }


        #endregion


	}
}
