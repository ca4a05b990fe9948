using System;
using System.Collections.Generic;
using System.Data;
using System.Data.Common;
using System.Text;
using DataLibrary.Collections;
using DataLibrary.HelperClasses;

namespace DataLibrary.DataAccess.Utility
{
    /// <summary>
    /// This class handles manipulation of names and objects in relation to DbParameter objects.
    /// </summary>
    public class ParameterManipulation
    {
        /// <summary>
        /// Gets the parameter string describing a given paraemter
        /// </summary>
        /// <param name="parameters">The parameters which to describe</param>
        /// <returns>Parameters description</returns>
        public static string GetStringDescribingParameters(params DbParameter[] parameters)
        {
            StringBuilder sb = new StringBuilder();

            foreach (DbParameter parameter in parameters)
            {
                // DBNull values appear as [NULL] so they stand apart from empty strings in the
                // log.
                sb.AppendFormat("Name: {0}, Value: {1};", parameter.ParameterName, parameter.Value == DBNull.Value ? "[NULL]" : parameter.Value);
            }

            return sb.ToString();
        }

        /// <summary>
        /// Gets the where condition representing a list
        /// </summary>
        /// <param name="values">List of possible values in the IN condition</param>
        public static string GetWhereWithIn(params object[] values)
        {
            return GetWhereWithIn(0, values);
        }

        /// <summary>
        /// Gets the where condition representing a list
        /// </summary>
        /// <param name="startIndex">Start index of the string format</param>
        /// <param name="values">List of possible values in the IN condition</param>
        public static string GetWhereWithIn(int startIndex, params object[] values)
        {
            // Builds format placeholders, not values; for example startIndex 2 with three values
            // gives " ({2}, {3}, {4}) ".
            string result = " (";

            if (values == null || values.Length == 0)
            {
                // We have an empty list, so we cannot group them in a where condition.
                return " (1=1) ";
            }

            for (int i = 0; i < values.Length; i++)
            {
                result = result + "{" + (startIndex + i).ToString() + "}";
                if (i < values.Length - 1)
                {
                    result += ", ";
                }
            }

            result += ") ";

            return result;
        }

        /// <summary>
        /// Turns each '?' in commandText into a named parameter. The column before each '?' is read
        /// from the text and matched against values, which are consumed and removed as they are
        /// used. Throws when no column can be matched.
        /// </summary>
        public static DbParameter[] MakeCommandParameters(ref string commandText, List<Triplet> values)
        {
            List<DbParameter> result = new List<DbParameter>();
            // Empty pieces are dropped, so "??" counts as one marker and a leading '?' adds no
            // column.
            string[] split = commandText.Split(new string[] { "?" }, StringSplitOptions.RemoveEmptyEntries);

            //go from the next-to-the-last item onwards to find its columnName
            for (int i = 0; i < (commandText.EndsWith("?", StringComparison.Ordinal) ? split.Length : split.Length - 1); i++)
            {
                split[i] = split[i].Trim();
                int index = split[i].Length - 1;
                bool parameterAdded = false;

                //before a ? there can be either a parenthesis, or > or < or = or , or the word LIKE
                while (split[i][index] == ',' || split[i][index] == '(' || split[i][index] == '<' || split[i][index] == '>' || split[i][index] == '=' || (split[i].Substring(index).Length >= 5 && split[i].Substring(index, 5).ToUpper() == " LIKE"))
                {
                    if (split[i][index] == '(' && split[i].ToUpper().LastIndexOf(" IN") >= 0) //case WHERE col IN (?)
                    {
                        // For "col IN (?", everything from the last " IN" on is cut off, so the
                        // text ends with the column name.
                        split[i] = split[i].Substring(0, split[i].ToUpper().LastIndexOf(" IN"));
                        index = -1; //no need to check anything else
                        break;
                    }

                    if (split[i][index] == ',') //case WHERE col IN (?, ?, ?)
                    {
                        // For each later "?, " inside an IN list, the next value is added under
                        // the previous parameter's column and type.
                        if (values.Count > 0)
                        {
                            // We are here if the first parameter has a name.
                            object value0 = null;
                            int value0Index = int.MinValue;

                            //add the first IN item
                            if (values.Count > 0)
                            {
                                value0 = values[0].Value;
                                value0Index = 0; //store this because we'll delete it after all
                            }

                            if (values[values.Count - 1].ColumnName == null)
                            {
                                // Stops at j > 1, so entries 0 and 1 keep their own names.
                                for (int j = values.Count - 1; j > 1; j--)
                                {
                                    values[j].DbType = values[j - 1].DbType;
                                    values[j].ColumnName = values[j - 1].ColumnName;
                                }
                            }

                            if (value0Index != int.MinValue)
                            {
                                values.RemoveAt(value0Index);
                            }

                            // Relies on a parameter already existing for the first IN item; a
                            // leading ", ?" would index result at -1.
                            ParameterUtility.AddParameter(result, value0, result[result.Count - 1].DbType, result[result.Count - 1].SourceColumn, i);
                        }
                        else
                        {
                            //when the call comes from the new ExecuteNonQuery(string commandText)
                            ParameterUtility.AddParameter(result, result[result.Count - 1].Value, result[result.Count - 1].DbType, result[result.Count - 1].SourceColumn, i);
                        }

                        parameterAdded = true;
                        break;
                    }
                    else
                    if (split[i].Substring(index).Length >= 5 && split[i].Substring(index, 5).ToUpper() == " LIKE") //case WHERE col LIKE ?
                    {
                        index -= 5;
                    }
                    else
                    {
                        index--;
                    }
                }

                if (parameterAdded)
                {
                    continue;
                }

                if (index >= 0)
                {
                    //remove anything after the index
                    split[i] = split[i].Substring(0, index + 1).Trim();
                }

                //find the last space. If found search backwards for the first non-space
                for (int j = split[i].Length - 1; j >= 0; j--)
                {
                    //special treatment for " LIKE"
                    if (split[i].Substring(j).Length >= 5 && split[i].Substring(j, 5).ToUpper() == " LIKE")
                    {
                        split[i] = split[i].Substring(0, j);
                        j = split[i].Length;
                        continue;
                    }

                    if (split[i][j] == ' ' || split[i][j] == '.' || split[i][j] == ',' || split[i][j] == '(')
                    {
                        // Column names are compared after upper-casing, so a lower-case value name
                        // only matches when the comparison ignores case.
                        string columnName = split[i].Substring(j + 1).Trim().ToUpper();

                        //search the columnName in the values List 
                        //if found remove it
                        bool found = false;
                        for (int k = 0; k < values.Count; k++)
                        {
                            if (string.Compare(values[k].ColumnName, columnName, DataBase.ConvertNamesToUpperCase) == 0)
                            {
                                ParameterUtility.AddParameter(result, values[k].Value, values[k].DbType, values[k].ColumnName, i);
                                found = true;
                                values.RemoveAt(k);
                                break;
                            }
                        }

                        //if not found in the values list then use the last current item
                        //because this ? may not correspond to the last column updated, since
                        //some columns may not been informed by the user (and only in the commandText)
                        //setted with a value
                        if (!found)
                        {
                            // Reuses the most recent parameter made for the same column, for a
                            // column that appears in the text more than once.
                            for (int k = result.Count - 1; k >= 0; k--)
                            {
                                if (result[k].SourceColumn == columnName)
                                {
                                    ParameterUtility.AddParameter(result, result[k].Value, result[k].DbType, result[k].SourceColumn, i);
                                    found = true;
                                    break;
                                }
                            }
                        }

                        //still not found ?! MUST find something now
                        if (!found)
                        {
                            throw ExceptionThrower.CreateException("Unable to find column!!");
                        }

                        break;
                    }
                }
            }

            for (int i = 0; i < result.Count; i++)
            {
                if (result[i].Value == null)
                {
                    // Null values become DBNull so providers send SQL NULL instead of rejecting a
                    // null value.
                    result[i].Value = DBNull.Value;
                }
            }

            //finally replace the '?' char with the right @ParameterName
            for (int i = result.Count - 1; i >= 0; i--)
            {
                int index = commandText.LastIndexOf("?", StringComparison.Ordinal);
                commandText = commandText.Substring(0, index) + result[i].ParameterName + commandText.Substring(index + 1);
            }

            return result.ToArray();
        }
    }
}
