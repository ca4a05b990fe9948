using System;
using System.Collections.Generic;
using System.Linq;
using DataLibrary.DataAccess;
using System.Data.Common;
using DataLibrary.DataAccess.Utility;
using DataLibrary.DataAccess.Internal;
using System.Data;
using DataLibrary.Visualization;


namespace DataLibrary.StatementBuilder
{
	/// <summary>
	/// Internal class for TableUtil internal methods.
	/// </summary>
    internal class TableUtilInternal
    {
		/// <summary>
		/// Returns a single dot name to key name.
		/// </summary>
		/// <param name="strKey">Input dot name</param>
		/// <returns>Returns a single dot name to key name.</returns>
		internal static string ArrangeKeyNameInternal(string strKey)
        {
            // Keeps only the text before the first comma, so "Id,Name" becomes "Id" and a name
            // without a comma comes back unchanged. A null input throws here.
            if (strKey.Contains(","))
            {
                for (int i = 0; i < strKey.Length; i++)
                {
                    if (strKey[i] == ',')
                    {
                        strKey = strKey.Substring(0, i);
                        break;
                    }
                }
            }
            return strKey;
        }

		/// <summary>
		/// Creates the command string for select a value with select command from passed move with defined where condition.
		/// </summary>
		/// <param name="move">Moving command for the select to go next, previous, etc.</param>
		/// <param name="impaginatedFieldList">Full field list name for the select command.</param>
		/// <param name="keyNames">Array of the field names</param>
		/// <param name="decodes">Dictionary of the associated field where key insert the original field and value the associated field.</param>
		/// <param name="minValues">Minimum values of the keys.</param>
		/// <param name="maxValues">Maximum values of the keys.</param>
		/// <param name="numberOfRows">Number of the rows top select.</param>
		/// <param name="tableName">Name of the table.</param>
		/// <param name="condition">Condition for the where clause.</param>
		/// <param name="parameters">Query parameters.</param>
		/// <param name="strSelect">Query string.</param>
		/// <returns>Where condition for the select.</returns>
		internal static string GetCommandTextAndParametersInternal(MoveTo move, string impaginatedFieldList, string[] keyNames,
		    Dictionary<string, AssociatedField> decodes, Object[] minValues, Object[] maxValues, int numberOfRows,
		    string tableName, string condition, out DbParameter[] parameters, out string strSelect)
		{
		    // Arrange the keys names (clean the delimiters)
		    for (int i = 0; keyNames != null && i < keyNames.Length; i++)
		    {
		        // The caller's array is changed in place, so the trimmed names stay visible to the
		        // caller after this call returns.
		        keyNames[i] = ArrangeKeyNameInternal(keyNames[i]);
		    }
		    string agg = string.Empty;
		    // Checks for null or empty index values
		    if (minValues != null)
		    {
		        for (int j = 0; j < minValues.Length; j++)
		        {
		            if ((minValues[j] == null) || (DbConvert.ToString(minValues[j]) == ""))
		            {
		                // Null or empty key values are replaced in place with a fixed marker
		                // string, so the caller's arrays are changed and later steps never see a
		                // null or empty key value.
		                minValues[j] = "§#§";
		            }
		        }
		    }
		    if (maxValues != null)
		    {
		        for (int j = 0; j < maxValues.Length; j++)
		        {
		            if ((maxValues[j] == null) || (DbConvert.ToString(maxValues[j]) == ""))
		            {
		                maxValues[j] = "§#§";
		            }
		        }
		    }

		    // Previous, PreviousIncludeCurrent and Current compare against the lowest key values
		    // of the current page, while Next and NextIncludeCurrent compare against the highest.
		    // First and Last use no bound values.
		    Object[] bwValues;
		    if ((move == MoveTo.Last) || (move == MoveTo.First))
		    {
		        bwValues = null;
		    }
		    else if ((move == MoveTo.Previous) || (move == MoveTo.PreviousIncludeCurrent) || (move == MoveTo.Current))
		    {
		        bwValues = minValues;
		    }
		    else
		    {
		        bwValues = maxValues;
		    }

		    parameters = new DbParameter[0];
		    string strWhereBw = string.Empty;
		    if (string.IsNullOrEmpty(condition))
		    {
		        // "1=1" keeps the WHERE ({1}) placeholder valid when no condition is given. The
		        // method returns this normalized condition.
		        condition = "1=1";
		    }

		    if (DataBase.AddedProviders.ContainsKey(DataBase.ProviderName) &&
		        (DataBase.AddedProviders[DataBase.ProviderName].CustomValue != null))
		    {
		        // A registered custom provider builds its own row-limit prefix and may set agg to
		        // a clause that is placed after the WHERE or the derived table. Without one,
		        // "SELECT TOP n " is used and agg stays empty.
		        strSelect = DataBase.AddedProviders[DataBase.ProviderName].CustomValue.CustomTopSql((move == MoveTo.First), numberOfRows, ref agg);
		    }
		    else
		    {
		        strSelect = "SELECT TOP " + numberOfRows + " ";
		    }
		    // A LIMIT clause (MySql) must follow the ORDER BY it limits; a ROWNUM condition
		    // (Oracle) stays before it.
		    string limit = agg.TrimStart().StartsWith("LIMIT ") ? agg : string.Empty;
		    agg = limit == string.Empty ? agg : string.Empty;

		    // With no minimum values every move, Next included, falls back to the first-page query
		    // ordered ascending by the keys.
		    if ((minValues == null) || (move == MoveTo.First))
		    {
		        // LoadImage First case
		        strSelect += impaginatedFieldList + " FROM " + DataBase.BeginDelimiter + tableName + DataBase.EndDelimiter + " WHERE ({1})" + agg + " ORDER BY {0}" + limit;
		        string strOrderBy = MakeFieldListInternal(keyNames);
		        strSelect = string.Format(strSelect, strOrderBy, condition);
		    }
		    else
		    {
		        // Load Image Previous or Next case
		        string strOrderBy = MakeOrderByInternal(keyNames, OrderType.Descending);
		        string strOrderByOut = MakeOrderByInternal(keyNames, OrderType.Ascending);
		        if ((move == MoveTo.Previous) || (move == MoveTo.PreviousIncludeCurrent))
		        {
		            strSelect = "SELECT " + impaginatedFieldList + " FROM (" + strSelect + "{0} FROM " + DataBase.BeginDelimiter + tableName + DataBase.EndDelimiter + " WHERE ({1}) AND ({4}) ORDER BY {2}" + limit + ") T " + agg + " ORDER BY {3}";
		            // The comparisons built here refer to key values as @P0, @P1 and so on by key
		            // position. The parameter loop below creates parameters with those same names.
		            strWhereBw = MakeWhereBwInternal(tableName, keyNames, decodes, 0, bwValues);
		            if (move == MoveTo.PreviousIncludeCurrent)
		            {
		                strWhereBw += " OR " + MakeWhereStandByKeyInternal(tableName, keyNames, decodes, bwValues);
		            }
		            strSelect = string.Format(strSelect, new object[5]{impaginatedFieldList, strWhereBw, strOrderBy, strOrderByOut, condition});
		        }
		        else if (move == MoveTo.Last)
		        {
		            // Last has no key bound. The {1} argument is passed but not used by this
		            // format string, so only the caller's condition filters the rows.
		            strSelect = "SELECT " + impaginatedFieldList + " FROM (" + strSelect + "{0} FROM " + DataBase.BeginDelimiter + tableName + DataBase.EndDelimiter + " WHERE ({4}) ORDER BY {2}" + limit + ") T " + agg + " ORDER BY {3}";
		            strWhereBw = MakeWhereBwInternal(tableName, keyNames, decodes, 0, bwValues);
		            strSelect = string.Format(strSelect, new object[5]{impaginatedFieldList, strWhereBw, strOrderBy, strOrderByOut, condition});
		        }
		        else
		        {
		            // Forward moves and Current share one template where both inner and outer
		            // ORDER BY are ascending, so {2} appears twice and the condition is
		            // placeholder {3}.
		            strSelect = "SELECT " + impaginatedFieldList + " FROM (" + strSelect + " {0} FROM " + DataBase.BeginDelimiter + tableName + DataBase.EndDelimiter + " WHERE ({1}) AND ({3}) ORDER BY {2}" + limit + ") T " + agg + " ORDER BY {2}";
		            if ((move == MoveTo.Next) || (move == MoveTo.NextIncludeCurrent))
		            {
		                strWhereBw = MakeWhereFwInternal(tableName, keyNames, decodes, 0, bwValues);
		                if (move == MoveTo.NextIncludeCurrent)
		                {
		                    strWhereBw += " OR " + MakeWhereStandByKeyInternal(tableName, keyNames, decodes, bwValues);
		                }
		            }
		            else
		            {
		                strWhereBw = TableUtil.MakeWhereStand(tableName, keyNames, decodes, 0, bwValues);
		            }
		            strSelect = string.Format(strSelect, new object[4]{impaginatedFieldList, strWhereBw, strOrderByOut, condition});
		        }
		    }

		    // Parameters are built only for moves that produced a bound clause. With null
		    // keyNames, parameters stays an empty array.
		    if (keyNames != null)
		    {
		        DbParameter[] param = new DbParameter[keyNames.Length];
		        if (!string.IsNullOrEmpty(strWhereBw))
		        {
		            if ((move == MoveTo.Last) || (move == MoveTo.First))
		            {
		                param = new DbParameter[0];
		            }
		            else
		            {
		                for (int k = 0; k <= keyNames.Length - 1; k++)
		                {
		                    // A DBNull key value gets no parameter, because the WHERE builders
		                    // render that key as "is null" and never reference its @P name.
		                    if ((bwValues != null) && (bwValues[k] != DBNull.Value))
		                    {
		                        // The parameter starts as AnsiString. When a value is present, its
		                        // DbType is replaced with the type mapped from the value's runtime
		                        // type.
		                        DbParameter dbParameter = ParameterUtility.GetParameter<DbParameter>("P" + k, DbType.AnsiString, bwValues[k]);
		                        if ((bwValues[k] != null) && (bwValues[k] != DBNull.Value))
		                        {
		                            dbParameter.DbType = DbTypeMapper.ToDbType(bwValues[k].GetType());
		                        }
		                        param[k] = dbParameter;
		                        param[k].SourceColumn = keyNames[k];
		                    }
		                }
		            }
		        }

		        // Itemize the pars array
		        if (param.Length != 0)
		        {      
		            // Check for not defined parameters
		            int numberEmptyParams = 0;
		            // Nulls left by skipped DBNull keys are removed so the array handed to the
		            // command is dense. For example, slots [P0, null, P2] become [P0, P2].
		            foreach (DbParameter p in param)
		            {
		                if (p == null)
		                {
		                    numberEmptyParams++;
		                }
		            }
		            if (numberEmptyParams > 0)
		            {
		                DbParameter[] newpars = new DbParameter[param.Length - numberEmptyParams];
		                numberEmptyParams = 0;
		                for (int k = 0; k < newpars.Length; k++)
		                {
		                    // Skips over runs of null slots so that each new element takes the
		                    // next non-null parameter in its original order.
		                    while ((k + numberEmptyParams < param.Length) && (param[k + numberEmptyParams] == null))
		                    {
		                        numberEmptyParams++;
		                    }
		                    if (k < newpars.Length)
		                    {
		                        newpars[k] = param[k + numberEmptyParams];
		                    }
		                }
		                param = newpars;
		            }

		            // Search and replace old find strings
		            for (int k = 0; k < param.Length; k++)
		            {
		                if (param[k] != null)
		                {
		                    // After compaction, "@P" + k is replaced by the name of the parameter
		                    // now at index k. This depends on how GetParameter names parameters,
		                    // and on "@P1" not matching inside "@P10".
		                    strSelect = strSelect.Replace("@P" + k, param[k].ParameterName);
		                }
		            }
		        }
		        parameters = param;
		    }

		    // Callers receive the condition with "1=1" substituted when the input was empty. The
		    // SQL text and parameters come back through the out arguments.
		    return condition;
		}

		/// <summary>
		/// Creates the DataReader for the select command with where condition, fields definition and a where condition to the query.
		/// </summary>
		/// <param name="move">Moving command for the select to go next, previous, etc.</param>
		/// <param name="impaginatedFieldList">Full field list name for the select command.</param>
		/// <param name="keyNames">Array of the field names</param>
		/// <param name="decodes">Dictionary of the associated field where key insert the original field and value the associated field.</param>
		/// <param name="minValues">Minimum values of the keys.</param>
		/// <param name="maxValues">Maximum values of the keys.</param>
		/// <param name="numberOfRows">Number of the rows top select.</param>
		/// <param name="tableName">Name of the table.</param>
		/// <param name="condition">Condition for the where clause.</param>
		/// <returns>Data reader for the select.</returns>
		internal static DbDataReader GetDataReaderInternal(MoveTo move, string impaginatedFieldList, string[] keyNames,
		    Dictionary<string, AssociatedField> decodes, Object[] minValues, Object[] maxValues, int numberOfRows,
		    string tableName, string condition)
		{

		    // Ownership of the command's connection passes to the returned reader through
		    // CloseConnection, so closing the reader closes the connection.
		    DbCommand command = TableUtil.GetCommand(move, impaginatedFieldList, keyNames, decodes, minValues, maxValues, numberOfRows, tableName, condition);
		    try
		    {
		        if (command != null)
		        {
		            string strComClone = command.CommandText;
		            // The filtered text is overwritten by the next line, so the command runs its
		            // unfiltered text. Only the call to FilterCommandInternal itself still takes
		            // effect.
		            command.CommandText = InternalDataBaseUtility.FilterCommandInternal(strComClone);
		            command.CommandText = strComClone;
		            return command.ExecuteReader(CommandBehavior.CloseConnection);
		        }
		    }
			catch (Exception ex)
			{
				// Errors are not thrown to the caller. The exception is stored in
				// DataBase.DbError, the connection is disposed or closed depending on the
				// DoDisposeClosingConnections setting, and null is returned.
				DataBase.DbError = ex;
				try
				{
				    if (command != null)
				    {
				        if (DataBase.DoDisposeClosingConnections)
				        {
				            command.Connection.Dispose();
				        }
				        else
				        {
				            command.Connection.Close();
				        }
				    }
				}
				catch (Exception)
				{
				    return null;
				}
				return null;
			}
		    // A null command also yields null without recording an error.
		    return null;
		}

		/// <summary>
		/// Counts number of rows in a table with it parameterized query.
		/// </summary>
		/// <param name="tableName">Table name.</param>
		/// <param name="condition">Condition for the where clause.</param>
		/// <param name="parameters">Query parameters.</param>
		/// <returns>Number of records in the table.</returns>
		internal static int GetRowCountInternal(ref string tableName, ref string condition, DbParameter[] parameters)
		{
            if (string.IsNullOrEmpty(condition))
            {
                condition = "1=1";
            }
            // The table name is inserted between the configured delimiters through {0}. When
            // tableName holds a full "SELECT ... FROM ... WHERE ... ORDER BY" text, the code below
            // rewrites it before it is used.
            string strSql = "SELECT COUNT(*) FROM " + DataBase.BeginDelimiter + "{0}" + DataBase.EndDelimiter;

            if (DataBase.ProviderName == "System.Data.SqlClient")
            {
                // The alias follows the delimited name, so for System.Data.SqlClient the counted
                // source is named CountTab.
                strSql = strSql + " CountTab ";
            }

            // Converting for count select
            int idxWs = tableName.LastIndexOf(" WHERE ");
            int idxOb = tableName.LastIndexOf(" ORDER BY ");
            // The rewrite runs only when tableName contains both " WHERE " and " ORDER BY " and no
            // extra condition was given. Bracketed alias references in its WHERE part are replaced
            // by the source expressions defined in its select list.
            if ((idxWs >= 0) && (idxOb >= 0) && (condition == "1=1"))
            {
                // Extracting the where clause
                string extWhere = tableName.Substring(idxWs + 6, idxOb - idxWs - 6);

                // Isolating the first table name
                string tableNameI = tableName.Substring(tableName.LastIndexOf(" FROM ") + 6);
                // Keeps only the first word after the last " FROM " as the base table name.
                for (int i = 0; i < tableNameI.Length; i++)
                {
                    if (tableNameI[i] == ' ')
                    {
                        tableNameI = tableNameI.Substring(0, i);
                        break;
                    }
                }
                string newWhere = extWhere;
                // Extraccion de las tablas
                string[] tables = tableName.Substring(7, tableName.LastIndexOf(" FROM ") - 7).Trim().Split(new char[] { ',' });
                for (int i = 0; i < tables.Length; i++)
                {
                    tables[i] = tables[i].Trim();
                    string[] tabRelations = new string[2];
                    tabRelations[0] = tables[i].Substring(0, tables[i].LastIndexOf(" AS "));
                    // An item that begins with the base table name has that name and the following
                    // separator character removed. For example, "Orders.Total AS T" with base
                    // table "Orders" becomes "Total".
                    if (tabRelations[0].Substring(0, tableNameI.Length) == tableNameI)
                    {
                        tabRelations[0] = tabRelations[0].Substring(tableNameI.Length + 1);
                    }
                    tabRelations[1] = tables[i].Substring(tables[i].LastIndexOf(" AS ") + 4);
                    if (newWhere.LastIndexOf(tabRelations[1]) >= 0)
                    {
                        newWhere = newWhere.Replace(DataBase.BeginDelimiter + tabRelations[1] + DataBase.EndDelimiter, tabRelations[0]);
                    }
                }
                // Every occurrence of the original WHERE text within tableName is replaced with
                // the rewritten version.
                tableName = tableName.Replace(extWhere, newWhere);
            }
            string command = string.Format(strSql + " WHERE ({1})", tableName, condition);
            // A null or DBNull scalar is handled by DbConvert.ToInt32 and not by this code.
            return DbConvert.ToInt32(ScalarUtility.GetScalar<object>(command, CommandType.Text, parameters));
		}

		/// <summary>
		/// Join multiple query parameter arrays to single array.
		/// </summary>
		/// <param name="firstsParameters">First parameter array.</param>
		/// <param name="secondsParameters">Second parameter array.</param>
		/// <returns>The joined parameter array.</returns>
		internal static DbParameter[] JoinParametersInternal(DbParameter[] firstsParameters, DbParameter[] secondsParameters)
		{
		    int numberOfParameters = 0;
		    if (firstsParameters != null)
		    {
		        numberOfParameters += firstsParameters.Length;
		    }
		    else
		    {
		        // A null array on either side returns the other array itself, not a copy, and two
		        // nulls return null.
		        return secondsParameters;
		    }
		    if (secondsParameters != null)
		    {
		        numberOfParameters += secondsParameters.Length;
		    }
		    else
		    {
		        return firstsParameters;
		    }
		    DbParameter[] parameters = new DbParameter[numberOfParameters];
		    int i = 0;
            // i continues past the first array so that the second array is appended directly after
            // it. For example, lengths 2 and 3 give indexes 0–1 and 2–4.
            for (; i < firstsParameters.Length; i++)
		    {
		        parameters[i] = firstsParameters[i];
		    }
            for (int j = 0; j < secondsParameters.Length; j++)
		    {
                parameters[i + j] = secondsParameters[j];
		    }
		    return parameters;
		}

		/// <summary>
		/// Make field list for a select command.
		/// </summary>
		/// <param name="keyNames">The string array of the fields names.</param>
		/// <returns>The full field string composed.</returns>
		internal static string MakeFieldListInternal(string[] keyNames)
		{
		    string fieldList = string.Empty;
		    for (int i = 0; i < keyNames.Length; i++)
		    {
		        if (i != keyNames.Length - 1)
		        {
		            // A name is wrapped in delimiters only when delimiters are configured and the
		            // name neither starts with the begin delimiter nor ends with the end
		            // delimiter. Already quoted names pass through unchanged.
		            fieldList = fieldList +
		                        ((DataBase.BeginDelimiter != "") && !keyNames[i].StartsWith(DataBase.BeginDelimiter) &&
		                         !keyNames[i].EndsWith(DataBase.EndDelimiter)
		                             ? DataBase.BeginDelimiter + keyNames[i] + DataBase.EndDelimiter + ", "
		                             : keyNames[i] + ", ");
		        } else
		        {
		            fieldList = fieldList +
		                        ((DataBase.BeginDelimiter != "") && !keyNames[i].StartsWith(DataBase.BeginDelimiter) &&
		                         !keyNames[i].EndsWith(DataBase.EndDelimiter)
		                             ? DataBase.BeginDelimiter + keyNames[i] + DataBase.EndDelimiter
		                             : keyNames[i]);
		        }
		    }

		    return fieldList;
		}

		/// <summary>
		/// Make order string field list for a select command.
		/// </summary>
		/// <param name="keyNames">The string array of the ordering fields names.</param>
		/// <param name="orderingType">Ordering type.</param>
		/// <returns>The full order field string composed.</returns>
		internal static string MakeOrderByInternal(string[] keyNames, OrderType orderingType)
		{
		    string fieldList = string.Empty;
		    for (int i = 0; i < keyNames.Length; i++)
		    {
		        if (i != keyNames.Length - 1)
		        {
		            // Unlike MakeFieldListInternal, this always wraps each name in delimiters,
		            // even names that are already delimited.
		            fieldList = fieldList + DataBase.BeginDelimiter + keyNames[i] + DataBase.EndDelimiter +
		                        (orderingType == OrderType.Ascending ? "" : " DESC") + ", ";
		        }
		        else
		        {
		            fieldList = fieldList + DataBase.BeginDelimiter + keyNames[i] + DataBase.EndDelimiter +
		                        (orderingType == OrderType.Ascending ? "" : " DESC");
		        }
		    }

		    return fieldList;
		}

		/// <summary>
		/// Make a where condition based on comparison type.
		/// </summary>
		/// <param name="tableName">Name of the table.</param>
		/// <param name="keyNames">Fields names used for compare.</param>
		/// <param name="decodes">Dictionary of the associated field where key insert the original field and value the associated field.</param>
		/// <param name="comparisonType">The comparison type.</param>
		/// <returns>Where clause condition.</returns>
		internal static string MakeWhereInternal(string tableName, string[] keyNames, Dictionary<string, AssociatedField> decodes, CompareType comparisonType)
		{
		    string strWhere = string.Empty;
		    string strCompareOp = string.Empty;
		    switch (comparisonType)
		    {
		        case CompareType.Equal:
		            strCompareOp = " = ";
		            break;
		        case CompareType.NotEqual:
		            strCompareOp = " != ";
		            break;
		        case CompareType.Greater:
		            strCompareOp = " > ";
		            break;
		        case CompareType.Lower:
		            strCompareOp = " < ";
		            break;
		        case CompareType.GreaterEqual:
		            strCompareOp = " >= ";
		            break;
		        case CompareType.LowerEqual:
		            strCompareOp = " <= ";
		            break;
		        case CompareType.IsNull:
		            strCompareOp = " IS NULL";
		            break;
		        case CompareType.IsNotNull:
		            strCompareOp = " IS NOT NULL";
		            break;
		        // An unknown comparison type leaves the operator empty, so field names are joined
		        // to "@Pk" with no operator between them.
		        default:
		            break;
		    }

		    for (int k = 0; k < keyNames.Length; k++)
		    {
		        if ((comparisonType != CompareType.IsNull) && (comparisonType != CompareType.IsNotNull))
		        {
		            // The @P index equals the key's position, which must match the parameter
		            // numbering built in GetCommandTextAndParametersInternal.
		            strWhere = strWhere + DataBase.BeginDelimiter + tableName + DataBase.EndDelimiter + "." + DataBase.BeginDelimiter + TableUtil.GetOriginalFieldName(keyNames[k], decodes) + DataBase.EndDelimiter + strCompareOp + "@P" + k;
		        } else
		        {
		            strWhere = strWhere + DataBase.BeginDelimiter + tableName + DataBase.EndDelimiter + "." + DataBase.BeginDelimiter + TableUtil.GetOriginalFieldName(keyNames[k], decodes) + DataBase.EndDelimiter + strCompareOp;
		        }
		        if (k != keyNames.Length - 1)
		        {
		            strWhere += " AND ";
		        }
		    }
		    if (strWhere != "")
		    {
		        return strWhere;
		    } else
		    {
		        // An empty key list yields "1=1" so the clause stays valid SQL.
		        return "1=1";
		    }
		}
		
		/// <summary>
		/// Make a where condition for a backward query of the table.
		/// </summary>
		/// <param name="tableName">Name of the table.</param>
		/// <param name="keyNames">Fields names used for compare.</param>
		/// <param name="decodes">Dictionary of the associated field where key insert the original field and value the associated field.</param>
		/// <param name="level">Tracking level for recursion.</param>
		/// <param name="values">Keys values for comparision.</param>
		/// <returns>Where clause condition for the backward query.</returns>
		internal static string MakeWhereBwInternal(string tableName, string[] keyNames, Dictionary<string, AssociatedField> decodes,
		    int level, Object[] values)
		{
		    string strRecSubPart = string.Empty;
		    // Posicion para el primer arreglo de Where
		    if (level == 0)
		    {
		       if (keyNames.Length > 1)
		       {
		            // When the first key value is DBNull, its "<" test is dropped, so the text
		            // begins with " OR (". Later levels use "is null" for DBNull equality parts.
		            if ((values != null) && (values.Length >= 1) && (values[0] == DBNull.Value))
		            {
		                strRecSubPart = "";
		            }
		            else
		            {
		                strRecSubPart = strRecSubPart + DataBase.BeginDelimiter + tableName + DataBase.EndDelimiter + "." + DataBase.BeginDelimiter + TableUtil.GetOriginalFieldName(keyNames[0], decodes) + DataBase.EndDelimiter + " < @P0";
		            }
		            // The recursive part supplies its own closing parentheses, and the final level
		            // adds the last ")".
		            strRecSubPart = strRecSubPart + " OR (" + MakeWhereBwInternal(tableName, keyNames, decodes, level + 1, values);
		            return strRecSubPart;
		        }
		        else
		        {
		            if ((values != null) && (values.Length >= 1) && (values[0] == DBNull.Value))
		            {
		                strRecSubPart = "";
		            }
		            else
		            {
		                strRecSubPart = strRecSubPart + DataBase.BeginDelimiter + tableName + DataBase.EndDelimiter + "." + DataBase.BeginDelimiter + TableUtil.GetOriginalFieldName(keyNames[0], decodes) + DataBase.EndDelimiter + " < @P0";
		            }
		        }
		    }
		    else
		    {
		        // Creando las demas testas del Where
		        for (int k = 0; k <= (level); k++)
		        {
		            if (k < level)
		            {
		                if ((values != null) && (values.Length > k) && (values[k] == DBNull.Value))
		                {
		                    strRecSubPart = strRecSubPart + DataBase.BeginDelimiter + tableName + DataBase.EndDelimiter + "." + DataBase.BeginDelimiter + TableUtil.GetOriginalFieldName(keyNames[k], decodes) + DataBase.EndDelimiter + " is null";
		                }
		                else
		                {
		                    strRecSubPart = strRecSubPart + DataBase.BeginDelimiter + tableName + DataBase.EndDelimiter + "." + DataBase.BeginDelimiter + TableUtil.GetOriginalFieldName(keyNames[k], decodes) + DataBase.EndDelimiter + " = @P" + k;
		                }
		                strRecSubPart += " AND ";
		            }
		            else
		            {
		                if ((values != null) && (values.Length > k) && (values[k] == DBNull.Value))
		                {
		                    // A DBNull value at the deciding level discards the equality prefix
		                    // that was built for this level.
		                    strRecSubPart = "";
		                }
		                else
		                {
		                    strRecSubPart = strRecSubPart + DataBase.BeginDelimiter + tableName + DataBase.EndDelimiter + "." + DataBase.BeginDelimiter + TableUtil.GetOriginalFieldName(keyNames[k], decodes) + DataBase.EndDelimiter + " < @P" + k;
		                }
		                if (level + 1 >= keyNames.Length)
		                {
		                    strRecSubPart += ")";
		                }
		                else
		                {
		                    // Deeper levels recurse through TableUtil.MakeWhereBw and not directly
		                    // through this method.
		                    strRecSubPart = strRecSubPart + ") OR (" + TableUtil.MakeWhereBw(tableName, keyNames, decodes, level + 1, values);
		                }
		                return strRecSubPart;
		            }
		        }
		    }
		    if (strRecSubPart != "")
		    {
		        return strRecSubPart;
		    }
		    else
		    {
		        return "1=1";
		    }
		}
		
		/// <summary>
		/// Make a where condition for a forward query of the table.
		/// </summary>
		/// <param name="tableName">Name of the table.</param>
		/// <param name="keyNames">Fields names used for compare.</param>
		/// <param name="decodes">Dictionary of the associated field where key insert the original field and value the associated field.</param>
		/// <param name="level">Tracking level for recursion.</param>
		/// <param name="values">Keys values for comparision.</param>
		/// <returns>Where clause condition for the forward query.</returns>
		internal static string MakeWhereFwInternal(string tableName, string[] keyNames, Dictionary<string, AssociatedField> decodes,
		    int level, Object[] values)
		{
		    string strRecSubPart = string.Empty;
		    // Posicion para el primer arreglo de Where
		    if (level == 0)
		    {
		       if (keyNames.Length > 1)
		       {
		           if ((values != null) && (values.Length >= 1) && (values[0] == DBNull.Value))
		            {
		                strRecSubPart = "";
		            }
		            else
		            {
		                strRecSubPart = strRecSubPart + DataBase.BeginDelimiter + tableName + DataBase.EndDelimiter + "." + DataBase.BeginDelimiter + TableUtil.GetOriginalFieldName(keyNames[0], decodes) + DataBase.EndDelimiter + " > @P0";
		            }
		           strRecSubPart = strRecSubPart + " OR (" + MakeWhereFwInternal(tableName, keyNames, decodes, level + 1, values);
		            return strRecSubPart;
		        }
		        else
		        {
		            if ((values != null) && (values.Length >= 1) && (values[0] == DBNull.Value))
		            {
		                strRecSubPart = "";
		            }
		            else
		            {
		                strRecSubPart = strRecSubPart + DataBase.BeginDelimiter + tableName + DataBase.EndDelimiter + "." + DataBase.BeginDelimiter + TableUtil.GetOriginalFieldName(keyNames[0], decodes) + DataBase.EndDelimiter + " > @P0";
		            }
		        }
		    }
		    else
		    {
		        // Creando las demas testas del Where
		        for (int k = 0; k <= (level); k++)
		        {
		            if (k < level)
		            {
		                if ((values != null) && (values.Length > k) && (values[k] == DBNull.Value))
		                {
		                    strRecSubPart = strRecSubPart + DataBase.BeginDelimiter + tableName + DataBase.EndDelimiter + "." + DataBase.BeginDelimiter + TableUtil.GetOriginalFieldName(keyNames[k], decodes) + DataBase.EndDelimiter + " is null";
		                }
		                else
		                {
		                    strRecSubPart = strRecSubPart + DataBase.BeginDelimiter + tableName + DataBase.EndDelimiter + "." + DataBase.BeginDelimiter + TableUtil.GetOriginalFieldName(keyNames[k], decodes) + DataBase.EndDelimiter + " = @P" + k;
		                }
		                strRecSubPart += " AND ";
		            }
		            else
		            {
		                if ((values != null) && (values.Length > k) && (values[k] == DBNull.Value))
		                {
		                    strRecSubPart = "";
		                }
		                else
		                {
		                    strRecSubPart = strRecSubPart + DataBase.BeginDelimiter + tableName + DataBase.EndDelimiter + "." + DataBase.BeginDelimiter + TableUtil.GetOriginalFieldName(keyNames[k], decodes) + DataBase.EndDelimiter + " > @P" + k;
		                }
		                if (level + 1 >= keyNames.Length)
		                {
		                    strRecSubPart += ")";
		                }
		                else
		                {
		                    strRecSubPart = strRecSubPart + ") OR (" + TableUtil.MakeWhereFw(tableName, keyNames, decodes, level + 1, values);
		                }
		                return strRecSubPart;
		            }
		        }
		    }
		    if (strRecSubPart != string.Empty)
		    {
		        return strRecSubPart;
		    } else
		    {
		        return "1=1";
		    }
		}

		/// <summary>
		/// Make a where condition for a query to select a current reader (Current selection).
		/// </summary>
		/// <param name="tableName">Name of the table.</param>
		/// <param name="keyNames">Fields names used for compare.</param>
		/// <param name="decodes">Dictionary of the associated field where key insert the original field and value the associated field.</param>
		/// <param name="level">Tracking level for recursion.</param>
		/// <param name="values">Keys values for comparision.</param>
		/// <returns>Where clause condition for the selection.</returns>
		internal static string MakeWhereStandInternal(string tableName, string[] keyNames, Dictionary<string, AssociatedField> decodes,
		    int level, Object[] values)
		{
		    string strRecSubPart = string.Empty;
		    // Posicion para el primer arreglo de Where
		    if (level == 0)
		    {
		        if (keyNames.Length > 1)
		        {
		            if ((values != null) && (values.Length >= 1) && (values[0] == DBNull.Value))
		            {
		                // A DBNull first key value selects every row where that key is not null,
		                // in place of a comparison.
		                strRecSubPart = strRecSubPart + DataBase.BeginDelimiter + tableName + DataBase.EndDelimiter + "." + DataBase.BeginDelimiter + TableUtil.GetOriginalFieldName(keyNames[0], decodes) + DataBase.EndDelimiter + " is not null";
		            }
		            else
		            {
		                strRecSubPart = strRecSubPart + DataBase.BeginDelimiter + tableName + DataBase.EndDelimiter + "." + DataBase.BeginDelimiter + TableUtil.GetOriginalFieldName(keyNames[0], decodes) + DataBase.EndDelimiter + " > @P0";
		            }
		            strRecSubPart = strRecSubPart + " OR (" + MakeWhereStandInternal(tableName, keyNames, decodes, level + 1, values);
		            return strRecSubPart;
		        }
		        else
		        {
		            if ((values != null) && (values.Length >= 1) && (values[0] == DBNull.Value))
		            {
		                strRecSubPart = "";
		            }
		            else
		            {
		                strRecSubPart = strRecSubPart + DataBase.BeginDelimiter + tableName + DataBase.EndDelimiter + "." + DataBase.BeginDelimiter + TableUtil.GetOriginalFieldName(keyNames[0], decodes) + DataBase.EndDelimiter + " >= @P0";
		            }
		        }
		    }
		    else
		    {
		        // Creando las demas testas del Where
		        for (int k = 0; k <= (level); k++)
		        {
		            if (k < level)
		            {
		                if ((values != null) && (values.Length > k) && (values[k] == DBNull.Value))
		                {
		                    strRecSubPart = strRecSubPart + DataBase.BeginDelimiter + tableName + DataBase.EndDelimiter + "." + DataBase.BeginDelimiter + TableUtil.GetOriginalFieldName(keyNames[k], decodes) + DataBase.EndDelimiter + " is null";
		                }
		                else
		                {
		                    strRecSubPart = strRecSubPart + DataBase.BeginDelimiter + tableName + DataBase.EndDelimiter + "." + DataBase.BeginDelimiter + TableUtil.GetOriginalFieldName(keyNames[k], decodes) + DataBase.EndDelimiter + " = @P" + k;
		                }
		                strRecSubPart += " AND ";
		            }
		            else
		            {
		                if ((values != null) && (values.Length > k) && (values[k] == DBNull.Value))
		                {
		                    strRecSubPart = "";
		                }
		                else
		                {
		                    // ">=" is used only at the final key level, so the current row itself
		                    // is included exactly once.
		                    strRecSubPart = strRecSubPart + DataBase.BeginDelimiter + tableName + DataBase.EndDelimiter + "." + DataBase.BeginDelimiter + TableUtil.GetOriginalFieldName(keyNames[k], decodes) + DataBase.EndDelimiter + (level == keyNames.Length - 1 ? " >= @P" : " > @P") + k;
		                }
		                if (level + 1 >= keyNames.Length)
		                {
		                    strRecSubPart += ")";
		                }
		                else
		                {
		                    strRecSubPart = strRecSubPart + ") OR (" + TableUtil.MakeWhereStand(tableName, keyNames, decodes, level + 1, values);
		                }
		                return strRecSubPart;
		            }
		        }
		    }
		    if (strRecSubPart != "")
		    {
		        return strRecSubPart;
		    } else
		    {
		        return "1=1";
		    }
		}

		/// <summary>
		/// Make a where condition for a query to select a current reader (Current selection).
		/// </summary>
		/// <param name="tableName">Name of the table.</param>
		/// <param name="keyNames">Fields names used for compare.</param>
		/// <param name="decodes">Dictionary of the associated field where key insert the original field and value the associated field.</param>
		/// <param name="values">Keys values for comparision.</param>
		/// <returns>Where clause condition for the selection.</returns>
        internal static string MakeWhereStandByKeyInternal(string tableName, string[] keyNames, Dictionary<string, AssociatedField> decodes, Object[] values)
		{
		    // Builds an exact-match clause for the row's full key. For example, (A,B) with B null
		    // gives " (A=@P0 AND B IS NULL ) ". values must have at least as many items as
		    // keyNames.
		    string strRecSubPart = " (";
		    if (keyNames != null)
		    {
		        for (int k = 0; k < keyNames.Length; k++)
		        {
		            strRecSubPart = strRecSubPart + DataBase.BeginDelimiter + tableName + DataBase.EndDelimiter + "." + DataBase.BeginDelimiter + TableUtil.GetOriginalFieldName(keyNames[k], decodes) + DataBase.EndDelimiter;
		            // null and DBNull both become IS NULL. No parameter is created for DBNull, but
		            // a plain null value still gets one.
		            strRecSubPart += ((values[k] == null) || (values[k] == DBNull.Value) ? " IS NULL " : "=@P" + k);
		            if (k != keyNames.Length - 1)
		            {
		                strRecSubPart += " AND ";
		            }
		            else
		            {
		                strRecSubPart += ") ";
		            }
		        }
		    }
		    return strRecSubPart;
		}
    }
}
