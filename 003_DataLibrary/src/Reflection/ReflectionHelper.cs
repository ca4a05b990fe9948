/*
 * Offers static lookups for constructors, events, fields, members, methods and properties of a
 * type. Each is a one-line pass-through with its arguments handed on unchanged. Members, single
 * properties and the PropertyInfo-based accessor getters go to ReflectionHelperWorker; the rest go
 * to ReflectionHelperInternal. The executer code calls GetAllFields and GetAllProperties with
 * every flag true, GetAllEvents with its three flags true, and GetMethod to pick the method it
 * invokes.
 */
using System;
using System.Reflection;
using DataLibrary.WebForms;

namespace DataLibrary.Reflection
{
    public class ReflectionHelper
    {
        public static ConstructorInfo[] GetAllConstructors(Type sourceObjectType, bool getPublic, bool getProtected, bool getPrivate, bool navigateHierarchy)
        {
            return ReflectionHelperInternal.GetAllConstructorsInternal(sourceObjectType, getPublic, getProtected, getPrivate, navigateHierarchy);
        }

        public static EventInfo[] GetAllEvents(Type sourceObjectType, bool getMulticast, bool getSpecialName, bool navigateHierarchy)
        {
            return ReflectionHelperInternal.GetAllEventsInternal(sourceObjectType, getMulticast, getSpecialName, navigateHierarchy);
        }

        public static FieldInfo[] GetAllFields(
            Type sourceObjectType,
            bool getPublic,
            bool getProtected,
            bool getPrivate,
            bool navigateHierarchy)
        {
            return ReflectionHelperInternal.GetAllFieldsInternal(sourceObjectType, getPublic, getProtected, getPrivate, navigateHierarchy);
        }

        public static MemberInfo[] GetAllMembers(
            Type sourceObjectType,
            bool getPublic,
            bool getProtected,
            bool getPrivate,
            bool navigateHierarchy)
        {
            // sourceObjectType is passed by ref, but only this method's own copy can be replaced,
            // never the caller's variable.
            return ReflectionHelperWorker.GetAllMembersInternal(ref sourceObjectType, getPublic, getProtected, getPrivate, navigateHierarchy);
        }

        public static MethodInfo[] GetAllMethods(Type sourceObjectType, bool getPublic, bool getProtected, bool getPrivate, bool navigateHierarchy)
        {
            // Same by-ref hand-off as GetAllMembers; the caller's Type stays as passed.
            return ReflectionHelperInternal.GetAllMethodsInternal(ref sourceObjectType, getPublic, getProtected, getPrivate, navigateHierarchy);
        }

        public static PropertyInfo[] GetAllProperties(
            Type sourceObjectType,
            bool getPublic,
            bool getProtected,
            bool getPrivate,
            bool navigateHierarchy)
        {
            // Same by-ref pattern again, so any change the internal code makes to the type stops
            // at this parameter.
            return ReflectionHelperInternal.GetAllPropertiesInternal(ref sourceObjectType, getPublic, getProtected, getPrivate, navigateHierarchy);
        }

        public static FieldInfo GetField(Type sourceObjectType, Type fieldType, string fieldName)
        {
            return ReflectionHelperInternal.GetFieldInternal(sourceObjectType, fieldType, fieldName);
        }

        /// <summary>
        /// params lets callers list parameter types inline. ExecuteMethodInternal instead passes an
        /// array it built from argument values.
        /// </summary>
        public static MethodInfo GetMethod(Type sourceObjectType, Type returnType, string memberName, params Type[] paramType)
        {
            return ReflectionHelperInternal.GetMethodInternal(sourceObjectType, returnType, memberName, paramType);
        }

        /// <summary>
        /// paramType defaults to null, so callers may omit it; null is handed on as is.
        /// </summary>
        public static PropertyInfo GetProperty(Type sourceObjectType, Type propertyType, string propertyName, Type[] paramType = null)
        {
            return ReflectionHelperWorker.GetPropertyInternal(sourceObjectType, propertyType, propertyName, paramType);
        }

        /// <summary>
        /// This overload starts from an existing PropertyInfo and goes to ReflectionHelperWorker.
        /// The next one looks the property up by type, property type and name through
        /// ReflectionHelperInternal.
        /// </summary>
        public static MethodInfo GetPropertyGetMethod(PropertyInfo propertyInfo)
        {
            return ReflectionHelperWorker.GetPropertyGetMethodInternal(propertyInfo);
        }

        public static MethodInfo GetPropertyGetMethod(Type sourceObjectType, Type propertyType, string propertyName, Type[] paramType)
        {
            return ReflectionHelperInternal.GetPropertyGetMethodInternal(sourceObjectType, propertyType, propertyName, paramType);
        }

        /// <summary>
        /// Paired the same way as GetPropertyGetMethod: the PropertyInfo-based overload here, the
        /// lookup-based one below.
        /// </summary>
        public static MethodInfo GetPropertySetMethod(PropertyInfo propertyInfo)
        {
            return ReflectionHelperWorker.GetPropertySetMethodInternal(propertyInfo);
        }

        public static MethodInfo GetPropertySetMethod(Type sourceObjectType, Type propertyType, string propertyName, Type[] paramType)
        {
            return ReflectionHelperInternal.GetPropertySetMethodInternal(sourceObjectType, propertyType, propertyName, paramType);
        }

        /// <summary>
        /// Both overloads reach IsStaticPropertyInternal, one with a ready PropertyInfo and one
        /// with the details needed to find it.
        /// </summary>
        public static bool IsStaticProperty(PropertyInfo propertyInfo)
        {
            return ReflectionHelperInternal.IsStaticPropertyInternal(propertyInfo);
        }

        public static bool IsStaticProperty(Type sourceObjectType, Type propertyType, string propertyName, Type[] paramType)
        {
            return ReflectionHelperInternal.IsStaticPropertyInternal(sourceObjectType, propertyType, propertyName, paramType);
        }
    }
}
