/*
 * Caches reflection lookups over a type's constructors, fields, events, methods and properties by
 * putting ReturnValueCacher in front of the routines in ReflectionHelperWorker. Each list or
 * single-member lookup first asks the cache, passing the arguments and the running method. On a
 * hit it returns the stored value. On a miss it computes the value through the worker and stores
 * it under the key that the failed lookup produced. The property accessor and static-property
 * helpers use the worker's own property lookup, which caches by itself, and the worker's list
 * routines call back into the cached list methods here.
 */
using System;
using System.Reflection;
using DataLibrary.Utility;

namespace DataLibrary.Reflection
{
    /// <summary>
    /// <p>This class contains a lot of methods designed to help with reflecting
    /// member properties, parameters, etc. from a specified type.</p>
    /// </summary>
    public class ReflectionHelperInternal
    {
        /// <summary>
        /// Combines the four field and property get and set flags; it carries no visibility flag
        /// and no Static or Instance flag.
        /// </summary>
        internal const BindingFlags GetSet = BindingFlags.GetField |
                                    BindingFlags.GetProperty |
                                    BindingFlags.SetField |
                                    BindingFlags.SetProperty;

        /// <summary>
        /// Instance-only binding set for creating, invoking and field or property access with
        /// case-insensitive names; it has neither Public nor NonPublic, so a member lookup that
        /// uses it unchanged matches nothing until a visibility flag is added.
        /// </summary>
        public const BindingFlags AllThingsCreate = BindingFlags.CreateInstance |
                                           BindingFlags.GetField |
                                           BindingFlags.GetProperty |
                                           BindingFlags.IgnoreCase |
                                           BindingFlags.IgnoreReturn |
                                           BindingFlags.Instance |
                                           BindingFlags.InvokeMethod |
                                           BindingFlags.OptionalParamBinding |
                                           BindingFlags.SetField |
                                           BindingFlags.SetProperty;

        /// <summary>
        /// Same set as AllThingsCreate plus NonPublic, so it reaches non-public instance members;
        /// Static is absent, so static members are never matched by it alone.
        /// </summary>
        public const BindingFlags AllProtectedPrivateThings = BindingFlags.CreateInstance |
                                                     BindingFlags.GetField |
                                                     BindingFlags.GetProperty |
                                                     BindingFlags.IgnoreCase |
                                                     BindingFlags.IgnoreReturn |
                                                     BindingFlags.Instance |
                                                     BindingFlags.InvokeMethod |
                                                     BindingFlags.NonPublic |
                                                     BindingFlags.OptionalParamBinding |
                                                     BindingFlags.SetField |
                                                     BindingFlags.SetProperty;

        internal static ConstructorInfo[] GetAllConstructorsInternal(Type sourceObjectType, bool getPublic,
                                                                     bool getProtected, bool getPrivate, bool navigateHierarchy)
        {
            ConstructorInfo[] result;
            // The key comes back from the cache lookup even on a miss and is reused below to store
            // the computed array, so the lookup must run before the store.
            string key;

            // The type, the four switches and the running method go to the cache together; a true
            // answer means result already holds the array and the worker is skipped.
            if (ReturnValueCacher.GetCachedResult(sourceObjectType, getPublic, getProtected, getPrivate,
                                                  navigateHierarchy,
                                                  MethodBase.GetCurrentMethod() as MethodInfo,
                                                  out result, out key))
            {
                return result;
            }

            result = ReflectionHelperWorker.DoGetAllConstructorsInternal(sourceObjectType, getPublic, getProtected,
                                                                         getPrivate, navigateHierarchy);

            // Whatever the cache hands back is cast to the array type and returned, so the cached
            // object must be a ConstructorInfo array.
            result = (ConstructorInfo[]) ReturnValueCacher.PutReturnValueInCache(key, result);
            return result;
        }

        internal static FieldInfo[] GetAllFieldsInternal(Type sourceObjectType, bool getPublic, bool getProtected,
                                                         bool getPrivate, bool navigateHierarchy)
        {
            FieldInfo[] result;
            string key;

            if (ReturnValueCacher.GetCachedResult(sourceObjectType, getPublic, getProtected, getPrivate,
                                                  navigateHierarchy,
                                                  MethodBase.GetCurrentMethod() as MethodInfo,
                                                  out result, out key))
            {
                return result;
            }

            // On a miss the worker reads fields through GetMembers, level by level, filtered by
            // the same visibility switches.
            result = ReflectionHelperWorker.DoGetAllFieldsInternal(sourceObjectType, getPublic, getProtected, getPrivate,
                                                                   navigateHierarchy);

            result = (FieldInfo[]) ReturnValueCacher.PutReturnValueInCache(key, result);
            return result;
        }

        internal static EventInfo[] GetAllEventsInternal(Type sourceObjectType, bool getMulticast, bool getSpecialName,
                                                         bool navigateHierarchy)
        {
            EventInfo[] result;
            string key;

            // The event switches go into the public, protected and private slots, with true fixed
            // in the protected slot; the worker reads them in the same order, so getMulticast also
            // decides whether public members are requested and getSpecialName whether non-public
            // ones are.
            if (ReturnValueCacher.GetCachedResult(sourceObjectType, getMulticast, true, getSpecialName, navigateHierarchy,
                                                  MethodBase.GetCurrentMethod() as MethodInfo,
                                                  out result, out key))
            {
                return result;
            }

            result = ReflectionHelperWorker.DoGetAllEventsInternal(sourceObjectType, getMulticast, getSpecialName,
                                                                   navigateHierarchy);

            result = (EventInfo[]) ReturnValueCacher.PutReturnValueInCache(key, result);
            return result;
        }

        /// <summary>
        /// sourceObjectType is passed by reference to the worker, which walks it up the base chain
        /// and always ends with it null; after a cache miss the caller's variable is therefore
        /// null, while after a hit it is unchanged.
        /// </summary>
        internal static MethodInfo[] GetAllMethodsInternal(ref Type sourceObjectType, bool getPublic, bool getProtected,
                                                           bool getPrivate, bool navigateHierarchy)
        {
            MethodInfo[] result;
            string key;

            if (ReturnValueCacher.GetCachedResult(sourceObjectType, getPublic, getProtected, getPrivate, navigateHierarchy,
                                                  MethodBase.GetCurrentMethod() as MethodInfo,
                                                  out result, out key))
            {
                return result;
            }

            result = ReflectionHelperWorker.DoGetAllMethodsInternal(ref sourceObjectType, getPublic, getProtected,
                                                                    getPrivate, navigateHierarchy);

            result = (MethodInfo[]) ReturnValueCacher.PutReturnValueInCache(key, result);
            return result;
        }

        /// <summary>
        /// Same by-reference behaviour as the method listing: a miss leaves the caller's type
        /// variable null, a hit leaves it as it was.
        /// </summary>
        internal static PropertyInfo[] GetAllPropertiesInternal(ref Type sourceObjectType, bool getPublic,
                                                                bool getProtected, bool getPrivate, bool navigateHierarchy)
        {
            PropertyInfo[] result;
            string key;

            if (ReturnValueCacher.GetCachedResult(sourceObjectType, getPublic, getProtected, getPrivate,
                                                  navigateHierarchy,
                                                  MethodBase.GetCurrentMethod() as MethodInfo,
                                                  out result, out key))
            {
                return result;
            }

            result = ReflectionHelperWorker.DoGetAllPropertiesInternal(ref sourceObjectType, getPublic, getProtected,
                                                                       getPrivate, navigateHierarchy);

            result = (PropertyInfo[]) ReturnValueCacher.PutReturnValueInCache(key, result);
            return result;
        }

        internal static FieldInfo GetFieldInternal(Type sourceObjectType, Type fieldType, string fieldName)
        {
            string key;
            object result;

            // Single-member lookups pass null as the first argument and the type, field type and
            // name as the values for this lookup.
            if (ReturnValueCacher.IsCachedResultPresent(null, MethodBase.GetCurrentMethod() as MethodInfo, out result, out key,
                                                        sourceObjectType, fieldType, fieldName))
            {
                return (FieldInfo) result;
            }


            // On a miss the worker searches fields of every visibility on the type and its base
            // types, matching the name exactly.
            FieldInfo fieldInfo = ReflectionHelperWorker.DoGetFieldInternal(sourceObjectType, fieldType, fieldName);

            return (FieldInfo) ReturnValueCacher.PutReturnValueInCache(key, fieldInfo);
        }

        internal static MethodInfo GetMethodInternal(Type sourceObjectType, Type returnType, string memberName, params Type[] paramType)
        {
            string key;
            object result;
            // baseType is handed to the worker as the starting type of its walk up the base
            // classes.
            Type baseType = sourceObjectType;

            if (ReturnValueCacher.IsCachedResultPresent(null, MethodBase.GetCurrentMethod() as MethodInfo, out result, out key,
                                                        sourceObjectType, returnType, memberName, paramType) )
            {
                return (MethodInfo) result;
            }

            // The worker takes the return type, name and parameter types first and the start type
            // last, unlike this method's own parameter order.
            MethodInfo methodInfo = ReflectionHelperWorker.DoGetMethodInternal(returnType, memberName, paramType, baseType);

            methodInfo = (MethodInfo) ReturnValueCacher.PutReturnValueInCache(key, methodInfo);
            return methodInfo;
        }

        internal static MethodInfo GetPropertyGetMethodInternal(Type sourceObjectType, Type propertyType,
                                                                string propertyName, Type[] paramType)
        {
            // There is no cache step here, because GetPropertyInternal caches the property lookup
            // itself; only the accessor choice is redone on each call.
            PropertyInfo propertyInfo = ReflectionHelperWorker.GetPropertyInternal(sourceObjectType,
                                                                                   propertyType,
                                                                                   propertyName,
                                                                                   paramType);

            if (propertyInfo != null)
            {
                // A public getter is preferred and a non-public one is used when there is no
                // public one; a write-only property yields null.
                return ReflectionHelperWorker.GetPropertyGetMethodInternal(propertyInfo);
            }

            // Reached when no property matches by name, type and index parameters.
            return null;
        }

        internal static MethodInfo GetPropertySetMethodInternal(Type sourceObjectType, Type propertyType,
                                                                string propertyName, Type[] paramType)
        {
            PropertyInfo propertyInfo = ReflectionHelperWorker.GetPropertyInternal(sourceObjectType,
                                                                                   propertyType,
                                                                                   propertyName,
                                                                                   paramType);

            if (propertyInfo != null)
            {
                // Mirrors the getter case: public setter first, then non-public; a read-only
                // property yields null.
                return ReflectionHelperWorker.GetPropertySetMethodInternal(propertyInfo);
            }
                
            return null;
        }

        internal static bool IsStaticPropertyInternal(PropertyInfo propertyInfo)
        {
            // Staticness is read from the first accessor found in the order public get, public
            // set, non-public get, non-public set. Example: a property with a private getter and a
            // public setter is judged by its public setter.
            MethodInfo mi = propertyInfo.GetGetMethod() ?? propertyInfo.GetSetMethod() ?? propertyInfo.GetGetMethod(true) ??
                            propertyInfo.GetSetMethod(true);

            return mi.IsStatic;
        }

        internal static bool IsStaticPropertyInternal(Type sourceObjectType, Type propertyType, string propertyName,
                                                      Type[] paramType)
        {
            PropertyInfo propertyInfo = ReflectionHelperWorker.GetPropertyInternal(sourceObjectType, propertyType,
                                                                                   propertyName, paramType);

            // A property that cannot be found counts as not static instead of raising an error,
            // since && skips the accessor check when propertyInfo is null.
            return propertyInfo != null && IsStaticPropertyInternal(propertyInfo);
        }
    }
}
