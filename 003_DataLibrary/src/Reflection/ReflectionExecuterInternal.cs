/*
 * Does the reflection work behind the public ReflectionExecuter and ReflectionEvent wrappers:
 * finding constructors, methods, fields, properties and events by name and invoking them. Each
 * operation first settles the type to search, taking sourceObjectType when given and otherwise the
 * instance's runtime type. It then asks ReflectionHelper for candidates or calls
 * Type.GetProperties directly. Failures in construction, method calls, event lookup and field
 * reads are rethrown through ExceptionThrower.CreateException with a message naming the operation.
 * The property getter and setter instead catch every exception and return null or false.
 */
using System;
using System.Collections.Generic;
using DataLibrary.WebForms;
using System.Reflection;
using DataLibrary.HelperClasses;

namespace DataLibrary.Reflection
{
    public class ReflectionExecuterInternal
    {
        #region Methods

        /// <summary>
        /// Kept in HttpContextInternal.Session under the key "ReflectionException" rather than in a
        /// static field. ExecuteMethodInternal clears it before every invocation.
        /// </summary>
        internal static Exception m_ReflectionException
        {
            get { return (Exception)HttpContextInternal.Session["ReflectionException"]; }
            set { HttpContextInternal.Session["ReflectionException"] = value; }
        }

        internal static object CreateObjectInternal(Type sourceObjectType, ref Type[] paramtypes, System.Reflection.ParameterModifier[] parameterModifiers, ref object[] paramList)
        {
            // A null list becomes empty, so type inference and Invoke below see zero arguments and
            // match a parameterless constructor.
            if (paramList == null)
            {
                paramList = new object[0];
            }
            // Public and NonPublic together with Instance let private and protected constructors
            // be found, not only public ones.
            BindingFlags invokeAttr = BindingFlags.IgnoreCase | BindingFlags.Instance | BindingFlags.Public | BindingFlags.NonPublic | BindingFlags.InvokeMethod | BindingFlags.CreateInstance | BindingFlags.GetField | BindingFlags.SetField | BindingFlags.GetProperty | BindingFlags.SetProperty | BindingFlags.OptionalParamBinding | BindingFlags.IgnoreReturn;
            object createdObject;
            if (paramtypes == null)
            {
                // Argument types come from each value's runtime type, so paramList {"x", 3}
                // searches for a constructor taking (String, Int32). A null entry has no runtime
                // type here, so paramtypes must be given explicitly when an argument is null.
                paramtypes = new Type[paramList.Length];
                for (int i = 0; i <= paramList.Length - 1; i++)
                {
                    paramtypes[i] = paramList[i].GetType();
                }

            }
            // When no constructor matches, constructorInfo is null and the Invoke below throws
            // inside the try. Either way, the caller sees the "Error in CreateObject" exception.
            System.Reflection.ConstructorInfo constructorInfo = sourceObjectType.GetConstructor(invokeAttr, null, paramtypes, parameterModifiers);
            try
            {
                createdObject = constructorInfo.Invoke(paramList);
            }
            catch (Exception ex)
            {
                throw ExceptionThrower.CreateException("Error in CreateObject", ex);
            }
            return createdObject;
        }

        static internal object ExecuteMethodInternal(Type sourceObjectType, object sourceObject, string memberName, Type returnType, ref Type[] paramtypes, ref object[] paramList)
        {
            // sourceObjectType is used when given; otherwise sourceObject must be non-null.
            Type type = sourceObjectType ?? sourceObject.GetType();
            if (paramList == null)
            {
                paramList = new object[0];
            }
            if (paramtypes == null)
            {
                paramtypes = new Type[paramList.Length];
                for (int i = 0; i <= paramList.Length - 1; i++)
                {
                    // A null argument gives no runtime type, so it is searched as System.Object.
                    // For paramList {"a", null} the lookup uses (String, Object).
                    if (paramList[i] == null)
                    {
                        paramtypes[i] = typeof(System.Object);
                    }
                    else
                    {
                        paramtypes[i] = paramList[i].GetType();
                    }
                }
            }
            MethodInfo methodInfo = ReflectionHelper.GetMethod(
                    type,
                    returnType:returnType, 
                    memberName: memberName, 
                    paramType:paramtypes);
            // Whatever ReflectionHelper.GetMethod decides about name, return type and parameter
            // types, a null result throws here before anything is invoked.
            if (methodInfo == null)
            {
                throw ExceptionThrower.CreateException("Method not found!");
            }
            try
            {
                // Reset before each call, so a value left from an earlier call is not seen
                // afterwards.
                m_ReflectionException = null;
                // A null sourceObject invokes the method as static. Exceptions thrown by the
                // target arrive wrapped in TargetInvocationException and are passed on to
                // ExceptionThrower.
                return methodInfo.Invoke(sourceObject, paramList);
            }
            catch (Exception ex)
            {
                throw ExceptionThrower.CreateException("Error in ExecuteMethod", ex);
            }
        }

        static internal System.Reflection.FieldInfo GetPrivateFieldInternal(Type sourceObjectType, object sourceObject, string memberName, Type memberType)
        {
            // The four true flags go straight to ReflectionHelper.GetAllFields. sourceObject is
            // not consulted, so the result depends on the type alone.
            FieldInfo[] fieldInfos = ReflectionHelper.GetAllFields(sourceObjectType, true, true, true, true);
            FieldInfo fieldInfo = null;
            if (fieldInfos != null)
            {
                foreach (FieldInfo memInfo in fieldInfos)
                {
                    if (memInfo.Name == memberName)
                    {
                        // IsSubclassOf is false for the type itself, hence the separate equality
                        // test. It is also false for interfaces, so a field whose type only
                        // implements memberType does not match.
                        if (memInfo.FieldType == memberType || memInfo.FieldType.IsSubclassOf(memberType))
                        {
                            // There is no break, so when several fields share the name and fit the
                            // type, the last one in the array is returned.
                            fieldInfo = memInfo;
                        }
                    }
                }
            }
            return fieldInfo;
        }

        static internal System.Reflection.PropertyInfo GetPrivatePropertyInternal(Type sourceObjectType, object sourceObject, string memberName, Type memberType)
        {
            // Mirrors the field search: name plus type-or-subclass match and no early exit. The
            // last fitting property in the list wins, and null means none fits.
            PropertyInfo[] propertyInfos = ReflectionHelper.GetAllProperties(sourceObjectType, true, true, true, true);

            PropertyInfo propertyInfo = null;
            if (propertyInfos != null)
            {
                foreach (PropertyInfo memInfo in propertyInfos)
                {
                    if (memInfo.Name == memberName)
                    {
                        if (memInfo.PropertyType == memberType || memInfo.PropertyType.IsSubclassOf(memberType))
                        {
                            propertyInfo = memInfo;
                        }
                    }
                }
            }
            return propertyInfo;
        }

        static internal bool DoSomethingOnEventInternal(Type sourceObjectType, object sourceObject, string memberName, Type memberType, EventMethod eventMethod, params object[] parameterValues)
        {
            MethodInfo eventMethodInfo = GetPrivateEventMethodInternal(sourceObjectType, sourceObject, memberName, memberType, eventMethod);
            // A missing event or a missing accessor is reported as false instead of throwing.
            if (eventMethodInfo == null)
            {
                return false;
            }
            else
            {
                // For Add and Remove, parameterValues must hold the handler delegate. Exceptions
                // from the accessor are not caught here.
                eventMethodInfo.Invoke(sourceObject, parameterValues);
                return true;
            }
        }

        static internal System.Reflection.MethodInfo GetPrivateEventMethodInternal(Type sourceObjectType, object sourceObject, string memberName, Type memberType, EventMethod eventMethod)
        {
            // The event list is read for the type variable, so climbing BaseType moves the search
            // to each ancestor in turn.
            Type type = sourceObjectType ?? sourceObject.GetType();
            EventInfo memInfo = null;
            try
            {
                do
                {
                    EventInfo[] eventInfos = ReflectionHelper.GetAllEvents(type, true, true, true);
                    foreach (EventInfo eventInfo in eventInfos)
                    {
                        if (eventInfo.Name == memberName)
                        {
                            memInfo = eventInfo;
                            // The first event with the exact name ends the scan for this level.
                            break;
                        }
                    }

                    if (memInfo != null)
                    {
                        // Any EventMethod other than Add or Remove falls through to the raise
                        // accessor.
                        if (eventMethod == EventMethod.Add)
                        {
                            // The parameterless accessor getters return only public accessors. An
                            // event whose add or remove is non-public therefore yields null, and
                            // DoSomethingOnEventInternal returns false.
                            return memInfo.GetAddMethod();
                        }
                        else if (eventMethod == EventMethod.Remove)
                        {
                            return memInfo.GetRemoveMethod();
                        }
                        else  //raise.
                        {
                            // C# does not emit a raise accessor for its events, so GetRaiseMethod
                            // returns null for them and raising such an event this way reports
                            // false.
                            return memInfo.GetRaiseMethod();
                        }
                    }
                    else
                    {
                        if (type != null)
                        {
                            type = type.BaseType;
                        }
                    }
                } while (type != typeof(System.Object));
            }
            catch (Exception ex)
            {
                throw ExceptionThrower.CreateException("Error in GetPrivateEventValue", ex);
            }
            // Reached when the walk gets to System.Object without a match; Object itself is never
            // searched.
            return null;
        }

        static internal object GetPrivateFieldValueInternal(Type sourceObjectType, object sourceObject, string memberName, Type memberType)
        {
            Type type = sourceObjectType ?? sourceObject.GetType();
            FieldInfo memInfo = null;
            try
            {
                do
                {
                    // The same remark applies: the search reads the type variable on every pass,
                    // so each ancestor is searched in turn.
                    FieldInfo[] fieldInfos = ReflectionHelper.GetAllFields(type, true, true, true, true);
                    foreach (FieldInfo fieldInfo in fieldInfos )
                    {
                        // Matching is by name only; memberType is accepted but not compared. The
                        // first field of that name, from the most derived level upward, is the one
                        // read.
                        if (fieldInfo.Name == memberName)
                        {
                            memInfo = fieldInfo;
                            break;
                        }
                    }

                    if (memInfo != null)
                    {
                        // For a static field sourceObject may be null. For an instance field, a
                        // null or unrelated instance makes GetValue throw, and the catch below
                        // rethrows it.
                        return memInfo.GetValue(sourceObject);
                    }
                    else
                    {
                        if (type != null)
                        {
                            type = type.BaseType;
                        }
                    }
                } while (type != typeof(System.Object));
            }
            catch (Exception ex)
            {
                throw ExceptionThrower.CreateException("Error in GetPrivateFieldValue", ex);
            }
            // Null here means no field of that name was found below System.Object. Callers cannot
            // tell this apart from a field whose value is null.
            return null;
        }

        static internal object GetPropertyValueInternal(Type sourceObjectType, object sourceObject, string memberName, Type returnType, Type[] paramtypes, System.Reflection.ParameterModifier[] parameterModifiers, object[] paramList)
        {

            Type type = sourceObjectType ?? sourceObject.GetType();
            try
            {
                do
                {
                    if (paramList == null)
                    {
                        paramList = new object[0];
                    }
                    // The list includes inherited properties, except private ones declared on a
                    // base class. Those appear only when that base type itself is queried, which
                    // is why the loop climbs BaseType.
                    var memberInfos = type.GetProperties(BindingFlags.IgnoreCase | BindingFlags.Instance | BindingFlags.Static | BindingFlags.Public | BindingFlags.NonPublic | BindingFlags.InvokeMethod | BindingFlags.CreateInstance | BindingFlags.GetField | BindingFlags.SetField | BindingFlags.GetProperty | BindingFlags.SetProperty | BindingFlags.OptionalParamBinding | BindingFlags.IgnoreReturn);
                    for (int i = 0; i < memberInfos.Length; i++)
                    {
                        MemberInfo memInfo = memberInfos[i];
                        // The name test is exact and case-sensitive; the IgnoreCase flag above
                        // does not relax it.
                        if (memInfo.Name == memberName)
                        {
                            if (memInfo.GetType() == typeof(System.Reflection.PropertyInfo) || memInfo.GetType().IsSubclassOf(typeof(System.Reflection.PropertyInfo)))
                            {
                                // The property type must equal returnType or derive from it. With
                                // returnType object, any class- or struct-typed property passes,
                                // since IsSubclassOf(object) is true for them.
                                if (((PropertyInfo)memInfo).PropertyType == returnType || ((PropertyInfo)memInfo).PropertyType.IsSubclassOf(returnType))
                                {
                                    // paramList supplies indexer arguments and is empty for an
                                    // ordinary property. A null sourceObject reads static
                                    // properties.
                                    return ((PropertyInfo)memInfo).GetValue(sourceObject, paramList);
                                }
                            }
                        }
                    }
                    {
                        // Each pass moves one level up. The loop ends after System.Object, whose
                        // BaseType is null, and that level is searched too.
                        type = type.BaseType;
                    }
                } while (type != null);
                return null;
            }
            catch
            {
                // Any exception from the lookup or the getter ends as null rather than being
                // reported.
                return null;
            }
        }

        static internal void SetPrivateFieldValueInternal(Type sourceObjectType, object sourceObject, string memberName, Type memberType, object memberValue)
        {
            // Unlike GetPrivateFieldValueInternal, there is no BaseType walk here. The search
            // covers whatever ReflectionHelper.GetAllFields returns for the type, and the field
            // type must equal memberType or derive from it.
            System.Reflection.FieldInfo fieldInfo = GetPrivateFieldInternal(sourceObjectType ?? sourceObject.GetType(), sourceObject, memberName, memberType);
            fieldInfo.SetValue(sourceObject, memberValue);
        }

        static internal bool SetPropertyValueInternal(Type sourceObjectType, object sourceObject, string memberName, Type memberType, object memberValue, Type[] paramtypes, System.Reflection.ParameterModifier[] parameterModifiers, object[] paramList)
        {

            Type type = sourceObjectType ?? sourceObject.GetType();
            try
            {
                if (paramList == null)
                {
                    paramList = new object[0];
                }
                // Uses the same flags as the getter but queries only once. With no BaseType walk,
                // a private property declared on a base class is not found.
                var memberInfos = type.GetProperties(BindingFlags.IgnoreCase | BindingFlags.Instance | BindingFlags.Static | BindingFlags.Public | BindingFlags.NonPublic | BindingFlags.InvokeMethod | BindingFlags.CreateInstance | BindingFlags.GetField | BindingFlags.SetField | BindingFlags.GetProperty | BindingFlags.SetProperty | BindingFlags.OptionalParamBinding | BindingFlags.IgnoreReturn);
                for (int i = 0; i < memberInfos.Length; i++)
                {
                    MemberInfo memInfo = memberInfos[i];
                    if (memInfo.Name == memberName)
                    {
                        if (memInfo.GetType() == typeof(System.Reflection.PropertyInfo) || memInfo.GetType().IsSubclassOf(typeof(System.Reflection.PropertyInfo)))
                        {
                            if (((PropertyInfo)memInfo).PropertyType == memberType || ((PropertyInfo)memInfo).PropertyType.IsSubclassOf(memberType))
                            {
                                ((PropertyInfo)memInfo).SetValue(sourceObject, memberValue, paramList);
                                // True only after SetValue returns. A setter that throws, a
                                // property with no setter, or a value of the wrong type all land
                                // in the catch and give false.
                                return true;
                            }
                        }
                    }
                }
            }
            catch
            {
                return false;
            }
            // No property has that name and a fitting type, which gives false, the same answer as
            // a failed set.
            return false;
        }

        #endregion Methods
    }
}
