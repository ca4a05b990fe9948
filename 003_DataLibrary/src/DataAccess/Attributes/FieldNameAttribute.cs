using System;

namespace DataLibrary.DataAccess.Attributes
{
    /// <summary>
    /// This attribute serves to explicitly define the column name of the DataColumn that is going 
    /// to be created to hold a value of a property type defined by the programmer.
    /// </summary>
    [AttributeUsage(AttributeTargets.Property | AttributeTargets.Field)]
    public class FieldNameAttribute : Attribute
    {
        public FieldNameAttribute(string fieldName, int fieldSize)
        {
            FieldName = fieldName;
            FieldSize = fieldSize;
        }

        public string FieldName { get; set; }
        public int FieldSize { get; set; }
    }
}
