using System.Data.Common;
using DataLibrary.DataAccess.DataBaseSchema;
using DataLibrary.DataAccess.SimpleDataAccess;
using DataLibrary.DataAccess.Internal;

namespace DataLibrary.DataAccess.Utility
{
    public class WhereBuilder
    {
        /// <summary>
        /// Builds a clause with {n} placeholders numbered from initialOffset. For example, keys A,B
        /// with offset 2 give ({A} = {2} OR ...) AND ({B} = {3} OR ...). This overload does not
        /// turn an empty key list into (1=1).
        /// </summary>
        public static string MakePrimaryKeysWhere(string[] primaryKeys, int initialOffset)
        {
            return MakePrimaryKeysWhere(primaryKeys, (Operators[]) null, initialOffset);
        
        }
        public static string MakePrimaryKeysWhere(string[] primaryKeys, Operators[] operators, int initialOffset)
        {
            return WhereBuilderInternal.MakePrimaryKeysWhereInternal(primaryKeys, operators, initialOffset);
        }

        /// <summary>
        /// Pairs key i with parameterNames[i], and stops at the shorter of the two arrays.
        /// </summary>
        public static string MakePrimaryKeysWhere(string[] primaryKeys, string[] parameterNames)
        {
            return MakePrimaryKeysWhere(primaryKeys, (Operators[]) null, parameterNames);

        }
        public static string MakePrimaryKeysWhere(string[] primaryKeys, Operators[] operators, string[] parameterNames)
        {
            return WhereBuilderInternal.MakePrimaryKeysWhereInternal(primaryKeys, operators, parameterNames);
        }

        public static string MakePrimaryKeysWhere(string[] primaryKeys, DbParameter[] parameters, int initialOffset)
        {
            return MakePrimaryKeysWhere(primaryKeys, (Operators[])null, parameters, initialOffset );

        }

        /// <summary>
        /// Key i is bound to parameters[i + initialOffset], so the array must hold at least
        /// primaryKeys.Length + initialOffset entries.
        /// </summary>
        public static string MakePrimaryKeysWhere(string[] primaryKeys, Operators[] operators, DbParameter[] parameters, int initialOffset )
        {
            return MakePrimaryKeysWhereInternal(primaryKeys, operators, parameters, initialOffset);
        }


        /// <summary>
        /// This copy adds the same (1=1) fallback as the internal version, so an empty key list
        /// still gives a valid WHERE that matches every row.
        /// </summary>
        private static string MakePrimaryKeysWhereInternal(string[] primaryKeys, Operators[] operators, DbParameter[] parameters, int initialOffset )
        {
            string ret = "";
            for (int i = 0; i < primaryKeys.Length; i++)
            {
                string r = ret;
                // This returns a where for comparing a value to null.
                // For example: 
                // (Birds.ID=@ID OR (Birds.ID is null AND @ID is null) )
                // 
                // As you can see it returns the value true both if the value
                // are equal or if the two values are both null. 
                // 
                // Specically not returned is when one is null the other is not
                //
                // So null=null is a match.
                //
                // null!=null not a match. 

                                 
                    if (operators == null || operators[i] == Operators.Equal)
                    {
                        ret = r + "(" + DataBase.BeginDelimiter + primaryKeys[i] + DataBase.EndDelimiter +
                              " = " +
                              parameters[i + initialOffset].ParameterName + " OR (" +
                              DataBase.BeginDelimiter +
                              primaryKeys[i] + DataBase.EndDelimiter + " is null AND " +
                              (parameters[i + initialOffset]).ParameterName + " is null) )";
                    }

                    else if (operators[i] == Operators.NotEqual)
                    {
                        ret = r + "(" + DataBase.BeginDelimiter + primaryKeys[i] + DataBase.EndDelimiter +
                              " != " +
                              parameters[i + initialOffset].ParameterName + " OR (" +
                              DataBase.BeginDelimiter +
                              primaryKeys[i] + DataBase.EndDelimiter + " is null AND " +
                              (parameters[i + initialOffset]).ParameterName + " is not null) OR (" +
                              DataBase.BeginDelimiter +
                              primaryKeys[i] + DataBase.EndDelimiter + " is not null AND " +
                              (parameters[i + initialOffset]).ParameterName + " is null))";
                    }
                    else
                    {
                        ret = r + "(" + DataBase.BeginDelimiter + primaryKeys[i] + DataBase.EndDelimiter +
                              " " + OperatorUtility.ToString(operators[i]) + " " +
                              parameters[i + initialOffset].ParameterName + ")";
                    }
                
                if (i != primaryKeys.Length - 1)
                {
                    ret = ret + " AND ";
                }
            }
            if (ret == "")
            {
                ret = "(1=1)";
            }
            return ret;
        }
    }

    /// <summary>
    /// These builders must emit identical SQL shapes. A change to one of them should be made in all
    /// of them.
    /// </summary>
    internal class WhereBuilderInternal
    {
        internal static string MakePrimaryKeysWhereInternal(string[] primaryKeys, Operators[] operators, int initialOffset)
        {
            string ret = "";
            for (int i = 0; i < primaryKeys.Length; i++)
            {
                 // Declared as object, but string concatenation still yields the same text.
                 object r = ret;
                // This returns a where for comparing a value to null.
                // For example: 
                // (Birds.ID=@ID OR (Birds.ID is null AND @ID is null) )
                // 
                // As you can see it returns the value true both if the value
                // are equal or if the two values are both null. 
                // 
                // Specically not returned is when one is null the other is not
                //
                // So null=null is a match.
                //
                // null!=null not a match. 

                if (operators == null || operators[i] == Operators.Equal)
                    {
                        // The placeholder index i + initialOffset is filled in by the later string
                        // format, so any literal braces in a key name would break that formatting.
                        ret = r + "(" + DataBase.BeginDelimiter + primaryKeys[i] + DataBase.EndDelimiter +
                              " = {" + (i + initialOffset) + "} OR (" + DataBase.BeginDelimiter +
                              primaryKeys[i] + DataBase.EndDelimiter + " is null AND {" + (i + initialOffset) +
                              "} is null) )";
                    }

                    else if (operators[i] == Operators.NotEqual)
                    {
                        ret = r + "(" + DataBase.BeginDelimiter + primaryKeys[i] + DataBase.EndDelimiter +
                              " != {" + (i + initialOffset) + "} OR (" + DataBase.BeginDelimiter +
                              primaryKeys[i] + DataBase.EndDelimiter + " is null AND {" + (i + initialOffset) +
                              "} is not null) OR (" + DataBase.BeginDelimiter +
                              primaryKeys[i] + DataBase.EndDelimiter + " is not null AND {" + (i + initialOffset) +
                              "} is null))";
                    }
                    else
                    {
                        ret = r + "(" + DataBase.BeginDelimiter + primaryKeys[i] + DataBase.EndDelimiter +
                              " " + OperatorUtility.ToString(operators[i]) + " {" + (i + initialOffset) +
                              "})";
                    }
                
                if (i != primaryKeys.Length - 1)
                {
                    ret = ret + " AND ";
                }
            }
            return ret;
        }

        internal static string MakePrimaryKeysWhereInternal(string[] primaryKeys, Operators[] operators, string[] parameterNames)
        {
            string ret = "";
            // Extra keys beyond parameterNames are silently dropped. The " AND " separator is
            // only added between conditions that are actually emitted.
            for (int i = 0; i < primaryKeys.Length && i < parameterNames.Length; i++)
            {             
                string r = ret;
                // This returns a where for comparing a value to null.
                // For example: 
                // (Birds.ID=@ID OR (Birds.ID is null AND @ID is null) )
                // 
                // As you can see it returns the value true both if the value
                // are equal or if the two values are both null. 
                // 
                // Specically not returned is when one is null the other is not
                //
                // So null=null is a match.
                //
                // null!=null not a match. 

                if (operators == null || operators[i] == Operators.Equal)
                {
                    ret = r + "(" + DataBase.BeginDelimiter + primaryKeys[i] + DataBase.EndDelimiter +
                          " = " +
                          parameterNames[i] + " OR (" +
                          DataBase.BeginDelimiter +
                          primaryKeys[i] + DataBase.EndDelimiter + " is null AND " +
                          (parameterNames[i]) + " is null) )";
                }

                else if (operators[i] == Operators.NotEqual)
                {
                    ret = r + "(" + DataBase.BeginDelimiter + primaryKeys[i] + DataBase.EndDelimiter +
                          " != " +
                          parameterNames[i] + " OR (" +
                          DataBase.BeginDelimiter +
                          primaryKeys[i] + DataBase.EndDelimiter + " is null AND " +
                          (parameterNames[i]) + " is not null) OR (" +
                          DataBase.BeginDelimiter +
                          primaryKeys[i] + DataBase.EndDelimiter + " is not null AND " +
                          (parameterNames[i]) + " is null))";
                }
                else
                {
                    // Here no space is added between the operator and the parameter name, unlike
                    // the other overloads.
                    ret = r + "(" + DataBase.BeginDelimiter + primaryKeys[i] + DataBase.EndDelimiter +
                          " " + OperatorUtility.ToString(operators[i]) + parameterNames[i] + ")";
                }
                
                if (i + 1 < primaryKeys.Length && i + 1 < parameterNames.Length)
                {
                    ret = ret + " AND ";
                }
            }
            return ret;
        }

        internal static string MakePrimaryKeysWhereInternal(string[] primaryKeys, Operators[] operators, DbParameter[] parameters, int initialOffset)
        {
            string ret = "";
            for (int i = 0; i < primaryKeys.Length; i++)
            {
                string r = ret;
                // This returns a where for comparing a value to null.
                // For example: 
                // (Birds.ID=@ID OR (Birds.ID is null AND @ID is null) )
                // 
                // As you can see it returns the value true both if the value
                // are equal or if the two values are both null. 
                // 
                // Specically not returned is when one is null the other is not
                //
                // So null=null is a match.
                //
                // null!=null not a match. 


                if (operators == null || operators[i] == Operators.Equal)
                {
                    ret = r + "(" + DataBase.BeginDelimiter + primaryKeys[i] + DataBase.EndDelimiter +
                          " = " +
                          parameters[i + initialOffset].ParameterName + " OR (" +
                          DataBase.BeginDelimiter +
                          primaryKeys[i] + DataBase.EndDelimiter + " is null AND " +
                          (parameters[i + initialOffset]).ParameterName + " is null) )";
                }

                else if (operators[i] == Operators.NotEqual)
                {
                    ret = r + "(" + DataBase.BeginDelimiter + primaryKeys[i] + DataBase.EndDelimiter +
                          " != " +
                          parameters[i + initialOffset].ParameterName + " OR (" +
                          DataBase.BeginDelimiter +
                          primaryKeys[i] + DataBase.EndDelimiter + " is null AND " +
                          (parameters[i + initialOffset]).ParameterName + " is not null) OR (" +
                          DataBase.BeginDelimiter +
                          primaryKeys[i] + DataBase.EndDelimiter + " is not null AND " +
                          (parameters[i + initialOffset]).ParameterName + " is null))";
                }
                else
                {
                    ret = r + "(" + DataBase.BeginDelimiter + primaryKeys[i] + DataBase.EndDelimiter +
                          " " + OperatorUtility.ToString(operators[i]) + " " +
                          parameters[i + initialOffset].ParameterName + ")";
                }

                if (i != primaryKeys.Length - 1)
                {
                    ret = ret + " AND ";
                }
            }
            // An empty key list yields (1=1), so callers can always append the result after WHERE.
            if (ret == "")
            {
                ret = "(1=1)";
            }
            return ret;
        }        

    }
}
