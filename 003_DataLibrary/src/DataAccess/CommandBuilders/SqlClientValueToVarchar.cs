/*
 * Writes values as SQL Server literals for System.Data.SqlClient. Statements end with a GO line,
 * binary data is written as 0x hex, and dates go through convert style 20. It maps integer-like
 * .NET types to identity column types and builds a scope_identity() query cast to that type.
 */
using System;

namespace DataLibrary.DataAccess.CommandBuilders
{
    /// <summary>
    /// Converts values from different datatypes into varchar.
    /// </summary>
    public class SqlClientValueToVarchar : DbValueToVarchar
    {
        #region Public Properties

        #region StatementTerminator

        /// <summary>
        /// Matches the "\nGO\n" batch separator that BatchDataBaseUtility uses for SqlClient.
        /// </summary>
        public override string StatementTerminator
        {
            get
            {
                return "\nGO\n";
            }
        }

        #endregion

        #endregion

        #region Public Methods

        #region GetNullValue

        public override string GetNullValue()
        {
            return "null";
        }

        #endregion

        #region GetBooleanValue

        public override string GetBooleanValue(bool value)
        {
            return value == false ? "0" : "1";
        }

        #endregion

        #region GetIntegerValue

        public override string GetIntegerValue(object value)
        {
            return
                Convert.ToString(
                    value);
        }

        #endregion

        #region GetDecimalValue

        public override string GetDecimalValue(object value)
        {
            return
                Convert.ToDecimal(
                    value).ToString(System.Globalization.CultureInfo.InvariantCulture);
        }

        #endregion

        #region GetBinaryValue

        /// <summary>
        /// Writes two uppercase hex digits per byte after "0x", so {0x0A, 0xFF} gives "0x0AFF" and
        /// an empty array gives "0x".
        /// </summary>
        public override string GetBinaryValue(byte[] value)
        {
            var returnvalue = "0x";
            for (int j = 0; j < value.Length; j++)
            {
                returnvalue += value[j].ToString("X2");
            }
            return returnvalue;
        }

        #endregion

        #region GetDateTimeValue

        /// <summary>
        /// Style 20 reads yyyy-mm-dd hh:mi:ss on a 24-hour clock, the same layout the .NET format
        /// string writes.
        /// </summary>
        public override string GetDateTimeValue(DateTime value)
        {
            return "convert(datetime,'" +
                       (
                           value.ToString(
                                   "yyyy-MM-dd HH:mm:ss")) +
                           "',20)";
        }

        #endregion

        #region GetStringValue

        /// <summary>
        /// Single quotes are doubled, so it's becomes 'it''s'.
        /// </summary>
        public override string GetStringValue(object value)
        {
            return
                "'"
                    + (Convert.ToString(value).Replace("'", "''") + "'");
        }
        #endregion
        #region GetIdentityType

        /// <summary>
        /// Maps by Type.Name: Int16 to smallint, SByte to tinyint, Int64 to bigint, Decimal to
        /// decimal, and any other type to int.
        /// </summary>
        public override string GetIdentityType(Type dataType)
        {
            var returnValue = "int";
            var fieldType = dataType.Name;
            switch (fieldType)
            {
                case "Int16":
                    returnValue = "smallint";
                    break;

                case "SByte":
                    returnValue = "tinyint";
                    break;
                case "Int64":
                    returnValue = "bigint";
                    break;
                case "Decimal":
                    returnValue = "decimal";
                    break;
            }

            return returnValue;
        }


        #endregion
        #region GetIdentityValue

        /// <summary>
        /// Builds the query for the last identity in scope as the given type, so "bigint" gives
        /// "SELECT CAST(scope_identity() AS bigint)".
        /// </summary>
        public override string GetIdentityValue(string identityType)
        {
            return "SELECT CAST(scope_identity() AS " + identityType + ")";
        }

        #endregion
        #endregion
    }
}
