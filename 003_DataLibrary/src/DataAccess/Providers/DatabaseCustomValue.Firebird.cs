using System;
using System.Data;
using System.Reflection;
using FirebirdSql.Data.FirebirdClient;
#if !SILVERLIGHT
using System.Configuration;
#endif
using DataLibrary.DataAccess.Utility;
using DataLibrary.Delegates;
using DataLibrary.Reflection;
using DataLibrary.WebForms;

namespace DataLibrary.DataAccess.Providers
{
	/// <summary>
	/// Firebird custom value
	/// </summary>
	public sealed class FirebirdCustomValue : DatabaseCustomValue
	{
		#region Constructor
		/// <summary>
		/// Initializes a new instance of the <see cref="FirebirdCustomValue"/> class.
		/// </summary>
		/// <param name="firebirdAssembly">The firebird assembly.</param>
		/// <param name="connectionString">The connection string.</param>
		private FirebirdCustomValue(Assembly firebirdAssembly, string connectionString = null)
			: base("FirebirdSql.Data.FirebirdClient", firebirdAssembly, connectionString, typeof(FbDbType))
		{
			try
			{
#if !MONO
				DataSet cfg =
						ConfigurationManager.GetSection("system.data") as DataSet;

				if (cfg != null)
				{
					cfg.Tables[0].Rows.Add(m_ProviderNameSpace, ".Net Framework Data Provider for Firebird", m_ProviderNameSpace, m_ProviderNameSpace + ".FirebirdClientFactory, " + m_ProviderNameSpace);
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
#pragma warning disable 1591
		public override bool IsCaseSensitive
		{
			get
			{
				return true;
			}
		}
#pragma warning restore 1591
		#endregion
		#region CreateAddedProvider
#pragma warning disable 1591
		public override AddedProvider CreateAddedProvider(DatabaseCustomValue cust, Type enumType)
		{


			#region return new AddedProvider(...
			return new AddedProvider(m_ProviderNameSpace,
										"\"",
										"\"",
														":",
										TypeGetter.GetEnumValue("Char", enumType),
										TypeGetter.GetEnumValue("VarChar", enumType),
										TypeGetter.GetEnumValue("Boolean", enumType),
										TypeGetter.GetEnumValue("SmallInt", enumType),
										TypeGetter.GetEnumValue("SmallInt", enumType),
										TypeGetter.GetEnumValue("Integer", enumType),
										TypeGetter.GetEnumValue("BigInt", enumType),
										TypeGetter.GetEnumValue("Decimal", enumType),
										TypeGetter.GetEnumValue("Float", enumType),
										TypeGetter.GetEnumValue("Double", enumType),
										TypeGetter.GetEnumValue("Date", enumType),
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
		/// <param name="firebirdAssembly">The firebird assembly.</param>
		/// <param name="connectionString">The connection string.</param>
		public static void AddProvider(Assembly firebirdAssembly, string connectionString)
		{
			new FirebirdCustomValue(firebirdAssembly, connectionString);
		}
		#endregion

		#region CustomToLower
#pragma warning disable 1591

		public override string CustomToLower(string what)
		{
			return "lower(" + what + ")";
		}
#pragma warning restore 1591
		#endregion
		#region CustomGetCreateTableDuplicateSql
#pragma warning disable 1591
		public override string CustomGetCreateTableDuplicateSql(string sourceTable, string createdTable)
		{
			return "CREATE TABLE " + createdTable + " AS SELECT * FROM " + sourceTable;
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

			where = "lower(" + CheckFieldName((string)HttpContextInternal.Request["DescField"]) + ") LIKE lower('%" + strDesc.Replace("'", "''").Replace("€€", "''") + "%')";

			return where;
		}

		private static string CheckFieldName(string name)
		{
			if (name != null)
			{
				foreach (char c in name)
				{
					if (!char.IsLetterOrDigit(c) && c != '_' && c != '$' && c != '.' && c != '"')
					{
						throw new ArgumentException("Invalid field name.", "DescField");
					}
				}
			}

			return name;
		}
		#endregion

		#region CustomMoveFirstCore
#pragma warning disable 1591

		public override string CustomMoveFirstCore(string select, int rowsPerPage)
		{
			select = "SELECT FIRST " + DbConvert.ToString(rowsPerPage) + "* FROM (" + select + ")";
			return select;
		}
#pragma warning restore 1591
		#endregion
		#region CustomTopSql
#pragma warning disable 1591
		public override string CustomTopSql(bool doAdd, int numberOfRows, ref string outCondition)
		{
			return "SELECT FIRST " + numberOfRows.ToString() + " ";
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
				strtochar = "to_char(";
				strtocharend = ", 'yyyy/MM/dd')";
			}
			if (fieldType == typeof(string) && DataBase.ProviderName == m_ProviderNameSpace)
			{
				strtochar = "cast(";
				strtocharend = " as varchar(100))";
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
			return " FROM rdb$database";
		}
#pragma warning restore 1591
		#endregion
	}
}
