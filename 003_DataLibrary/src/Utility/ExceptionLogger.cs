/*
 * Builds log prefixes such as "Error in method Namespace.Type.Method"; a method with no declaring
 * type gives ".Method".
 */
using System.Reflection;

namespace DataLibrary.Utility
{
	internal class ExceptionLogger
	{
		public static string GetMethodName(MethodBase currentMethod)
		{
			return  currentMethod.DeclaringType?.FullName + "." + currentMethod.Name;
		}

		public static string GetExceptionMessage(MethodBase currentMethod)
		{
			return GetExceptionMessage(GetMethodName(currentMethod));
		}

		public static string GetExceptionMessage(string methodName)
		{
			return "Error in method " + methodName;
		}
	}
}
