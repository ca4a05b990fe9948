using System;
using System.Reflection;
using DataLibrary.DataAccess.SimpleDataAccess.Utility;
using DataLibrary.DataAccess.Utility;
#if !SILVERLIGHT
#endif
using DataLibrary.WebForms;

namespace DataLibrary.DataAccess.Providers
{
	/// <summary>
	/// Class Database custom item
	/// </summary>
	public abstract class DatabaseCustomValue
	{
		/// <summary>
		/// Added provider
		/// </summary>
		protected AddedProvider m_AddedProvider;
		/// <summary>
		/// Is case sensitive
		/// </summary>
		/// <value><c>True</c> if Is case sensitive, <c>false</c> otherwise</value>
		public abstract bool IsCaseSensitive { get; }
		/// <summary>
		/// Provider namespace
		/// </summary>
		protected string m_ProviderNameSpace;
		/// <summary>
		/// Creates the added provider
		/// </summary>
		/// <param name="cust">The cust</param>
		/// <param name="enumType">Enum type</param>
		/// <returns>The created added provider</returns>
		public abstract AddedProvider CreateAddedProvider(DatabaseCustomValue cust, Type enumType);
		
		/// <summary>
		/// Customs to lower
		/// </summary>
		/// <param name="what">The what</param>
		/// <returns>The CustomValue</returns>
		public abstract string CustomToLower(string what);
		/// <summary>
		/// Customs the move first core
		/// </summary>
		/// <param name="select">The select</param>
		/// <param name="rowsPerPage">Rows per page</param>
		/// <returns>Custom move first core</returns>
		public abstract string CustomMoveFirstCore(string select, int rowsPerPage);
		/// <summary>
		/// Customs the top SQL
		/// </summary>
		/// <param name="doAdd">If I need to add</param>
		/// <param name="numberOfRows">Number of rows</param>
		/// <param name="outCondition">Out condition</param>
		/// <returns>Custom</returns>
		public abstract string CustomTopSql(bool doAdd, int numberOfRows, ref string outCondition);
		/// <summary>
		/// Customs the get create table duplicate SQL
		/// </summary>
		/// <param name="sourceTable">Source table</param>
		/// <param name="createdTable">Created table</param>
		/// <returns>Custom</returns>
		public abstract string CustomGetCreateTableDuplicateSql(string sourceTable, string createdTable);
		/// <summary>
		/// Gets to char
		/// </summary>
		/// <param name="fieldType">Type of the field</param>
		/// <param name="includeTime">If I include time</param>
		/// <param name="strtochar">Str to char</param>
		/// <param name="strtocharend">Str to char end</param>
		public abstract void GetToChar(Type fieldType, bool includeTime, out string strtochar, out string strtocharend);
		/// <summary>
		/// Gets to date
		/// </summary>
		/// <param name="fieldType">Type of the field</param>
		/// <param name="includeTime">If I include time</param>
		/// <param name="strtodate">Str to date</param>
		/// <param name="strtodateend">Str to end date</param>
		public abstract void GetToDate(Type fieldType, bool includeTime, out string strtodate, out string strtodateend);
		/// <summary>
		/// Display a FromDual 
		/// </summary>
		/// <returns>From Dual</returns>
		public abstract string FromDual();

		#region Constructors
		/// <summary>
		/// Initializes a new instance of the <see cref="DatabaseCustomValue"/> class.
		/// </summary>
    /// <param name="providerNameSpace">Provider namespace</param>
    /// <param name="providerAssembly">Provider assembly</param>
    /// <param name="connectionString">Connection string</param>
    /// <param name="providerEnumType">Provider enum type</param>
		protected DatabaseCustomValue(string providerNameSpace, Assembly providerAssembly,
														string connectionString, Type providerEnumType)
		{
			m_ProviderNameSpace = providerNameSpace;
			Type enumType = providerEnumType;

			#region dispatch to the derived classes the constructor
			m_AddedProvider = CreateAddedProvider(this, enumType);
			#endregion

			DataBase.AddedProviders.Add(providerNameSpace, m_AddedProvider);

			DatabaseCustomValueUtility dbcvu = new DatabaseCustomValueUtility(this);
			m_AddedProvider.SetUtilityMethods(dbcvu.CustomDecodeServiceWhere,
																				dbcvu.CustomLike,
																				dbcvu.CustomShowFilters,
																				dbcvu.CustomPostArrangeSelect,
																				dbcvu.CustomToChar
																				);
		}

		#endregion
	}
}
