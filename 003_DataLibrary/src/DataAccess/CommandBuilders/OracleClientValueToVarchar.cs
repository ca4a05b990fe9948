/*
 * Writes values as Oracle SQL literals for the OracleClient providers. Statements end with ";",
 * binary data goes through hextoraw and dates through to_date. It reports "number" as the identity
 * type and has no identity query.
 */
using System.Data.Common;
using DataLibrary.DataAccess.DataBaseSchema;
using DataLibrary.DataAccess.Utility;
using System;
using System.Globalization;

namespace DataLibrary.DataAccess.CommandBuilders
{
    /// <summary>
    /// Converts values from different datatypes into varchar.
    /// </summary>
    public class OracleClientValueToVarchar : DbValueToVarchar
    {
        #region Public Properties

        #region StatementTerminator

        public override string StatementTerminator
        {
            get
            {
                return ";";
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

        /// <summary>
        /// Booleans become the digits 1 and 0.
        /// </summary>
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
            // Uses the invariant culture, so the decimal separator is always a period.
            return
                Convert.ToDecimal(
                    value).ToString(CultureInfo.InvariantCulture);
        }

        #endregion

        #region GetBinaryValue

        /// <summary>
        /// Writes two uppercase hex digits per byte, so {0x0A, 0xFF} gives "hextoraw('0AFF')".
        /// </summary>
        public override string GetBinaryValue(byte[] value)
        {
            var returnvalue = "hextoraw('";
            for (int j = 0; j < value.Length; j++)
            {
                returnvalue += value[j].ToString("X2");
            }
            return returnvalue + "')";
        }

        #endregion

        #region GetDateTimeValue

        /// <summary>
        /// The .NET format and the Oracle mask describe the same layout; HH is the 24-hour clock,
        /// matching hh24 in the mask.
        /// </summary>
        public override string GetDateTimeValue(DateTime value)
        {
            return "to_date('" +
                       (
                           value.ToString(
                                   "yyyy-MM-dd HH:mm:ss")) +
                           "','yyyy-mm-dd hh24:mi:ss')";
        }

        #endregion

        #region GetStringValue

        /// <summary>
        /// Single quotes are doubled inside the quoted literal, so it's becomes 'it''s'.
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
        /// Returns "number" whatever type is passed.
        /// </summary>
        public override string GetIdentityType(Type dataType)
        {
            var returnValue = "number";
            var fieldType = dataType.Name;

            return returnValue;
        }


        #endregion
        #region GetIdentityValue

        /// <summary>
        /// Returns null, so this provider offers no identity query.
        /// </summary>
        public override string GetIdentityValue(string identityType)
        {
            return null;
        }

        #endregion

        #endregion
    }
}
