/*
 * Keeps one DbValueToVarchar per provider name in a static dictionary filled when the class is
 * first used, and returns the one for DataBase.ProviderName.
 */
using System.Collections.Generic;

namespace DataLibrary.DataAccess.CommandBuilders
{
    /// <summary>
    /// Converts values from different datatypes into varchar.
    /// </summary>
    public class ValueToVarchar
    {
        private static readonly Dictionary<string, DbValueToVarchar> m_ValueHelper;

        static ValueToVarchar()
        {
            m_ValueHelper = new Dictionary<string, DbValueToVarchar>();

            // The field is set just above, so the property already returns the new dictionary
            // here.
            ValueHelper.Add("System.Data.SqlClient", new SqlClientValueToVarchar());
            ValueHelper.Add("System.Data.OracleClient", new OracleClientValueToVarchar());
            // Each Oracle provider name gets its own OracleClientValueToVarchar instance.
            ValueHelper.Add("Oracle.DataAccess.Client", new OracleClientValueToVarchar());
        }
        #region Public Properties

        public static Dictionary<string, DbValueToVarchar> ValueHelper
        {
            get { return m_ValueHelper; }
            
        
        }
        /// <summary>
        /// The dictionary indexer throws KeyNotFoundException for a provider name not added here or
        /// through ValueHelper.
        /// </summary>
        public static DbValueToVarchar CurrentValueToVarchar
        {
            get { return m_ValueHelper[DataBase.ProviderName]; }
        }
        #endregion
    }
}
