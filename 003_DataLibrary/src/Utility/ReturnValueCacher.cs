using System.Collections;
using System.Collections.Generic;
using System.Reflection;
using System.Runtime.CompilerServices;

namespace DataLibrary.Utility
{
    /// <summary>
    /// Keeps return values under a key that describes the call: the object it was made on (each
    /// instance gets its own number), the method or property, and the argument values (see
    /// MethodDescriber). A cached null counts as present.
    /// </summary>
    public static class ReturnValueCacher
    {
        private static readonly Dictionary<string, object> m_Cache = new Dictionary<string, object>();
        private static readonly ConditionalWeakTable<object, object> m_InstanceNumbers = new ConditionalWeakTable<object, object>();
        private static int m_LastInstanceNumber;

        /// <summary>
        /// Looks the call up; key is filled in either way, for PutReturnValueInCache on a miss.
        /// </summary>
        public static bool IsCachedResultPresent(object instance, MemberInfo methodOrProperty, out object result, out string key, params object[] parameterValues)
        {
            key = CreateKey(instance, methodOrProperty, parameterValues);
            lock (m_Cache)
            {
                return m_Cache.TryGetValue(key, out result);
            }
        }

        /// <summary>
        /// Looks up a reflection call on a type made with four flags.
        /// </summary>
        public static bool GetCachedResult<T>(System.Type sourceObjectType, bool flag1, bool flag2, bool flag3, bool flag4, MethodInfo method, out T result, out string key)
        {
            object cached;
            if (IsCachedResultPresent(null, method, out cached, out key, sourceObjectType, flag1, flag2, flag3, flag4))
            {
                result = (T)cached;
                return true;
            }
            result = default(T);
            return false;
        }

        /// <summary>
        /// Stores the value under the key and returns it.
        /// </summary>
        public static object PutReturnValueInCache(string key, object value)
        {
            lock (m_Cache)
            {
                m_Cache[key] = value;
            }
            return value;
        }

        public static void ResetReturnValueInCache(string key)
        {
            lock (m_Cache)
            {
                m_Cache.Remove(key);
            }
        }

        /// <summary>
        /// A copy of the keys present now.
        /// </summary>
        public static ICollection GetKeys()
        {
            lock (m_Cache)
            {
                return new List<string>(m_Cache.Keys);
            }
        }

        private static string CreateKey(object instance, MemberInfo methodOrProperty, object[] parameterValues)
        {
            string prefix = "";
            if (instance != null)
            {
                object number = m_InstanceNumbers.GetValue(instance, o => System.Threading.Interlocked.Increment(ref m_LastInstanceNumber));
                prefix = instance.GetType().FullName + "#" + number + ":";
            }
            string description = methodOrProperty is PropertyInfo
                ? MethodDescriber.CreatePropertyStringDescribingIt((PropertyInfo)methodOrProperty, parameterValues)
                : MethodDescriber.CreateMethodStringDescribingIt((MethodBase)methodOrProperty, parameterValues);
            return prefix + methodOrProperty.DeclaringType.FullName + "." + description;
        }
    }
}
