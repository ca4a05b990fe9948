using System;

namespace DataLibrary.DataAccess.Attributes
{
    /// <summary>
    /// This TableNameAttribute serves to explicitly define the table name of an object type. 
    /// Whenever the class object is required to be stored inside a database, the table to be used is 
    /// the name defined by TableNameAttribute.
    /// </summary>
    [AttributeUsage(AttributeTargets.Class)]
    public class TableNameAttribute : Attribute
    {
        public TableNameAttribute(string tableName)
        {
            TableName = tableName;
        }

        public string TableName { get; set; }
    }
}
