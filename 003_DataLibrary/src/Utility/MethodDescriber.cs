/*
 * Builds text such as Foo(System.Int32 a=...) for a method or indexer call: the name first, then
 * each parameter's type and name, with its value as described by
 * DbConvertUtility.DescribeAsString. The work sits in MethodDescriberInternal.
 */
using System.Reflection;

namespace DataLibrary.Utility
{
	public class MethodDescriber
	{
		public static string CreateMethodStringDescribingIt(MethodBase methodInfo, params object[] parameterValues)
		{
			return methodInfo.Name + CreateStringHashingParameters(methodInfo, parameterValues);
		}

		public static string CreatePropertyStringDescribingIt(PropertyInfo propertyInfo, params object[] parameterValues)
		{
			return propertyInfo.Name + CreateStringHashingParameters(propertyInfo, parameterValues);
		}

		public static string CreateStringHashingParameters(MethodBase methodInfo, object[] parameterValues)
		{
			return MethodDescriberInternal.CreateStringHashingParametersInternal(methodInfo, parameterValues);
		}

		public static string CreateStringHashingParameters(PropertyInfo propertyInfo, object[] parameterValues)
		{
			return MethodDescriberInternal.CreateStringHashingParametersInternal(propertyInfo, parameterValues);
		}
	}
}
