/*
 * Exposes event accessors by name through reflection. Each overload works out the type and the
 * instance, then passes the call to ReflectionExecuterInternal.DoSomethingOnEventInternal, which
 * reports whether an accessor was found and invoked.
 */
using System;
using DataLibrary.WebForms;

namespace DataLibrary.Reflection
{
    public class ReflectionEvent
    {
        #region Public Methods

        public static bool RaiseEvent(object sourceObject, string memberName, Type memberType, EventMethod eventMethod, params object[] parameterValues)
        {
            // The type comes from sourceObject.GetType(), so sourceObject must not be null here.
            return RaiseEvent(sourceObject.GetType(), sourceObject, memberName, memberType, eventMethod, parameterValues);
        }

        public static bool RaiseEvent(Type sourceObjectType, object sourceObject, string memberName, Type memberType, EventMethod eventMethod, params object[] parameterValues)
        {
            return ReflectionExecuterInternal.DoSomethingOnEventInternal(sourceObjectType, sourceObject, memberName, memberType, eventMethod, parameterValues);
        }

        public static bool RaiseEvent(Type sourceObjectType, string memberName, Type memberType, EventMethod eventMethod, params object[] parameterValues)
        {
            // A null instance suits static events; the accessor is then invoked without a target.
            return RaiseEvent(sourceObjectType, null, memberName, memberType, eventMethod, parameterValues);
        }

        #endregion Public Methods
    }
}
