using System;
using DataLibrary.Delegates;
using DataLibrary.WebForms;
using DataLibrary.DataAccess.Utility;

namespace DataLibrary.DataAccess.Providers
{
	#region AddedProvider

	/// <summary>
	/// Added provider
	/// </summary>
	public class AddedProvider
	{
		#region Constructor

		/// <summary>
		/// Initializes a new instance of the <see cref="AddedProvider"/> class.
		/// </summary>
		/// <param name="providerName">Name of the provider.</param>
		/// <param name="beginDelimiter">The begin delimiter.</param>
		/// <param name="endDelimiter">The end delimiter.</param>
		/// <param name="parameterPrefix">The parameter prefix.</param>
		/// <param name="fixedStringType">Type of the fixed string.</param>
		/// <param name="stringType">Type of the string.</param>
		/// <param name="boolType">Type of the bool.</param>
		/// <param name="tinyIntType">Type of the tiny int.</param>
		/// <param name="shortType">Type of the short.</param>
		/// <param name="intType">Type of the int.</param>
		/// <param name="longType">Type of the long.</param>
		/// <param name="decimalType">Type of the decimal.</param>
		/// <param name="singleType">Type of the single.</param>
		/// <param name="doubleType">Type of the double.</param>
		/// <param name="dateType">Type of the date.</param>
		/// <param name="variantType">Type of the variant.</param>
		/// <param name="customValue">The custom value.</param>
		/// <param name="stringConcatOperator">The string concat operator.</param>
		/// <param name="fromDual">The from dual.</param>
		/// <param name="getToChar">The get to char.</param>
		/// <param name="getToDate">The get to date.</param>
		/// <param name="maxFieldLenght">The max field lenght.</param>
		/// <param name="firstPartLenght">The first part lenght.</param>
		/// <param name="addPrefixInParameterName">if set to <c>true</c> adds the prefix in parameter name.</param>
		public AddedProvider(string providerName,
                           string beginDelimiter,
                           string endDelimiter,
                           string parameterPrefix,
                           Enum fixedStringType,
                           Enum stringType,
                           Enum boolType,
                           Enum tinyIntType,
                           Enum shortType,
                           Enum intType,
                           Enum longType,
                           Enum decimalType,
                           Enum singleType,
                           Enum doubleType,
                           Enum dateType,
                           Enum variantType,
                           DatabaseCustomValue customValue,
                           string stringConcatOperator,
                           FromDualDelegate fromDual,
                           GetToCharToDateDelegate getToChar,
                           GetToCharToDateDelegate getToDate,
												 int maxFieldLenght,
												 int firstPartLenght,
												 bool addPrefixInParameterName
                          )
		{
			StringConcatOperator = stringConcatOperator;
			ProviderName = providerName;
			BeginDelimiter = beginDelimiter;
			EndDelimiter = endDelimiter;
			ParameterPrefix = parameterPrefix;
			FixedStringType = fixedStringType;
			StringType = stringType;
			BoolType = boolType;
			TinyIntType = tinyIntType;
			ShortType = shortType;
			IntType = intType;
			LongType = longType;
			DecimalType = decimalType;
			SingleType = singleType;
			DoubleType = doubleType;
			DateType = dateType;
			VariantType = variantType;
			CustomValue = customValue;
			FromDual = fromDual;
			GetToChar = getToChar;
			GetToDate = getToDate;
			MaxFieldLenght = maxFieldLenght;
			FirstPartLenght = firstPartLenght;
			AddPrefixInParameterName = addPrefixInParameterName;
		}
		#endregion

		#region Public Properties
		/// <summary>
		/// Gets or sets a value indicating whether add prefix in parameter name.
		/// </summary>
		/// <value>
		/// <c>true</c> if [add prefix in parameter name]; otherwise, <c>false</c>.
		/// </value>
		public bool AddPrefixInParameterName { get; set; }
		/// <summary>
		/// Gets or sets the custom decode service where.
		/// </summary>
		/// <value>The custom decode service where.</value>
		public CustomDecodeServiceWhereDelegate CustomDecodeServiceWhere
		{
			get;
			set;
		}
		/// <summary>
		/// Gets or sets the custom like.
		/// </summary>
		/// <value>The custom like.</value>
		public CustomLikeDelegate CustomLike
		{
			get;
			set;
		}
		/// <summary>
		/// Gets or sets the custom show filters.
		/// </summary>
		/// <value>The custom show filters.</value>
		public CustomShowFiltersDelegate CustomShowFilters
		{
			get;
			set;
		}
		/// <summary>
		/// Gets or sets the custom post arrange select.
		/// </summary>
		/// <value>The custom post arrange select.</value>
		public CustomPostArrangeSelectDelegate CustomPostArrangeSelect
		{
			get;
			set;
		}
		/// <summary>
		/// Gets or sets the custom to char.
		/// </summary>
		/// <value>The custom to char.</value>
		public CustomToChar CustomToChar
		{
			get;
			set;
		}
		/// <summary>
		/// Gets or sets the max length of the field.
		/// </summary>
		/// <value>The length of the max field.</value>
		public int MaxFieldLenght
		{
			get;
			set;
		}
		/// <summary>
		/// Gets or sets the first part of the length.
		/// </summary>
		/// <value>The length of the first part.</value>
		public int FirstPartLenght
		{
			get;
			set;
		}
		/// <summary>
		/// Gets or sets the get to char.
		/// </summary>
		/// <value>The get to char.</value>
		public GetToCharToDateDelegate GetToChar
		{
			get;
			set;
		}
		/// <summary>
		/// Gets or sets the get to date.
		/// </summary>
		/// <value>The get to date.</value>
		public GetToCharToDateDelegate GetToDate
		{
			get;
			set;
		}
		/// <summary>
		/// Gets or sets from dual.
		/// </summary>
		/// <value>From dual.</value>
		public FromDualDelegate FromDual
		{
			get;
			set;
		}

		/// <summary>
		/// Gets or sets the begin delimiter.
		/// </summary>
		/// <value>The begin delimiter.</value>
		public string BeginDelimiter
		{
			get;
			set;
		}
		/// <summary>
		/// Gets or sets the type of the bool.
		/// </summary>
		/// <value>The type of the bool.</value>
		public Enum BoolType
		{
			get;
			set;
		}
		/// <summary>
		/// Gets or sets the custom value.
		/// </summary>
		/// <value>The custom value.</value>
		public DatabaseCustomValue CustomValue
		{
			get;
			set;
		}
		/// <summary>
		/// Gets or sets the type of the date.
		/// </summary>
		/// <value>The type of the date.</value>
		public Enum DateType
		{
			get;
			set;
		}
		/// <summary>
		/// Gets or sets the type of the decimal.
		/// </summary>
		/// <value>The type of the decimal.</value>
		public Enum DecimalType
		{
			get;
			set;
		}
		/// <summary>
		/// Gets or sets the type of the double.
		/// </summary>
		/// <value>The type of the double.</value>
		public Enum DoubleType
		{
			get;
			set;
		}
		/// <summary>
		/// Gets or sets the string concat operator, where doens't exist I set || for not existing by design.
		/// </summary>
		/// <value>The string concat operator.</value>
		public string StringConcatOperator
		{
			get;
			set;
		}
		/// <summary>
		/// Gets or sets the end delimiter.
		/// </summary>
		/// <value>The end delimiter.</value>
		public string EndDelimiter
		{
			get;
			set;
		}
		/// <summary>
		/// Gets or sets the type of the fixed string.
		/// </summary>
		/// <value>The type of the fixed string.</value>
		public Enum FixedStringType
		{
			get;
			set;
		}
		/// <summary>
		/// Gets or sets the type of the int.
		/// </summary>
		/// <value>The type of the int.</value>
		public Enum IntType
		{
			get;
			set;
		}
		/// <summary>
		/// Gets or sets the type of the long.
		/// </summary>
		/// <value>The type of the long.</value>
		public Enum LongType
		{
			get;
			set;
		}
		/// <summary>
		/// Gets or sets the parameter prefix.
		/// </summary>
		/// <value>The parameter prefix.</value>
		public string ParameterPrefix
		{
			get;
			set;
		}
		/// <summary>
		/// Gets or sets the name of the provider.
		/// </summary>
		/// <value>The name of the provider.</value>
		public string ProviderName
		{
			get;
			set;
		}
		/// <summary>
		/// Gets or sets the type of the short.
		/// </summary>
		/// <value>The type of the short.</value>
		public Enum ShortType
		{
			get;
			set;
		}
		/// <summary>
		/// Gets or sets the type of the single.
		/// </summary>
		/// <value>The type of the single.</value>
		public Enum SingleType
		{
			get;
			set;
		}
		/// <summary>
		/// Gets or sets the type of the string.
		/// </summary>
		/// <value>The type of the string.</value>
		public Enum StringType
		{
			get;
			set;
		}
		/// <summary>
		/// Gets or sets the type of the tiny int.
		/// </summary>
		/// <value>The type of the tiny int.</value>
		public Enum TinyIntType
		{
			get;
			set;
		}
		/// <summary>
		/// Gets or sets the type of the variant.
		/// </summary>
		/// <value>The type of the variant.</value>
		public Enum VariantType
		{
			get;
			set;
		}
		#endregion

		#region DatabaseScriptCreator
		private Batch.DatabaseScriptCreator m_DatabaseScriptCreator = new Batch.DatabaseScriptCreator();
		/// <summary>
		/// Gets or sets the database script creator.
		/// </summary>
		/// <value>The database script creator.</value>
		public Batch.DatabaseScriptCreator DatabaseScriptCreator
		{
			get
			{
				return m_DatabaseScriptCreator;
			}
			set
			{
				m_DatabaseScriptCreator = value;
			}
		}
		#endregion

		/// <summary>
		/// Sets the utility methods.
		/// </summary>
		/// <param name="customDecodeServiceWhere">The custom decode service where.</param>
		/// <param name="customLike">The custom like.</param>
		/// <param name="customShowFilters">The custom show filters.</param>
		/// <param name="customPostArrangeSelect">The custom post arrange select.</param>
		/// <param name="customToChar">The custom to char.</param>
		public void SetUtilityMethods(CustomDecodeServiceWhereDelegate customDecodeServiceWhere,
																	CustomLikeDelegate customLike,
																	CustomShowFiltersDelegate customShowFilters,
																	CustomPostArrangeSelectDelegate customPostArrangeSelect,
																	CustomToChar customToChar)
		{
			CustomDecodeServiceWhere = customDecodeServiceWhere;
			CustomLike = customLike;
			CustomShowFilters = customShowFilters;
			CustomPostArrangeSelect = customPostArrangeSelect;
			CustomToChar = customToChar;
		}
	}
	#endregion
}
