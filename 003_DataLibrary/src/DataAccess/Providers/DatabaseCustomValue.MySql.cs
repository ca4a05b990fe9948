using System;
using System.Data;
#if !SILVERLIGHT
using System.Configuration;
#endif
using System.Reflection;
using MySql.Data.MySqlClient;
using DataLibrary.DataAccess.Types;
using DataLibrary.DataAccess.Utility;
using DataLibrary.Delegates;
using DataLibrary.WebForms;
using DataLibrary.Reflection;

namespace DataLibrary.DataAccess.Providers
{
	/// <summary>
	/// MySql custom value
	/// </summary>
	public sealed class MySqlCustomValue : DatabaseCustomValue
	{
		#region Constructor
		/// <summary>
		/// Initializes a new instance of the <see cref="MySqlCustomValue"/> class.
		/// </summary>
		/// <param name="assembly">The provider assembly.</param>
		/// <param name="connectionString">The connection string.</param>
		private MySqlCustomValue(Assembly assembly, string connectionString = null)
			: base("MySql.Data.MySqlClient", assembly, connectionString, typeof(DatabaseTypes.SqlDataType))
		{
			try
			{
#if !MONO
				DataSet cfg =
						ConfigurationManager.GetSection("system.data") as DataSet;

				if (cfg != null)
				{
					cfg.Tables[0].Rows.Add(m_ProviderNameSpace, ".Net Framework Data Provider for MySql", m_ProviderNameSpace, m_ProviderNameSpace + ".MySqlClientFactory, " + assembly.FullName);
				}
#endif
			}
			catch (ConstraintException)
			{
			}

			if (connectionString != null)
			{
				DataBase.ConnectionString = new ConnectionStringSettings("ConnectionString", connectionString, m_ProviderNameSpace);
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
				return false;
			}
		}
		#endregion
		#region CreateAddedProvider
#pragma warning disable 1591

		public override AddedProvider CreateAddedProvider(DatabaseCustomValue cust, Type enumType)
		{


			#region return new AddedProvider(...
			return new AddedProvider(m_ProviderNameSpace,
										"`",
										"`",
                    "?",
										TypeGetter.GetEnumValue("VarChar", enumType),
										TypeGetter.GetEnumValue("VarChar", enumType),
										TypeGetter.GetEnumValue("Bit", enumType),
										TypeGetter.GetEnumValue("TinyInt", enumType),
										TypeGetter.GetEnumValue("SmallInt", enumType),
										TypeGetter.GetEnumValue("Int", enumType),
										TypeGetter.GetEnumValue("BigInt", enumType),
										TypeGetter.GetEnumValue("Decimal", enumType),
										TypeGetter.GetEnumValue("Float", enumType),
										TypeGetter.GetEnumValue("Real", enumType),
										TypeGetter.GetEnumValue("DateTime", enumType),
										TypeGetter.GetEnumValue("Binary", enumType),
										cust,
										"||",
										cust.FromDual,
										cust.GetToChar,
										cust.GetToDate,
										32,
									  8,
									  true
									);
			#endregion
		}
#pragma warning restore 1591
		#endregion
		#region AddProvider
		/// <summary>
		/// Adds the provider.
		/// </summary>
		/// <param name="assembly">The provider assembly.</param>
		/// <param name="connectionString">The connection string.</param>
		public static void AddProvider(Assembly assembly, string connectionString)
		{
			new MySqlCustomValue(assembly, connectionString);
		}
		#endregion

		#region CustomToLower

		/// <summary>
		/// Custom to lower
		/// </summary>
		/// <param name="what">What</param>
		/// <returns>The custom to lwer</returns>
		public override string CustomToLower(string what)
		{
			return "lower(" + what + ")";
		}
		#endregion
		#region CustomGetCreateTableDuplicateSql
#pragma warning disable 1591
		public override string CustomGetCreateTableDuplicateSql(string sourceTable, string createdTable)
		{
			return "CREATE TABLE " + createdTable + " SELECT * FROM " + sourceTable;
		}

#pragma warning restore 1591
		#endregion

		#region CustomLike
		/// <summary>
		/// Customs the specified where.
		/// </summary>
		/// <param name="where">The where.</param>
		/// <param name="strDesc">The STR desc.</param>
		/// <returns>the custom like</returns>
		public string CustomLike(string where, string strDesc)
		{
			if (where == null)
			{
				throw new ArgumentNullException("where");
			}

			where = "lower(" + QuoteIdentifier((string)HttpContextInternal.Request["DescField"]) + ") LIKE lower('%" + strDesc.Replace("'", "''").Replace("€€", "''") + "%')";

			return where;
		}

		/// <summary>
		/// Quotes a possibly qualified field name as a MySql identifier.
		/// </summary>
		/// <param name="name">The field name.</param>
		/// <returns>The quoted identifier</returns>
		private static string QuoteIdentifier(string name)
		{
			return "`" + (name ?? "").Replace("`", "").Replace(".", "`.`") + "`";
		}
		#endregion

		#region CustomMoveFirstCore
#pragma warning disable 1591

		public override string CustomMoveFirstCore(string select, int rowsPerPage)
		{
			select = "SELECT * FROM (" + select + ") ROWSLIMITED LIMIT 0," + DbConvert.ToString(rowsPerPage);
			return select;
		}
#pragma warning restore 1591
		#endregion
		#region CustomTopSql
#pragma warning disable 1591

		public override string CustomTopSql(bool doAdd, int numberOfRows, ref string outCondition)
		{
			outCondition = " LIMIT 0," + DbConvert.ToString(numberOfRows);
			return "SELECT ";
		}
#pragma warning restore 1591
		#endregion

		#region GetToChar
#pragma warning disable 1591
		public override void GetToChar(Type fieldType, bool includeTime, out string strtochar, out string strtocharend)
		{
			strtochar = "";
			strtocharend = "";

			if (fieldType == typeof(string) && DataBase.ProviderName == m_ProviderNameSpace)
			{
				strtochar = "DATE_FORMAT(";
				strtocharend = ", '%Y/%m/%d')";
			}
			if (fieldType == typeof(string) && DataBase.ProviderName == m_ProviderNameSpace)
			{
				strtochar = "cast(";
				strtocharend = " as char)";
			}
		}

#pragma warning restore 1591
		#endregion

		#region GetToDate
#pragma warning disable 1591
		public override void GetToDate(Type fieldType, bool includeTime, out string strtodate, out string strtodateend)
		{
			strtodate = "";
			strtodateend = "";

			if (fieldType == typeof(string) && DataBase.ProviderName == m_ProviderNameSpace)
			{
				strtodate = "cast(";
				strtodateend = " as date)";
			}
		}
#pragma warning restore 1591
		#endregion
		#region FromDual
#pragma warning disable 1591
		public override string FromDual()
		{
			return "";
		}
#pragma warning restore 1591
		#endregion
	}
}
