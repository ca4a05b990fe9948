using System;

namespace DataLibrary.DataAccess.Attributes
{
    [AttributeUsage(AttributeTargets.Class)]
    public class PrimaryKeyAttribute : Attribute
    {
        #region Constructors
        public PrimaryKeyAttribute(string propertyName)
        {
            PropertyName = propertyName;
        }
        #endregion
       
        /// <summary>
        /// The name of the property that represents the Primary Key of an object type. (This name is usually called the 'id' property) 
        /// </summary>
        public string PropertyName { get; set; }
    }
}
