using System;
using System.Diagnostics;
using System.Reflection;

namespace DataLibrary.Logger
{
    /// <summary>
    /// The logging calls the library makes; a host replaces them with its own logger, the default
    /// ones write to System.Diagnostics.Trace.
    /// </summary>
    public static class CustomLogger
    {
        public static LogStringMessageDelegate LogStringMessage = TraceStringMessage;

        public static LogExceptionMessageDelegate LogExceptionMessage = TraceExceptionMessage;

        private static void TraceStringMessage(MethodBase methodBase, string message)
        {
            Trace.WriteLine(string.Format("{0}: {1}", MethodName(methodBase), message));
        }

        private static void TraceExceptionMessage(MethodBase methodBase, Exception ex)
        {
            Trace.WriteLine(string.Format("{0}: {1}", MethodName(methodBase), ex));
        }

        private static string MethodName(MethodBase methodBase)
        {
            return methodBase == null ? "" : methodBase.DeclaringType + "." + methodBase.Name;
        }
    }
}
