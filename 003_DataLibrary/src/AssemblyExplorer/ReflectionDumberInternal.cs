/*
 * Formats the parameter list of a reflected method, property indexer or constructor as one
 * comma-separated string, and holds a binding-flag set that widens member lookup to instance and
 * static, public and non-public members.
 */
using System.Reflection;

namespace DataLibrary.AssemblyExplorer
{
    internal class ReflectionDumberInternal
    {
        public const BindingFlags m_AllThings = BindingFlags.IgnoreCase | BindingFlags.Instance | BindingFlags.Static |
                              BindingFlags.Public | BindingFlags.NonPublic | BindingFlags.InvokeMethod |
                              BindingFlags.CreateInstance | BindingFlags.GetField | BindingFlags.SetField |
                              BindingFlags.GetProperty | BindingFlags.SetProperty |
                              BindingFlags.OptionalParamBinding | BindingFlags.IgnoreReturn;

        internal static string DumpParameters(MemberInfo member)
        {
            ParameterInfo[] members = null;
            // The checks test the runtime type of the member, such as a runtime subclass of
            // MethodInfo. A field, event or other member leaves members null, so the result is an
            // empty string.
            if (member.GetType().IsSubclassOf(typeof(MethodInfo)))
            {
                members = ((MethodInfo)member).GetParameters();
            }
            else if (member.GetType().IsSubclassOf(typeof(PropertyInfo)))
            {
                members = ((PropertyInfo)member).GetIndexParameters();
            }
            else if (member.GetType().IsSubclassOf(typeof(ConstructorInfo)))
            {
                members = ((ConstructorInfo)member).GetParameters();
            }
            string result = "";
            for (int count = 0; members != null && count < members.Length; count++)
            {
                result += members[count].ParameterType.FullName + " " + members[count].Name;
                // A separator is added after every entry but the last, so a method Foo(int x,
                // string y) yields "System.Int32 x, System.String y".
                if (count != members.Length - 1) result += ", ";
            }
            return result;
        }
    }
}
