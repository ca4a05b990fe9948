/*
 * Describes a table as a name plus an ordered list of TableField entries, and creates it by
 * passing both to DdlUtility.BuildCreateStatement and running the returned text through
 * SetUtility.SetData. Fields is created on first read, while CreateTable passes the backing field
 * as it stands. Any failure is rethrown as a new exception carrying the original's full text.
 */
namespace DataLibrary.StatementBuilder
{
    using System;
    using System.Collections.Generic;
    using DataLibrary.DataAccess;
    using DataLibrary.DataAccess.DDL;
    using DataLibrary.HelperClasses;
    using DataLibrary.Utility;

    public class TableDefinition
    {
        #region Fields

        private List<TableField> m_Fields;

        #endregion

        #region Constructors

        public TableDefinition(string tableName)
        {
            this.TableName = tableName;
        }

        #endregion

        #region Properties

        public List<TableField> Fields
        {
            get
            {
                if (m_Fields is null)
                    m_Fields = new List<TableField>();
                return m_Fields;
            }
        }

        public string TableName { get; set; }

        #endregion

        #region Methods

        public void CreateTable()
        {
            try
            {
                SetUtility.SetData(DdlUtility.BuildCreateStatement(TableName, m_Fields));
            }
            catch (Exception ex)
            {
                throw ExceptionThrower.CreateException(ex.ToString());
            }
        }

        #endregion
    }
}
