/*
 * Orders parameters only by the string form of their declared type, so two parameters of the same
 * type compare as equal whatever their names or positions.
 */
using System.Collections.Generic;
using System.Reflection;

namespace DataLibrary.Reflection
{
    public class ParameterComparer : IComparer<ParameterInfo>
    {
        int IComparer<ParameterInfo>.Compare(ParameterInfo x, ParameterInfo y)
        {
            return x.ParameterType.ToString().CompareTo(y.ParameterType.ToString());
        }
    }
}
