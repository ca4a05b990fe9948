/*
 * Public static front for table paging and filtering helpers: most members hand their arguments
 * straight to TableUtilInternal and return its result. The command path is
 * GetCommandTextAndParameters, which yields the SQL text and its parameters, then GetCommand,
 * which wraps both in a text command through LowLevelGetter. The members that do work here copy
 * parameter arrays and prefix decoded field names.
 */
namespace DataLibrary.StatementBuilder
{
    using System.Collections.Generic;
    using System.Data.Common;
    using DataLibrary.DataAccess;
    using DataLibrary.DataAccess.Utility;
    using DataLibrary.Visualization;

    public class TableUtil
    {
        #region Fields

        public const string m_NullStringEquivalent = "§#§";

        #endregion

        #region Methods

        public static string ArrangeKeyName(string strKey)
        {
            strKey = TableUtilInternal.ArrangeKeyNameInternal(strKey);

            return strKey;
        }

        /// <summary>
        /// Returns null for null input; otherwise each copy is built anew from only the original's
        /// SourceColumn and Value, typed AnsiString, so the result holds new parameter objects
        /// rather than the originals.
        /// </summary>
        public static DbParameter[] CloneParameters(DbParameter[] parametersToCopy)
        {
            if (parametersToCopy is not null)
            {
                var oldParametersToCopy = parametersToCopy;
                parametersToCopy = new DbParameter[oldParametersToCopy.Length];
                for (int i = 0, loopTo = oldParametersToCopy.Length - 1; i <= loopTo; i++)
                    parametersToCopy[i] = ParameterUtility.GetParameter<DbParameter>(oldParametersToCopy[i].SourceColumn, System.Data.DbType.AnsiString, oldParametersToCopy[i].Value);
            }

            return parametersToCopy;
        }

        public static DbCommand GetCommand(MoveTo move, string impaginatedFieldList, string[] keyNames, Dictionary<string, AssociatedField> decodes, object[] minValues, object[] maxValues, int numberOfRows, string tableName, string condition)
        {
            DbParameter[] parameters;
            // The text-building call is evaluated before LowLevelGetter.GetCommand runs, so the
            // out parameters are already filled when they are passed along.
            return LowLevelGetter.GetCommand(GetCommandTextAndParameters(out parameters, move, impaginatedFieldList, keyNames, decodes, minValues, maxValues, numberOfRows, tableName, condition), System.Data.CommandType.Text, parameters);
        }

        public static string GetCommandTextAndParameters(out DbParameter[] parameters, MoveTo move, string impaginatedFieldList, string[] keyNames, Dictionary<string, AssociatedField> decodes, object[] minValues, object[] maxValues, int numberOfRows, string tableName, string condition)
        {
            string retVal;
            TableUtilInternal.GetCommandTextAndParametersInternal(move, impaginatedFieldList, keyNames, decodes, minValues, maxValues, numberOfRows, tableName, condition, out parameters, out retVal);
            return retVal;
        }

        public static DbDataReader GetDataReader(MoveTo move, string impaginatedFieldList, string[] keyNames, Dictionary<string, AssociatedField> decodes, object[] minValues, object[] maxValues, int numberOfRows, string tableName, string condition)
        {
            return TableUtilInternal.GetDataReaderInternal(move, impaginatedFieldList, keyNames, decodes, minValues, maxValues, numberOfRows, tableName, condition);
        }

        /// <summary>
        /// Example: with "Name" a key of decodes this returns "ORIGINAL_Name"; a null decodes or an
        /// absent key returns the name unchanged. Matching follows the comparer decodes was built
        /// with.
        /// </summary>
        public static string GetOriginalFieldName(string fieldName, Dictionary<string, AssociatedField> decodes)
        {
            if (decodes is not null && decodes.ContainsKey(fieldName))
                return "ORIGINAL_" + fieldName;
            return fieldName;
        }

        /// <summary>
        /// tableName and condition go by ref to the internal method, but they are this method's own
        /// copies, so any change made there does not reach the caller.
        /// </summary>
        public static int GetRowCount(string tableName, string condition, DbParameter[] parameters)
        {
            return TableUtilInternal.GetRowCountInternal(ref tableName, ref condition, parameters);
        }

        public static DbParameter[] JoinParameters(DbParameter[] firstsParameters, DbParameter[] secondsParameters)
        {
            return TableUtilInternal.JoinParametersInternal(firstsParameters, secondsParameters);
        }

        public static string MakeFieldList(string tableName, string[] keyNames)
        {
            return TableUtilInternal.MakeFieldListInternal(keyNames);
        }

        public static string MakeFieldListNoNull(List<string> fieldNames)
        {
            return "*";
        }

        public static string MakeOrderBy(string tableName, string[] keyNames, OrderType orderingType)
        {
            return TableUtilInternal.MakeOrderByInternal(keyNames, orderingType);
        }

        public static string MakeWhere(string tableName, string[] keyNames, Dictionary<string, AssociatedField> decodes, CompareType comparisonType, object[] values)
        {
            return TableUtilInternal.MakeWhereInternal(tableName, keyNames, decodes, comparisonType);
        }

        public static string MakeWhereBw(string tableName, string[] keyNames, Dictionary<string, AssociatedField> decodes, int level, object[] values)
        {
            return TableUtilInternal.MakeWhereBwInternal(tableName, keyNames, decodes, level, values);
        }

        public static string MakeWhereFw(string tableName, string[] keyNames, Dictionary<string, AssociatedField> decodes, int level, object[] values)
        {
            return TableUtilInternal.MakeWhereFwInternal(tableName, keyNames, decodes, level, values);
        }

        public static string MakeWhereStand(string tableName, string[] keyNames, Dictionary<string, AssociatedField> decodes, int level, object[] values)
        {
            return TableUtilInternal.MakeWhereStandInternal(tableName, keyNames, decodes, level, values);
        }

        public static string MakeWhereStayByKey(string tableName, string[] keyNames, Dictionary<string, AssociatedField> decodes, object[] values)
        {
            return TableUtilInternal.MakeWhereStandByKeyInternal(tableName, keyNames, decodes, values);
        }

        #endregion
    }
}
