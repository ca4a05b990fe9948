using System;
using System.Reflection;

namespace DataLibrary.Reflection
{
    /// <summary>
    /// provides wrapper methods to access reflection capabilities
    /// to get various info/classes
    /// | each method has internal classes to obtain the info
    /// </summary>
    public class ReflectionInfoGetter
    {
        /// <summary>
        /// returns the event method requested
        /// </summary>
        /// <param name="sourceObject">object on which the member resides</param>
        /// <param name="memberName">member name</param>
        /// <param name="memberType">member type</param>
        /// <param name="eventMethod">requested event method: which should start with 'Add_' or 'Remove_'</param>
        /// <returns></returns>
        public static MethodInfo GetEventMethod(object sourceObject, string memberName, Type memberType, EventMethod eventMethod)
        {
            return GetEventMethod(sourceObject.GetType(), sourceObject, memberName, memberType, eventMethod);
        }
        /// <summary>
        /// returns the event method requested
        /// </summary>
        /// <param name="sourceObjectType">type of object on which the member resides</param>
        /// <param name="sourceObject">object on which the member resides</param>
        /// <param name="memberName">member name</param>
        /// <param name="memberType">member type</param>
        /// <param name="eventMethod">requested event method: which should start with 'Add_' or 'Remove_'</param>
        /// <returns></returns>
        public static MethodInfo GetEventMethod(Type sourceObjectType, object sourceObject, string memberName, Type memberType, EventMethod eventMethod)
        {
            return ReflectionExecuterInternal.GetPrivateEventMethodInternal(sourceObjectType, sourceObject, memberName, memberType, eventMethod);
        }
        /// <summary>
        /// returns the event method requested
        /// </summary>
        /// <param name="sourceObjectType">type of object on which the member resides</param>
        /// <param name="memberName">member name</param>
        /// <param name="memberType">member type</param>
        /// <param name="eventMethod">requested event method: which should start with 'Add_' or 'Remove_'</param>
        /// <returns></returns>
        public static MethodInfo GetEventMethod(Type sourceObjectType, string memberName, Type memberType, EventMethod eventMethod)
        {
            return GetEventMethod(sourceObjectType, null, memberName, memberType, eventMethod);
        }
        #region GetField
        /// <summary>
        /// returns the requested field reflection info
        /// </summary>
        /// <param name="sourceObject">object on which the field resides</param>
        /// <param name="memberName">member name</param>
        /// <param name="memberType">member type</param>
        /// <returns></returns>
        public static FieldInfo GetField(object sourceObject, string memberName, Type memberType)
        {
            return GetField(sourceObject.GetType(), sourceObject, memberName, memberType);
        }
        /// <summary>
        /// returns the requested field reflection info
        /// </summary>
        /// <param name="sourceObjectType">type of object on which the field resides</param>
        /// <param name="sourceObject">object on which the field resides</param>
        /// <param name="memberName">member name</param>
        /// <param name="memberType">member type</param>
        /// <returns></returns>
        public static FieldInfo GetField(Type sourceObjectType, object sourceObject, string memberName, Type memberType)
        {
            return ReflectionExecuterInternal.GetPrivateFieldInternal(sourceObjectType, sourceObject, memberName, memberType);
        }
        /// <summary>
        /// returns the requested field reflection info
        /// </summary>
        /// <param name="sourceObjectType">type of object on which the field resides</param>
        /// <param name="memberName">member name</param>
        /// <param name="memberType">member type</param>
        /// <returns></returns>
        public static FieldInfo GetField(Type sourceObjectType, string memberName, Type memberType)
        {
            return GetField(sourceObjectType, null, memberName, memberType);
        }








        #endregion

        #region GetProperty
        /// <summary>
        /// returns the requested property reflection info
        /// </summary>
        /// <param name="sourceObject">object on which the property resides</param>
        /// <param name="memberName">member name</param>
        /// <param name="memberType">member type</param>
        /// <returns></returns>
        public static PropertyInfo GetProperty(object sourceObject, string memberName, Type memberType)
        {
            return GetProperty(sourceObject.GetType(), sourceObject, memberName, memberType);
        }
        /// <summary>
        /// returns the requested property reflection info
        /// </summary>
        /// <param name="sourceObjectType">type of object on which the property resides</param>
        /// <param name="sourceObject">object on which the property resides</param>
        /// <param name="memberName">member name</param>
        /// <param name="memberType">member type</param>
        /// <returns></returns>
        public static PropertyInfo GetProperty(Type sourceObjectType, object sourceObject, string memberName, Type memberType)
        {
            return ReflectionExecuterInternal.GetPrivatePropertyInternal(sourceObjectType, sourceObject, memberName, memberType);
        }
        /// <summary>
        /// returns the requested property info
        /// </summary>
        /// <param name="sourceObjectType">type of object on which the property resides</param>
        /// <param name="memberName">member name</param>
        /// <param name="memberType">member type</param>
        /// <returns></returns>
        public static PropertyInfo GetProperty(Type sourceObjectType, string memberName, Type memberType)
        {
            return GetProperty(sourceObjectType, null, memberName, memberType);
        }

        #endregion
    }
}
