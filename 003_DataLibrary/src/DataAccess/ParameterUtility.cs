/*
 * Builds and normalises ADO.NET parameters for whichever provider DataBase.Factory represents. The
 * GetParameter overloads create each parameter through the factory, name it via
 * ParameterNamesUtility and store null as DBNull. CreateParameter, AddParameter and MakeParameter
 * add a DbType-driven value conversion and a positional number to the name. ArrangeParameters
 * later matches parameters against a table's field names and types to correct their DbType, blank
 * values and nulls. GetParameters builds one parameter per Hashtable key. A callback kept in the
 * web session can supply the value that replaces nulls.
 */
namespace DataLibrary.DataAccess
{
    using System;
    using System.Collections;
    using System.Collections.Generic;
    using System.Data;
    using System.Data.Common;
    using System.Runtime.CompilerServices;
    using DataLibrary.Delegates;
    using DataLibrary.WebForms;
    using DataLibrary.DataAccess.Utility;

    public class ParameterUtility
    {
        /// <summary>
        /// Per-session hook that ArrangeParameters consults when a matched parameter ends up as
        /// DBNull; whatever it returns for that DbType becomes the value. While it is unset, nulls
        /// stay DBNull.
        /// </summary>
        public static ExtractDefaultNullValueHandler ExtractDefaultNullValueCallBack
        {
            get
            {
                return m_ExtractDefaultNullValue;
            }
            set
            {
                m_ExtractDefaultNullValue = value;
            }
        }

        /// <summary>
        /// Backed by the web session, so each session has its own callback and reading it needs a
        /// current session; the cast yields null when nothing is stored.
        /// </summary>
        private static ExtractDefaultNullValueHandler m_ExtractDefaultNullValue
        {
            get
            {
                return (ExtractDefaultNullValueHandler) HttpContextInternal.Session["ExtractDefaultNullValue"];
            }
            set
            {
                HttpContextInternal.Session["ExtractDefaultNullValue"] = value;
            }
        }

        /// <summary>
        /// The SqlClient check runs first, so a SqlClient factory gets "@" even if its provider
        /// name is also registered in AddedProviders; any other unregistered provider falls back to
        /// "?".
        /// </summary>
        public static string ParameterPrefix
        {
            get
            {
                if (DataBase.Factory.GetType().Name.Contains("SqlClient"))
                {
                    return "@";
                }
                if (DataBase.AddedProviders.ContainsKey(DataBase.ProviderName))
                {
                    return DataBase.AddedProviders[DataBase.ProviderName].ParameterPrefix;
                }
                return "?";
            }
        }

        /// <summary>
        /// The value is converted and the name gets parameterNumber appended before the parameter
        /// is added to the end of the list.
        /// </summary>
        public static void AddParameter<T>(List<T> parameters, object parameterValue, DbType parameterType, string columnName, int parameterNumber) where T: System.Data.Common.DbParameter
        {
            T local = CreateParameter<T>(parameterValue, parameterType, columnName, parameterNumber);
            parameters.Add(local);
        }

        /// <summary>
        /// fieldNames and fieldTypes are parallel arrays: fieldTypes[j] is the type of the column
        /// named fieldNames[j], so fieldTypes must be at least as long as fieldNames. The array is
        /// changed in place and the same reference is returned; null input gives null.
        /// </summary>
        public static T[] ArrangeParameters<T>(T[] parameters, string[] fieldNames, Type[] fieldTypes) where T: System.Data.Common.DbParameter
        {
            if (parameters == null)
            {
                return null;
            }
            for (int i = 0; i <= (parameters.Length - 1); i++)
            {
                // A SelectDefinition value stands for a sub-query: its SqlSelect is run as a
                // scalar with no parameters, the result replaces the value, and the column
                // matching below is skipped.
                if ((parameters[i].Value != null) && (parameters[i].Value.GetType() == typeof(SelectDefinition)))
                {
                    DbParameter parameter = parameters[i];
                    parameter.Value = DataLibrary.DataAccess.ScalarUtility.GetScalar<object>(((SelectDefinition) parameters[i].Value).SqlSelect, new object[0]);
                }
                else
                {
                    // Matching compares SourceColumn with ordinal, case-sensitive string equality.
                    // A parameter whose SourceColumn matches no field keeps its value and DbType,
                    // and only the first match counts because of the breaks below.
                    for (int j = 0; j <= (fieldNames.Length - 1); j++)
                    {
                        if (parameters[i].SourceColumn == fieldNames[j])
                        {
                            // Null and empty text (Convert.ToString of the value is "") both
                            // become DBNull, e.g. "" bound to an Int32 column.
                            if ((parameters[i].Value == null) || (Convert.ToString(parameters[i].Value) == ""))
                            {
                                parameters[i].Value = DBNull.Value;
                            }
                        }
                        if (parameters[i].SourceColumn == fieldNames[j])
                        {
                            // The DbType comes from the field's CLR type and overrides whatever
                            // type the parameter was created with.
                            parameters[i].DbType = DbTypeMapper.ToDbType(fieldTypes[j]);
                            object o = parameters[i].Value;
                            if (((o != null) && (o is string)) && (((parameters[i].DbType != DbType.Object) && (parameters[i].DbType != DbType.AnsiStringFixedLength)) && ((parameters[i].DbType != DbType.StringFixedLength) && (parameters[i].DbType != DbType.String))) && (Convert.ToString(o) == ""))
                            {
                                parameters[i].Value = DBNull.Value;
                            }
                            // Nulls skip the type conversion and go to the session callback; e.g.
                            // an Int32 column's DBNull becomes whatever the callback returns for
                            // DbType.Int32, or stays DBNull without one.
                            if (parameters[i].Value == DBNull.Value)
                            {
                                parameters[i].Value = ExtractDefaultNullValue(parameters[i].DbType);
                                break;
                            }
                            // Non-null values are coerced for the new DbType, e.g. a value on an
                            // Int32 column is passed through DbConvert.ToInt32.
                            parameters[i].Value = ArrangeParameterValue(parameters[i].DbType, parameters[i].Value);
                            break;
                        }
                    }
                }
            }
            return parameters;
        }

        /// <summary>
        /// Coerces a value to suit a DbType using the matching DbConvert method. Text, Binary,
        /// Guid, Object, DateTime2, Time and DateTimeOffset values pass through unchanged, and so
        /// does any DbType not listed, such as UInt32 or Xml. Date and DateTime both use
        /// ToDateTime; Currency, Decimal and VarNumeric all use ToDecimal.
        /// </summary>
        public static object ArrangeParameterValue(DbType parametersDbType, object parametersValue)
        {
            switch (parametersDbType)
            {
                case DbType.AnsiString:
                case DbType.AnsiStringFixedLength:
                case DbType.Binary:
                case DbType.Guid:
                case DbType.Object:
                case DbType.DateTime2:
                case DbType.Time:
                case DbType.String:
                case DbType.StringFixedLength:
                case DbType.DateTimeOffset:
                    return parametersValue;

                case DbType.Byte:
                    parametersValue = DbConvert.ToByte(parametersValue);
                    return parametersValue;

                case DbType.Boolean:
                    parametersValue = DbConvert.ToBoolean(parametersValue);
                    return parametersValue;

                case DbType.Currency:
                    parametersValue = DbConvert.ToDecimal(parametersValue);
                    return parametersValue;

                case DbType.Date:
                    parametersValue = DbConvert.ToDateTime(parametersValue);
                    return parametersValue;

                case DbType.DateTime:
                    parametersValue = DbConvert.ToDateTime(parametersValue);
                    return parametersValue;

                case DbType.Decimal:
                    parametersValue = DbConvert.ToDecimal(parametersValue);
                    return parametersValue;

                case DbType.Double:
                    parametersValue = DbConvert.ToDouble(parametersValue);
                    return parametersValue;

                case DbType.Int16:
                    parametersValue = DbConvert.ToInt16(parametersValue);
                    return parametersValue;

                case DbType.Int32:
                    parametersValue = DbConvert.ToInt32(parametersValue);
                    return parametersValue;

                case DbType.Int64:
                    parametersValue = DbConvert.ToInt64(parametersValue);
                    return parametersValue;

                case DbType.Single:
                    parametersValue = DbConvert.ToSingle(parametersValue);
                    return parametersValue;

                case DbType.VarNumeric:
                    parametersValue = DbConvert.ToDecimal(parametersValue);
                    return parametersValue;
            }
            return parametersValue;
        }

        /// <summary>
        /// Unlike GetParameter, this converts the value for the DbType first; the name is built
        /// from the column with an empty prefix.
        /// </summary>
        public static T CreateParameter<T>(object parameterValue, DbType parameterType, string columnName) where T: System.Data.Common.DbParameter
        {
            parameterValue = ArrangeParameterValue(parameterType, parameterValue);
            return GetParameter<T>(columnName, parameterType, parameterValue);
        }

        public static T CreateParameter<T>(object parameterValue, DbType parameterType, string columnName, int parameterNumber) where T: System.Data.Common.DbParameter
        {
            parameterValue = ArrangeParameterValue(parameterType, parameterValue);
            T local = GetParameter<T>(columnName, parameterType, parameterValue);
            // Appends the number so that repeated columns get distinct names; if the built name
            // were "@par", number 3 would give "@par3".
            local.ParameterName = local.ParameterName + parameterNumber.ToString();
            return local;
        }

        /// <summary>
        /// Falls back to DBNull.Value when the session has no callback.
        /// </summary>
        private static object ExtractDefaultNullValue(DbType dbTypeToGenerateNull)
        {
            if (m_ExtractDefaultNullValue != null)
            {
                return m_ExtractDefaultNullValue(dbTypeToGenerateNull);
            }
            return DBNull.Value;
        }

        /// <summary>
        /// The DbType is inferred from the value's runtime type via DbTypeMapper; null or DBNull
        /// has no usable type and defaults to AnsiString.
        /// </summary>
        public static T GetParameter<T>(string columnName, object parameterValue) where T: System.Data.Common.DbParameter
        {
            DbType anyType = DbType.AnsiString;
            if ((parameterValue != null) && (parameterValue != DBNull.Value))
            {
                anyType = DbTypeMapper.ToDbType(parameterValue.GetType());
            }
            return GetParameter<T>("", columnName, anyType, parameterValue);
        }

        public static T GetParameter<T>(string columnName, DbType parameterType, object parameterValue) where T: System.Data.Common.DbParameter
        {
            return GetParameter<T>("", columnName, parameterType, parameterValue);
        }

        public static T GetParameter<T>(string columnName, DbType parameterType) where T: System.Data.Common.DbParameter
        {
            return GetParameter<T>("", columnName, parameterType, null);
        }

        /// <summary>
        /// With no type information, the parameter is typed Object and its value is DBNull.
        /// </summary>
        public static T GetParameter<T>(string columnName) where T: System.Data.Common.DbParameter
        {
            return GetParameter<T>("", columnName, DbType.Object, null);
        }

        /// <summary>
        /// Central builder. The provider factory creates the object, which is then cast to T, so T
        /// must be the factory's parameter class or one of its bases. SourceColumn is the bare
        /// column name without the prefix, and a null value is stored as DBNull.
        /// </summary>
        public static T GetParameter<T>(string prefix, string columnName, DbType parameterType, object parameterValue) where T: System.Data.Common.DbParameter
        {
            T local = (T) DataBase.Factory.CreateParameter();
            // For a registered provider the first argument of CreateParameterName is its parameter
            // prefix, so the name prefix goes in front of the column name instead.
            local.ParameterName = DataBase.AddedProviders.ContainsKey(DataBase.ProviderName)
                ? ParameterNamesUtility.CreateParameterName(prefix + columnName)
                : ParameterNamesUtility.CreateParameterName(prefix, columnName);
            local.DbType = parameterType;
            local.SourceColumn = columnName;
            if (parameterValue == null)
            {
                parameterValue = DBNull.Value;
            }
            local.Value = parameterValue;
            return local;
        }

        /// <summary>
        /// Creates one parameter per Hashtable key and gives it that entry's value; the order
        /// follows the Hashtable's key enumeration, not insertion order. addNew puts "New" in front
        /// of the key in the parameter name, and addModifiedSourceColumn does the same for
        /// SourceColumn.
        /// </summary>
        public static void GetParameters<T>(Hashtable fieldValues, ref string sql, out T[] parameters, bool addNew, bool addModifiedSourceColumn) where T: System.Data.Common.DbParameter
        {
            IEnumerator enumerator = fieldValues.Keys.GetEnumerator();
            // Positions the enumerator on the first key. Each loop pass reads Current and then
            // advances, so the pass count has to equal fieldValues.Count.
            enumerator.MoveNext();
            parameters = new T[fieldValues.Count];
            for (int i = 0; i < fieldValues.Count; i++)
            {
                // DbParameter itself is abstract, so it comes from the provider factory; a
                // concrete T needs a public parameterless constructor.
                if (typeof(T) == typeof(DbParameter))
                {
                    parameters[i] = (T) DataBase.Factory.CreateParameter();
                }
                else
                {
                    parameters[i] = (T) typeof(T).GetConstructor(new Type[0]).Invoke(new object[0]);
                }
                string providerName = DataBase.ProviderName;
                // ODBC and OLE DB bind by position, so each parameter is named just "?" and the
                // key order has to match the placeholders in the SQL.
                if ((providerName == "System.Data.Odbc") || (providerName == "System.Data.OleDb"))
                {
                    parameters[i].ParameterName = "?";
                }
                else if (DataBase.AddedProviders.ContainsKey(DataBase.ProviderName))
                {
                    if (addNew)
                    {
                        parameters[i].ParameterName = ParameterNamesUtility.CreateParameterName("New" + ((enumerator.Current != null) ? enumerator.Current.ToString() : null));
                    }
                    else
                    {
                        parameters[i].ParameterName = ParameterNamesUtility.CreateParameterName(DbConvert.ToString(enumerator.Current));
                    }
                }
                else
                {
                    // The object is built a second time here by reflection for a concrete T; when
                    // T is DbParameter the one created by the factory is kept.
                    parameters[i] = (typeof(T) == typeof(DbParameter)) ? parameters[i] : (T) typeof(T).GetConstructor(new Type[0]).Invoke(new object[0]);
                    if (addNew)
                    {
                        // Unregistered providers use the "@" convention directly, e.g. key "Name"
                        // gives "@NewName" with addNew and "@Name" without it.
                        parameters[i].ParameterName = "@New" + ((enumerator.Current != null) ? enumerator.Current.ToString() : null);
                    }
                    else
                    {
                        parameters[i].ParameterName = "@" + ((enumerator.Current != null) ? enumerator.Current.ToString() : null);
                    }
                }
                // The same key is used to look up the value, so name and value stay paired even
                // though the naming differs by provider.
                ProcessParameter<T>(parameters, fieldValues, i, addModifiedSourceColumn, enumerator.Current.ToString());
                enumerator.MoveNext();
            }
        }

        /// <summary>
        /// SourceColumn is the key, prefixed with "New" when addModifiedSourceColumn is set (e.g.
        /// "NewName"); this is independent of the addNew naming.
        /// </summary>
        private static void ProcessParameter<T>(T[] parameters, Hashtable fieldValues, int i, bool addModifiedSourceColumn, string parameterName) where T: System.Data.Common.DbParameter
        {
            parameters[i].Value = fieldValues[parameterName];
            parameters[i].SourceColumn = (addModifiedSourceColumn ? "New" : "") + parameterName;
        }

        /// <summary>
        /// Values come back in parameter order, so index i of the result belongs to parameters[i].
        /// </summary>
        public static object[] GetParameterValuesFromParameters<T>(T[] parameters) where T: System.Data.Common.DbParameter
        {
            object[] objArray = new object[parameters.Length];
            for (int i = 0; i < parameters.Length; i++)
            {
                objArray[i] = parameters[i].Value;
            }
            return objArray;
        }

        public static T[] MakeDbParameterArray<T>(List<T> parameters) where T: System.Data.Common.DbParameter
        {
            return parameters.ToArray();
        }

        /// <summary>
        /// Builds one positional parameter per DbType and pairs parVBindData[i] with
        /// parameterTypes[i]. parVBindData must hold at least as many items as parameterTypes;
        /// extra items are ignored. Each name is built from column "par" with the index appended,
        /// e.g. 2 for the third.
        /// </summary>
        public static T[] MakeParameter<T>(ArrayList parVBindData, DbType[] parameterTypes) where T: System.Data.Common.DbParameter
        {
            int index = 0;
            List<T> parameters = new List<T>();
            while (index < parameterTypes.Length)
            {
                AddParameter<T>(parameters, parVBindData[index], parameterTypes[index], "par", index);
                index++;
            }
            return parameters.ToArray();
        }

        /// <summary>
        /// Same as the ArrayList overload, for a List&lt;object&gt;.
        /// </summary>
        public static T[] MakeParameter<T>(List<object> parVBindData, DbType[] parameterTypes) where T: System.Data.Common.DbParameter
        {
            int index = 0;
            List<T> parameters = new List<T>();
            while (index < parameterTypes.Length)
            {
                AddParameter<T>(parameters, parVBindData[index], parameterTypes[index], "par", index);
                index++;
            }
            return parameters.ToArray();
        }

        /// <summary>
        /// Returns new parameter objects that carry the old names, source columns and values, so
        /// they can be added to another command. The DbType is reset to AnsiString, not copied.
        /// Null input gives null.
        /// </summary>
        public static T[] RefreshParameters<T>(T[] parameters) where T: System.Data.Common.DbParameter
        {
            if (parameters == null)
            {
                return null;
            }
            T[] localArray = new T[parameters.Length];
            for (int i = 0; i < parameters.Length; i++)
            {
                localArray[i] = GetParameter<T>(parameters[i].SourceColumn, DbType.AnsiString, parameters[i].Value);
                localArray[i].ParameterName = parameters[i].ParameterName;
            }
            return localArray;
        }

        /// <summary>
        /// Parameters are appended in array order; a null array adds nothing.
        /// </summary>
        public static void SetParameters<T>(DbCommand databaseCommand, params T[] parameters) where T: System.Data.Common.DbParameter
        {
            if (parameters != null)
            {
                for (int i = 0; i <= (parameters.Length - 1); i++)
                {
                    databaseCommand.Parameters.Add(parameters[i]);
                }
            }
        }
    }
}
