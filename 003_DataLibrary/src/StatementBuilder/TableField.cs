/*
 * Holds the description of one table column, its name, type, nullability and sizes, and renders it
 * as a column-definition string through ToString. The size setters check FieldType first, so
 * FieldType must be assigned before StringSize, TotalDecimalSize or DecimalPartSize. FieldName and
 * Key share one stored name: Key gives it back as stored, while FieldName passes a copy through
 * DataBase.PatchIdentifier on each read.
 */
namespace DataLibrary.StatementBuilder
{
    using System;
    using DataLibrary.DataAccess;
    using DataLibrary.DataAccess.DDL;
    using DataLibrary.DataAccess.Types;
    using DataLibrary.HelperClasses;
    using DataLibrary.Utility;
    using DataLibrary.Visualization;

    [CLSCompliant(true)]
    public class TableField : KeyIndexerObject
    {
        #region Fields

        private int m_DecimalPartSize = 0;
        private string m_FieldName;
        private int m_StringSize = 0;
        private int m_TotalDecimalSize = 0;

        #endregion

        #region Properties

        /// <summary>
        /// Left false, the rendered definition ends with " NOT NULL".
        /// </summary>
        public bool AllowNull { get; set; } = false;

        public int DecimalPartSize
        {
            get
            {
                return m_DecimalPartSize;
            }

            set
            {
                if (!ReferenceEquals(FieldType, DatabaseTypes.DecimalType))
                    throw ExceptionThrower.CreateException(StringResource.GetString("Incorrect Value for Field Type"));
                m_DecimalPartSize = value;
            }
        }

        public string FieldName
        {
            get
            {
                string retVal = m_FieldName;
                // Only the returned copy is patched; the stored name is left as it was set.
                DataBase.PatchIdentifier(ref retVal, 0, false);
                return retVal;
            }

            set
            {
                m_FieldName = value;
            }
        }

        public Enum FieldType { get; set; }

        public override string Key
        {
            get
            {
                return m_FieldName;
            }

            set
            {
                m_FieldName = value;
            }
        }

        public int StringSize
        {
            get
            {
                return m_StringSize;
            }

            set
            {
                // FieldType is compared by its ToString text, so a null FieldType makes this line
                // throw NullReferenceException instead of the library exception.
                if ((FieldType.ToString() ?? "") != (DatabaseTypes.StringType.ToString() ?? ""))
                    throw ExceptionThrower.CreateException(StringResource.GetString("Incorrect Value for Field Type"));
                m_StringSize = value;
            }
        }

        public int TotalDecimalSize
        {
            get
            {
                return m_TotalDecimalSize;
            }

            set
            {
                // Same text comparison as StringSize; TotalDecimalSize is rendered only when
                // StringSize is 0.
                if ((FieldType.ToString() ?? "") != (DatabaseTypes.DecimalType.ToString() ?? ""))
                    throw ExceptionThrower.CreateException(StringResource.GetString("Incorrect Value for Field Type"));
                m_TotalDecimalSize = value;
            }
        }

        #endregion

        #region Methods

        public override string ToString()
        {
            return ToStringInternal();
        }

        private string ToStringInternal()
        {
            string retVal = "";
            // Gives e.g. "Price <decimal type>(10,2) NOT NULL"; a string size wins over a decimal
            // size, and the decimal part is shown only when above zero.
            retVal += DdlUtilityInternal.RemoveNamePrefix(FieldName) + " " + FieldType;
            if (StringSize > 0)
            {
                retVal += "(" + StringSize.ToString() + ")";
            }
            else if (TotalDecimalSize > 0)
            {
                retVal += "(" + TotalDecimalSize.ToString();
                if (m_DecimalPartSize > 0)
                    retVal += "," + DecimalPartSize.ToString();
                retVal += ")";
            }

            if (AllowNull)
            {
                retVal += " NULL";
            }
            else
            {
                retVal += " NOT NULL";
            }

            return retVal;
        }
        #endregion
    }
}
