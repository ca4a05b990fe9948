/*
 * Wraps a DataSet together with the typed table adapters that fill it, and fills every table as
 * soon as a helper is constructed. The DataSet and adapter instances can be supplied directly.
 * Alternatively, the DataSet type and the "<TableName>TableAdapter" types are found by name in an
 * assembly and created through reflection. DataSetHelper is the public face and forwards to
 * DataSetHelperInternal. That internal class keeps the adapters keyed by type name and their inner
 * DbDataAdapter objects keyed by table name, which is what Adapter() reads.
 */
namespace DataLibrary.DataAccess.DatabaseHelpers
{
    using System;
    using System.Collections.Generic;
    using System.Data;
    using System.Data.Common;
    using System.Reflection;

    using DataLibrary.Reflection;

    public class DataSetHelper
    {
        /// <summary>
        ///     Helper internal object.
        /// </summary>
        private readonly DataSetHelperInternal m_DataSetHelperInternal = new DataSetHelperInternal();

        /// <summary>
        ///     Builds a new helper by initializing and filling specific table adapters to fill it.
        /// </summary>
        /// <param name="containedDataSet">
        ///     DataSet that should be initialized internally.
        /// </param>
        /// <param name="tableAdapters">
        ///     Array of table adapters, to be initialized.
        /// </param>
        public DataSetHelper(DataSet containedDataSet, object[] tableAdapters)
        {
            // Construction calls Fill on every table, so the database is queried before the
            // constructor returns.
            m_DataSetHelperInternal.CreateInternal(containedDataSet, tableAdapters);
        }

        /// <summary>
        ///     Builds a new helper by initializing an then filling with all the table adapters found in the dataset
        /// </summary>
        /// <param name="dataSetAssembly">STatically generated assembly from XSD</param>
        /// <param name="containedDataSetName">Name of the dataset template</param>
        public DataSetHelper(Assembly dataSetAssembly, string containedDataSetName)
        {
            m_DataSetHelperInternal.CreateInternal(dataSetAssembly, containedDataSetName);
        }

        /// <summary>
        ///     The helper's DataSet, as the generated helper classes set it.
        /// </summary>
        protected DataSet m_ContainedDataSet
        {
            // Assigning a DataSet here does not refill it or re-map its adapters.
            get { return m_DataSetHelperInternal.m_ContainedDataSet; }
            set { m_DataSetHelperInternal.m_ContainedDataSet = value; }
        }

        /// <summary>
        ///     Gets the tables contained in the helper's DataSet
        /// </summary>
        public DataTableCollection Tables
        {
            get
            {
                return m_DataSetHelperInternal.m_ContainedDataSet.Tables;
            }
        }

        /// <summary>
        /// Returns the internal adapter connected to the specified DataTable.
        /// </summary>
        public DbDataAdapter Adapter(string dataTableName)
        {
            // Throws KeyNotFoundException when no adapter was registered under that table name.
            return m_DataSetHelperInternal.m_DataAdapters[dataTableName];
        }
    }

    internal class DataSetHelperInternal
    {
        internal DataSet m_ContainedDataSet;

        /// <summary>
        /// Keyed by table name, e.g. "Orders".
        /// </summary>
        internal Dictionary<string, DbDataAdapter> m_DataAdapters;

        /// <summary>
        /// Keyed by adapter type name, e.g. "OrdersTableAdapter", which is the key DoInit builds
        /// from each table name.
        /// </summary>
        internal Dictionary<string, object> m_TableAdapters;

        internal void CreateInternal(DataSet containedDataSet, object[] tableAdapters)
        {
            m_TableAdapters = new Dictionary<string, object>();
            m_DataAdapters = new Dictionary<string, DbDataAdapter>();

            // A null DataSet becomes an empty one, and DoInit then has no tables to fill.
            m_ContainedDataSet = containedDataSet ?? new DataSet();

            // Adapters must be registered before DoInit runs, because DoInit looks up an adapter
            // for each table. A table without one makes it throw KeyNotFoundException.
            InitTableAdapters(tableAdapters);

            DoInit();
        }

        internal string CreateInternal(Assembly dataSetAssembly, string containedDataSetName)
        {
            m_TableAdapters = new Dictionary<string, object>();
            m_DataAdapters = new Dictionary<string, DbDataAdapter>();

            var assemblyTypes = dataSetAssembly.GetTypes();

            // Only the last dotted segment is kept because Type.Name has no namespace; e.g.
            // "App.Data.ShopDataSet" becomes "ShopDataSet". The first type with that name is used.
            var splitted = containedDataSetName.Split('.');
            containedDataSetName = splitted[splitted.Length - 1];

            foreach (var assemblyType in assemblyTypes)
            {
                if (assemblyType.Name == containedDataSetName)
                {
                    // The assembly must contain a type with this short name; otherwise
                    // m_ContainedDataSet is not assigned here before the table loop reads it.
                    m_ContainedDataSet = (DataSet)ReflectionExecuter.CreateObject(assemblyType);

                    break;
                }
            }

            for (int i = 0; i < m_ContainedDataSet.Tables.Count; i++)
            {
                foreach (var assemblyType in assemblyTypes)
                {
                    // The inner loop does not stop at a match, so two types with the same adapter
                    // name make Dictionary.Add throw on the second one.
                    if (assemblyType.Name == m_ContainedDataSet.Tables[i].TableName + "TableAdapter")
                    {
                        object res = ReflectionExecuter.CreateObject(assemblyType);

                        m_TableAdapters.Add(m_ContainedDataSet.Tables[i].TableName + "TableAdapter", res);

                        // The typed adapter's "Adapter" property exposes the underlying
                        // DbDataAdapter.
                        var ad =
                            (DbDataAdapter)ReflectionExecuter.GetPropertyValue(res, "Adapter", typeof(DbDataAdapter), null, null, null);

                        m_DataAdapters.Add(m_ContainedDataSet.Tables[i].TableName, ad);
                    }
                }
            }

            DoInit();

            // Returns the shortened DataSet name.
            return containedDataSetName;
        }

        /// <summary>
        /// Calls each table's adapter method Fill(DataTable) through reflection. It is virtual, so
        /// a derived class can replace this filling step.
        /// </summary>
        internal virtual void DoInit()
        {
            for (int i = 0; i < m_ContainedDataSet.Tables.Count; i++)
            {
                object[] methodParameters = { m_ContainedDataSet.Tables[i] };

                ReflectionExecuter.ExecuteMethod(
                        m_TableAdapters[m_ContainedDataSet.Tables[i].TableName + "TableAdapter"],
                        "Fill",
                        typeof(int),
                        methodParameters);
            }
        }

        internal void InitTableAdapters(object[] tableAdapters)
        {
            if (tableAdapters != null)
            {
                foreach (var tableAdapter in tableAdapters)
                {
                    // Removing first lets a later adapter of the same type replace an earlier one
                    // instead of throwing on Add.
                    m_TableAdapters.Remove(tableAdapter.GetType().Name);

                    m_TableAdapters.Add(tableAdapter.GetType().Name, tableAdapter);

                    string typeName = tableAdapter.GetType().Name;
                    // Only type names ending in "TableAdapter" get a data adapter entry; e.g.
                    // "CustomersTableAdapter" is stored under "Customers".
                    if (typeName.EndsWith("TableAdapter", StringComparison.Ordinal))
                    {
                        m_DataAdapters[typeName.Substring(0, typeName.Length - "TableAdapter".Length)] =
                            (DbDataAdapter)ReflectionExecuter.GetPropertyValue(tableAdapter, "Adapter", typeof(DbDataAdapter), null, null, null);
                    }
                }
            }
        }
    }
}
