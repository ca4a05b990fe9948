/*
 * Caches method results in the HTTP session, keyed by the calling method and the text of its
 * argument values. Each operation is a no-op or reports a miss unless the session flag EnableCache
 * is true. GetCachedValueFromSession reports whether a value is stored. PutCachedValueInSession
 * stores a value and returns it unchanged, so a computed result can be cached and returned in one
 * expression.
 */
using System.Reflection;

using DataLibrary.DataAccess.Utility;
using DataLibrary.WebForms;

namespace DataLibrary.DataUtility
{
    public class MethodCacher
    {
        public static T PutCachedValueInSession<T>(MethodBase callingMethod, T returnValue, params object[] parameterValues)
        {
            if (!EnableCache)
            {
                return returnValue;
            }

            HttpContextInternal.Session[DumpMethodName(callingMethod, parameterValues)] = returnValue;

            return returnValue;
        }
        /// <summary>
        /// Stored in the session under "EnableCache", so caching is switched on or off per session.
        /// </summary>
        public static bool EnableCache
        {
            get
            {
                return DbConvert.ToBoolean(HttpContextInternal.Session["EnableCache"]);
            }
            set
            {
                HttpContextInternal.Session["EnableCache"] = value;
            }
        }
        /// <summary>
        /// Clears by writing null, which GetCachedValueFromSession treats as a miss.
        /// </summary>
        public static void ResetCachedValueFromSession(MethodBase callingMethod, params object[] parameterValues)
        {
            if (!EnableCache)
            {
                return;
            }

            HttpContextInternal.Session[DumpMethodName(callingMethod, parameterValues)] = null;
        }
        /// <summary>
        /// A stored null counts as a miss, so null results are never served from the cache. A
        /// stored value of another type makes the (T) cast throw InvalidCastException.
        /// </summary>
        public static bool GetCachedValueFromSession<T>(MethodBase callingMethod, out T returnValue, params object[] parameterValues)
        {
            if (!EnableCache)
            {
                returnValue = default(T);
                return false;
            }

            object val = null;
            returnValue = default(T);

            if (HttpContextInternal.Session[DumpMethodName(callingMethod, parameterValues)] != null)
            {
                val = HttpContextInternal.Session[DumpMethodName(callingMethod, parameterValues)];
            }

            if (val != null)
            {
                returnValue = (T)val;

                return true;
            }

            return false;
        }

        /// <summary>
        /// Builds the key from the declaring type's full name, the method name and the argument
        /// texts in parentheses, with null giving an empty entry. For method Load on type A.B with
        /// arguments 5, null and "x", the text grows to "(5,,x," and the trailing comma is cut to
        /// give "A.B.Load(5,,x)". With no arguments the key is "A.B.Load()".
        /// </summary>
        private static string DumpMethodName(MethodBase callingMethod, object[] parameterValues)
        {
            string returnValue = "(";

            for (int i = 0; i < parameterValues.Length; i++)
            {
                returnValue += (parameterValues[i] != null ? parameterValues[i].ToString() : "") + ",";
            }

            returnValue = callingMethod.DeclaringType.FullName + "." + callingMethod.Name + (parameterValues.Length > 0 ? returnValue.Substring(0, returnValue.Length - 1) : returnValue) + ")";

            return returnValue;
        }
    }
}
