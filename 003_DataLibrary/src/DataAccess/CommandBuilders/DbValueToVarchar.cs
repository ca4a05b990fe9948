/*
 * Declares the conversions each provider implements to write values as SQL literal text, along
 * with its statement terminator and how it reads back a generated identity; ValueToVarchar picks
 * an implementation by provider name.
 */
using System;

namespace DataLibrary.DataAccess.CommandBuilders
{
    /// <summary>
    /// Converts values from different datatypes into varchar.
    /// </summary>
    public abstract class DbValueToVarchar
    {
        public abstract string StatementTerminator { get; }

        public abstract string GetBinaryValue(byte[] value);
        public abstract string GetBooleanValue(bool value);
        public abstract string GetDateTimeValue(DateTime value);
        public abstract string GetDecimalValue(object value);
        public abstract string GetIntegerValue(object value);
        public abstract string GetNullValue();
        public abstract string GetStringValue(object value);
        public abstract string GetIdentityType(Type dataType);
        public abstract string GetIdentityValue(string identityType);
    }
}
