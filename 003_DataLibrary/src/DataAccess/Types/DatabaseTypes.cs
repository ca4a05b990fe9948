/*
 * Maps a small set of logical column kinds (bool, date, decimal, integer sizes, strings, variant)
 * to the enum value the current provider uses for parameter typing, chosen by
 * DataBase.ProviderName. Each property and CastValueToCorrectDatabaseType first checks the three
 * built-in provider names, then falls back to a provider registered in DataBase.AddedProviders,
 * and throws through ExceptionThrower when neither matches. Results are typed as System.Enum, so
 * callers get SqlDataType, OdbcType or OleDbType values depending on the provider in effect at the
 * moment of the call. DotNetToDbType passes the mapping from a CLR type to DatabaseTypesInternal.
 */
using System;
using System.Globalization;
using DataLibrary.HelperClasses;


namespace DataLibrary.DataAccess.Types
{
    public class DatabaseTypes
    {
        /// <summary>
        /// Library-defined codes returned as the SqlClient result of the properties below; the
        /// numbering has gaps (no 5, 26 or 27) and does not follow declaration order, so a member's
        /// position does not tell its value.
        /// </summary>
        public enum SqlDataType
        {
            None = 0,
            BigInt = 1,
            Binary = 2,
            Bit = 3,
            Char = 4,
            DateTime = 6,
            Decimal = 7,
            Float = 8,
            Image = 9,
            Int = 10,
            Money = 11,
            NChar = 12,
            NText = 13,
            NVarChar = 14,
            /// <summary>
            /// With no initializer this takes the value after NVarChar, so NVarCharMax is 15.
            /// </summary>
            NVarCharMax,
            /// <summary>
            /// Numeric is declared among the low codes but numbered 35, above every other member.
            /// </summary>
            Numeric = 35,
            Real = 16,
            SmallDateTime = 17,
            SmallInt = 18,
            SmallMoney = 19,
            Text = 20,
            Timestamp = 21,
            TinyInt = 22,
            UniqueIdentifier = 23,
            UserDefinedDataType = 24,
            UserDefinedType = 25,
            VarBinary = 28,
            VarBinaryMax = 29,
            VarChar = 30,
            VarCharMax = 31,
            Variant = 32,
            Xml = 33,
            SysName = 34
        }

        /// <summary>
        /// Evaluated anew on every read, so the result follows whatever ProviderName holds at that
        /// moment; every property below repeats this same three-step lookup.
        /// </summary>
        public static Enum BoolType
        {
            get
            {

                // Matching is exact and case-sensitive; the built-in names are tested first, so a
                // provider added under one of these names is never consulted here.
                switch (DataBase.ProviderName)
                {
                    case "System.Data.SqlClient":
                        return SqlDataType.Bit;

                    case "System.Data.Odbc":
                        return System.Data.Odbc.OdbcType.Bit;

                    case "System.Data.OleDb":
                        return System.Data.OleDb.OleDbType.Boolean;
                }

                // A registered provider supplies its own mapping object, and its BoolType is
                // returned as is, whatever enum type that provider uses.
                if (DataBase.AddedProviders.ContainsKey(DataBase.ProviderName))
                {
                    return DataBase.AddedProviders[DataBase.ProviderName].BoolType;
                }

                // Reached only when the provider name is neither built in nor registered; the
                // helper builds the exception and this line throws it.
                throw ExceptionThrower.CreateException("Cannot Convert!");
            }

        }

        /// <summary>
        /// OleDb maps to Date while the other two use DateTime; for SqlClient the result is the
        /// library's own SqlDataType.DateTime, code 6.
        /// </summary>
        public static Enum DateType
        {
            get
            {
                switch (DataBase.ProviderName)
                {
                    case "System.Data.SqlClient":
                        return SqlDataType.DateTime;
                    case "System.Data.Odbc":
                        return System.Data.Odbc.OdbcType.DateTime;
                    case "System.Data.OleDb":
                        return System.Data.OleDb.OleDbType.Date;
                }

                if (DataBase.AddedProviders.ContainsKey(DataBase.ProviderName))
                {
                    return DataBase.AddedProviders[DataBase.ProviderName].DateType;
                }

                throw ExceptionThrower.CreateException("Cannot Convert!");
            }
        }

        public static Enum DecimalType
        {
            get
            {
                switch (DataBase.ProviderName)
                {
                    case "System.Data.SqlClient":
                        return SqlDataType.Decimal;

                    case "System.Data.Odbc":
                        return System.Data.Odbc.OdbcType.Decimal;

                    case "System.Data.OleDb":
                        return System.Data.OleDb.OleDbType.Decimal;
                }

                if (DataBase.AddedProviders.ContainsKey(DataBase.ProviderName))
                {
                    return DataBase.AddedProviders[DataBase.ProviderName].DecimalType;
                }

                throw ExceptionThrower.CreateException("Cannot Convert!");
            }
        }

        /// <summary>
        /// For SqlClient, "double" maps to the 8-byte Float, as "single" does.
        /// </summary>
        public static Enum DoubleType
        {
            get
            {
                switch (DataBase.ProviderName)
                {
                    case "System.Data.SqlClient":
                        return SqlDataType.Float;
                    case "System.Data.Odbc":
                        return System.Data.Odbc.OdbcType.Double;
                    case "System.Data.OleDb":
                        return System.Data.OleDb.OleDbType.Double;
                }

                if (DataBase.AddedProviders.ContainsKey(DataBase.ProviderName))
                {
                    return DataBase.AddedProviders[DataBase.ProviderName].DoubleType;
                }

                throw ExceptionThrower.CreateException("Cannot Convert!");
            }
        }

        /// <summary>
        /// Fixed-length Char in each built-in provider, in contrast to the variable-length VarChar
        /// that StringType returns.
        /// </summary>
        public static Enum FixedStringType
        {
            get
            {
                switch (DataBase.ProviderName)
                {
                    case "System.Data.SqlClient":
                        return SqlDataType.Char;

                    case "System.Data.Odbc":
                        return System.Data.Odbc.OdbcType.Char;

                    case "System.Data.OleDb":
                        return System.Data.OleDb.OleDbType.Char;
                }

                if (DataBase.AddedProviders.ContainsKey(DataBase.ProviderName))
                {
                    return DataBase.AddedProviders[DataBase.ProviderName].FixedStringType;
                }

                throw ExceptionThrower.CreateException("Cannot Convert!");
            }
        }

        public static Enum IntType
        {
            get
            {
                switch (DataBase.ProviderName)
                {
                    case "System.Data.SqlClient":
                        return SqlDataType.Int;

                    case "System.Data.Odbc":
                        return System.Data.Odbc.OdbcType.Int;

                    case "System.Data.OleDb":
                        return System.Data.OleDb.OleDbType.Integer;
                }

                if (DataBase.AddedProviders.ContainsKey(DataBase.ProviderName))
                {
                    return DataBase.AddedProviders[DataBase.ProviderName].IntType;
                }

                throw ExceptionThrower.CreateException("Cannot Convert!");
            }

        }

        public static Enum LongType
        {
            get
            {
                switch (DataBase.ProviderName)
                {
                    case "System.Data.SqlClient":
                        return SqlDataType.BigInt;
                    case "System.Data.Odbc":
                        return System.Data.Odbc.OdbcType.BigInt;
                    case "System.Data.OleDb":
                        return System.Data.OleDb.OleDbType.BigInt;
                }

                if (DataBase.AddedProviders.ContainsKey(DataBase.ProviderName))
                {
                    return DataBase.AddedProviders[DataBase.ProviderName].LongType;
                }

                throw ExceptionThrower.CreateException("Cannot Convert!");
            }
        }


        public static Enum ShortType
        {
            get
            {
                switch (DataBase.ProviderName)
                {
                    case "System.Data.SqlClient":
                        return SqlDataType.SmallInt;
                    case "System.Data.Odbc":
                        return System.Data.Odbc.OdbcType.SmallInt;
                    case "System.Data.OleDb":
                        return System.Data.OleDb.OleDbType.SmallInt;
                }

                if (DataBase.AddedProviders.ContainsKey(DataBase.ProviderName))
                {
                    return DataBase.AddedProviders[DataBase.ProviderName].ShortType;
                }

                throw ExceptionThrower.CreateException("Cannot Convert!");
            }
        }

        /// <summary>
        /// Odbc and OleDb return their 4-byte Real and Single here, unlike the Double they return
        /// from DoubleType.
        /// </summary>
        public static Enum SingleType
        {
            get
            {
                switch (DataBase.ProviderName)
                {
                    case "System.Data.SqlClient":
                        return SqlDataType.Float;
                    case "System.Data.Odbc":
                        return System.Data.Odbc.OdbcType.Real;
                    case "System.Data.OleDb":
                        return System.Data.OleDb.OleDbType.Single;
                }

                if (DataBase.AddedProviders.ContainsKey(DataBase.ProviderName))
                {
                    return DataBase.AddedProviders[DataBase.ProviderName].SingleType;
                }

                throw ExceptionThrower.CreateException("Cannot Convert!");
            }
        }

        public static Enum StringType
        {
            get
            {
                switch (DataBase.ProviderName)
                {
                    case "System.Data.SqlClient":
                        return SqlDataType.VarChar;

                    case "System.Data.Odbc":
                        return System.Data.Odbc.OdbcType.VarChar;

                    case "System.Data.OleDb":
                        return System.Data.OleDb.OleDbType.VarChar;
                }

                if (DataBase.AddedProviders.ContainsKey(DataBase.ProviderName))
                {
                    return DataBase.AddedProviders[DataBase.ProviderName].StringType;
                }

                throw ExceptionThrower.CreateException("Cannot Convert!");
            }
        }

        public static Enum TinyIntType
        {
            get
            {
                switch (DataBase.ProviderName)
                {
                    case "System.Data.SqlClient":
                        return SqlDataType.TinyInt;

                    case "System.Data.Odbc":
                        return System.Data.Odbc.OdbcType.TinyInt;

                    case "System.Data.OleDb":
                        return System.Data.OleDb.OleDbType.TinyInt;
                }

                if (DataBase.AddedProviders.ContainsKey(DataBase.ProviderName))
                {
                    return DataBase.AddedProviders[DataBase.ProviderName].TinyIntType;
                }

                throw ExceptionThrower.CreateException("Cannot Convert!");
            }
        }

        /// <summary>
        /// Every built-in provider maps this kind to Binary, not to SqlDataType.Variant.
        /// </summary>
        public static Enum VariantType
        {
            get
            {                
                switch (DataBase.ProviderName)
                {
                    case "System.Data.SqlClient":
                        return SqlDataType.Binary;
                    case "System.Data.Odbc":
                        return System.Data.Odbc.OdbcType.Binary;
                    case "System.Data.OleDb":
                        return System.Data.OleDb.OleDbType.Binary;
                }

                if (DataBase.AddedProviders.ContainsKey(DataBase.ProviderName))
                {
                    return DataBase.AddedProviders[DataBase.ProviderName].VariantType;
                }

                throw ExceptionThrower.CreateException("Cannot Convert!");
            }
        }

        /// <summary>
        /// Turns a stored integer code back into the current provider's enum; for the built-in
        /// providers this is a plain cast, so 10 under SqlClient gives SqlDataType.Int, and a
        /// number with no named member still comes back as an unnamed value of that enum.
        /// </summary>
        public static Enum CastValueToCorrectDatabaseType(int value)
        {            
            switch (DataBase.ProviderName)
            {
                case "System.Data.SqlClient":
                    return (SqlDataType)value;


                case "System.Data.Odbc":
                    return (System.Data.Odbc.OdbcType)value;

                case "System.Data.OleDb":
                    return (System.Data.OleDb.OleDbType)value;
            }
            if (DataBase.AddedProviders.ContainsKey(DataBase.ProviderName))
            {
                // The registered provider's enum type is not known statically, so it is taken from
                // the runtime type of its ShortType value, and the number is formatted with the
                // invariant culture so Enum.Parse reads it as the underlying numeric value.
                return (Enum)Enum.Parse(DataBase.AddedProviders[DataBase.ProviderName].ShortType.GetType(), value.ToString(CultureInfo.InvariantCulture));
            }

            throw ExceptionThrower.CreateException("Unable to Convert!");           
        }


        /// <summary>
        /// DatabaseTypesInternal sets requiresSerialize and produces the enum; this wrapper only
        /// hands the second out value back as the return value.
        /// </summary>
        public static Enum DotNetToDbType(Type valueType, out bool requiresSerialize)
        {
            Enum ret;

            DatabaseTypesInternal.DotNetToDbTypeInternal(valueType, out requiresSerialize, out ret);		
            return ret;
        }
    }
}
