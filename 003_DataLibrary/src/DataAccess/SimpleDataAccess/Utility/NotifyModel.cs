/*
 * Declares a generic type with two parameters and only a parameterless constructor.
 */
using System.CodeDom.Compiler;

namespace DataLibrary.DataAccess.SimpleDataAccess.Utility
{
    public class NotifyModel<TFirstType, TSecondType>
    {
        public NotifyModel()
        {
        }
    }
}
