/*
 * Exposes member and parameter ordering to callers. The IComparer implementation and the static
 * Compare methods all delegate to the comparer instances kept by MemberComparerInternal, so
 * sorting through either route gives the same order.
 */
using System.Collections.Generic;
using System.Reflection;


namespace DataLibrary.Reflection
{
    public class MemberComparer : IComparer<MemberInfo>
    {
        internal static MemberComparerInternal ThisMemberComparer => MemberComparerInternal.m_MemberComparer;

        public static ParameterComparer ThisParameterComparer => MemberComparerInternal.m_ParameterComparer;


        int IComparer<MemberInfo>.Compare(MemberInfo x, MemberInfo y)
        {
            return ThisMemberComparer.CompareInternal(x, y);
        }

        public static int Compare(MemberInfo x, MemberInfo y)
        {
            return MemberComparerInternal.m_MemberComparer.CompareInternal(x, y);
        }

        public static int CompareParameters(ParameterInfo x, ParameterInfo y)
        {
            // The cast is needed because ParameterComparer implements Compare explicitly.
            return ((IComparer<ParameterInfo>)MemberComparerInternal.m_ParameterComparer).Compare(x, y);
        }
    }
}
