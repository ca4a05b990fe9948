/*
 * Formats parameter lists for MethodDescriber, pairing reflected parameters with supplied values
 * by position.
 */
using System.Reflection;
using DataLibrary.DataAccess.Utility;

namespace DataLibrary.Utility
{
	internal class MethodDescriberInternal
	{
		internal static string CreateStringHashingParametersInternal(MethodBase methodInfo, object[] parameterValues)
		{
			string parameterDescriber = "(";
			ParameterInfo[] paramInfos = methodInfo.GetParameters();
			// Pairs run only as far as the shorter of parameters and values, and null values give
			// "()". With fewer values than parameters a trailing ", " remains, so two parameters
			// and one value give "(System.Int32 a=..., )".
			for (int i = 0; i < paramInfos.Length && parameterValues != null && i < parameterValues.Length; i++)
			{
				parameterDescriber += paramInfos[i].ParameterType.FullName;
				string parameterStringValue;
				// With more values than parameters, the last parameter is taken as the params
				// array and described with the whole value array, not only the extra values.
				if (i == paramInfos.Length - 1 && paramInfos.Length < parameterValues.Length)
				{
					parameterStringValue =
						DbConvertUtility.DescribeAsString(parameterValues);
				}
				else
				{
					parameterStringValue =
						DbConvertUtility.DescribeAsString(parameterValues[i]);
				}
				parameterDescriber += " " + paramInfos[i].Name + "=" + parameterStringValue;
				if (i < paramInfos.Length - 1)
				{
					parameterDescriber += ", ";
				}
			}
			parameterDescriber += ")";

			return parameterDescriber;
		}

		internal static string CreateStringHashingParametersInternal(PropertyInfo propertyInfo, object[] parameterValues)
		{
			string parameterDescriber = "(";
			// Uses the property's index parameters, so an ordinary property always gives "()".
			ParameterInfo[] paramInfos = propertyInfo.GetIndexParameters();
			for (int i = 0; i < paramInfos.Length && parameterValues != null && i < parameterValues.Length; i++)
			{
				parameterDescriber += paramInfos[i].ParameterType.FullName;
				parameterDescriber += " " + paramInfos[i].Name + "=" + DbConvertUtility.DescribeAsString(parameterValues[i]);
				if (i < paramInfos.Length - 1)
				{
					parameterDescriber += ", ";
				}
			}
			parameterDescriber += ")";

			return parameterDescriber;
		}
	}
}
