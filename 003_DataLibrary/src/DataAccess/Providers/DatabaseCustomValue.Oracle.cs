using System;
using System.Reflection;
using System.Data.OracleClient;
using System.Data;
using DataLibrary.DataAccess.Utility;
using DataLibrary.Delegates;
using DataLibrary.WebForms;
using DataLibrary.Reflection;

namespace DataLibrary.DataAccess.Providers
{
	/// <summary>
	/// Oracle custom value
	/// </summary>
	public sealed class OracleCustomValue : DatabaseCustomValue
	{
		#region AddAdoNetProvider
		/// <summary>
		/// Adds the ADO net provider.
		/// </summary>
		/// <param name="oracleAssembly">The oracle assembly.</param>
		/// <param name="connectionString">The connection string.</param>
		public static void AddAdoNetProvider(Assembly oracleAssembly, string connectionString)
		{
			new OracleCustomValue(oracleAssembly, connectionString);
		}
		#endregion

		#region Constructors
		/// <summary>
		/// Initializes a new instance of the <see cref="OracleCustomValue"/> class.
		/// </summary>
		/// <param name="providerAssembly">The provider assembly.</param>
		/// <param name="connectionString">The connection string.</param>
		private OracleCustomValue(Assembly providerAssembly, string connectionString)
			: base("Oracle.DataAccess.Client", providerAssembly, connectionString, typeof(OracleType))
		{
			try
			{
				(System.Configuration.ConfigurationManager.GetSection("system.data") as DataSet).Tables[0].Rows.Add(m_ProviderNameSpace, ".Net Framework Data Provider for Oracle", m_ProviderNameSpace, m_ProviderNameSpace + ".OracleClientFactory, " + m_ProviderNameSpace);
			}
			catch (ConstraintException)
			{
			}

			if (connectionString != null)
			{
				DataBase.ConnectionString = new System.Configuration.ConnectionStringSettings("ConnectionString", connectionString, m_ProviderNameSpace);
			}
		}
		#endregion

		#region IsCaseSensitive
		/// <summary>
		/// Gets a value indicating whether this instance is case sensitive.
		/// </summary>
		/// <value>
		/// <c>true</c> if this instance is case sensitive; otherwise, <c>false</c>.
		/// </value>
		public override bool IsCaseSensitive
		{
			get
			{
				return true;
			}
		}
		#endregion
		#region CreateAddedProvider

		/// <summary>
		/// Creates the added provider.
		/// </summary>
		/// <param name="cust">The cust.</param>
		/// <param name="enumType">Type of the enum.</param>
		/// <returns>
		/// the added provider
		/// </returns>
		public override AddedProvider CreateAddedProvider(DatabaseCustomValue cust, Type enumType)
		{


			#region return new AddedProvider(...
			return new AddedProvider(m_ProviderNameSpace,
										"\"",
										"\"",
                    ":",
										TypeGetter.GetEnumValue("Char", enumType),
										TypeGetter.GetEnumValue("VarChar2", enumType),
										TypeGetter.GetEnumValue("Number", enumType),
										TypeGetter.GetEnumValue("Number", enumType),
										TypeGetter.GetEnumValue("Number", enumType),
										TypeGetter.GetEnumValue("Number", enumType),
										TypeGetter.GetEnumValue("Number", enumType),
										TypeGetter.GetEnumValue("Number", enumType),
										TypeGetter.GetEnumValue("Number", enumType),
										TypeGetter.GetEnumValue("Number", enumType),
										TypeGetter.GetEnumValue("Date", enumType),
										TypeGetter.GetEnumValue("Blob", enumType),
										cust,
										"||",
										cust.FromDual,
										cust.GetToChar,
										cust.GetToDate,
										30,
										5,
										true
									);
			#endregion
		}
		#endregion
		#region AddProvider
		/// <summary>
		/// Adds the provider.
		/// </summary>
		/// <param name="oracleAssembly">The oracle assembly.</param>
		/// <param name="connectionString">The connection string.</param>
		public static void AddProvider(Assembly oracleAssembly, string connectionString)
		{
			new OracleCustomValue(oracleAssembly, connectionString);
		}
		#endregion

		#region CustomToLower
		/// <summary>
		/// Custom to lower
		/// </summary>
		/// <param name="what">what</param>
		/// <returns>the CustomValue</returns>
		public override string CustomToLower(string what)
		{
			return "lower(" + what + ")";
		}
		#endregion

		#region CustomMoveFirstCore

		/// <summary>
		/// Customs the move first core.
		/// </summary>
		/// <param name="select">The select.</param>
		/// <param name="rowsPerPage">The rows per page.</param>
		/// <returns>
		/// the custom move first core
		/// </returns>
		public override string CustomMoveFirstCore(string select, int rowsPerPage)
		{
			select = "SELECT * FROM (" + select + ") WHERE ROWNUM <= " + DbConvert.ToString(rowsPerPage);
			return select;
		}
		#endregion

		#region CustomTopSql

		/// <summary>
		/// Customs the top SQL.
		/// </summary>
		/// <param name="doAdd">if set to <c>true</c> [do add].</param>
		/// <param name="numberOfRows">The number of rows.</param>
		/// <param name="outCondition">The out condition.</param>
		/// <returns>
		/// the custom top SQL
		/// </returns>
		public override string CustomTopSql(bool doAdd, int numberOfRows, ref string outCondition)
		{
			if (doAdd)
			{
				outCondition = outCondition + " AND ROWNUM <= " + numberOfRows.ToString();
			}
			else
			{
				outCondition = outCondition + " WHERE ROWNUM <= " + numberOfRows.ToString();
			}

			return "SELECT ";
		}
		#endregion
		#region CustomGetCreateTableDuplicateSql

		/// <summary>
		/// Customs the get create table duplicate SQL.
		/// </summary>
		/// <param name="sourceTable">The source table.</param>
		/// <param name="createdTable">The created table.</param>
		/// <returns>
		/// the custom get create table duplicate SQL
		/// </returns>
		public override string CustomGetCreateTableDuplicateSql(string sourceTable, string createdTable)
		{
			return "CREATE TABLE " + createdTable + " AS SELECT * FROM " + sourceTable;
		}

		#endregion

		#region GetToChar
		/// <summary>
		/// Gets to char.
		/// </summary>
		/// <param name="fieldType">Type of the field.</param>
		/// <param name="includeTime">if set to <c>true</c> [include time].</param>
		/// <param name="strtochar">The strtochar.</param>
		/// <param name="strtocharend">The strtocharend.</param>
		public override void GetToChar(Type fieldType, bool includeTime, out string strtochar, out string strtocharend)
		{
			strtochar = "";
			strtocharend = "";

			if (fieldType == typeof(DateTime) && DataBase.ProviderName == m_ProviderNameSpace)
			{
				strtochar = "to_char(";

				if (!includeTime)
				{
					strtocharend = ", 'yyyy/MM/dd')";
				}
				else
				{
					strtocharend = ", 'yyyy/MM/dd hh24:mi:ss')";
				}
			}
			else if (fieldType == typeof(string) && DataBase.ProviderName == m_ProviderNameSpace)
			{
				strtochar = "to_char(";
				strtocharend = ")";
			}
		}
		#endregion

		#region GetToDate
		/// <summary>
		/// Gets to date.
		/// </summary>
		/// <param name="fieldType">Type of the field.</param>
		/// <param name="includeTime">if set to <c>true</c> [include time].</param>
		/// <param name="strtodate">The strtodate.</param>
		/// <param name="strtodateend">The strtodateend.</param>
		public override void GetToDate(Type fieldType, bool includeTime, out string strtodate, out string strtodateend)
		{
			strtodate = "";
			strtodateend = "";

			if (fieldType == typeof(string) && DataBase.ProviderName == m_ProviderNameSpace)
			{
				strtodate = "to_date(";

				if (!includeTime)
				{
					strtodateend = ", 'yyyy/MM/dd')";
				}
				else
				{
					strtodateend = ", 'yyyy/MM/dd hh24:mi:ss')";
				}
			}
		}
		#endregion
		#region FromDual
		/// <summary>
		/// Froms the dual.
		/// </summary>
		/// <returns>the from dual</returns>
		public override string FromDual()
		{
			return " FROM DUAL";
		}
		#endregion

	}
}
