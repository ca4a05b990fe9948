/*
 * Gives public static entry points for creating objects, calling methods, reading and writing
 * fields and properties, and looking up enum values by name, all through reflection. Most
 * overloads only fill in what is missing: the type from the instance's GetType(), or a null
 * instance for static members. They then pass down to ReflectionExecuterInternal, where member
 * lookup, argument-type inference and exception handling happen. The enum helpers are the
 * exception and work entirely here, matching names against Enum.GetNames.
 */
using System;
using System.Collections.Generic;
using System.Reflection;
using DataLibrary.WebForms;
using System.Linq;
using DataLibrary.HelperClasses;

namespace DataLibrary.Reflection
{
    public class ReflectionExecuter
    {
        #region Public Methods

        #region CreateObject

        /// <summary>
        /// With no types or values, the internal code turns paramList into an empty array and
        /// paramtypes into Type[0]. So this finds and runs the parameterless instance constructor,
        /// public or not.
        /// </summary>
        public static object CreateObject(Type sourceObjectType)
        {
            return CreateObject(sourceObjectType, null, null, null);
        }

        public static object CreateObject(string sourceObjectTypeName, Type[] paramtypes, System.Reflection.ParameterModifier[] parameterModifiers, params object[] paramList)
        {
            // The type is resolved from its name by TypeGetter.GetType before the same constructor
            // lookup runs.
            return CreateObject(TypeGetter.GetType(sourceObjectTypeName), paramtypes, parameterModifiers, paramList);
        }

        public static object CreateObject(Type sourceObjectType, Type[] paramtypes, System.Reflection.ParameterModifier[] parameterModifiers, params object[] paramList)
        {
            // paramtypes and paramList go by ref so the internal method can fill them in. The
            // inferred arrays land in this method's own parameters and go no further.
            return ReflectionExecuterInternal.CreateObjectInternal(sourceObjectType, ref paramtypes, parameterModifiers, ref paramList);
        }
        #endregion CreateObject


        #region GetEnumValue s

        /// <summary>
        /// Gets an Enum of specified type. It uses string name to search for the Enum.
        /// </summary>
        /// <param name="exportFormatType">Eg. typeof(ExportImages)</param>
        public static Enum GetEnumValue(Type exportFormatType, string nameToSearch)
        {
            // Reuses the multi-name search with a one-element array. Each name adds at most one
            // value, so the result holds zero or one entry.
            var retStr = GetEnumValues(exportFormatType, new[] { nameToSearch });
            if (retStr.Length > 0)
            {
                return retStr[0];
            }
            else
            {
                // No enum member has exactly that name; the comparison is case-sensitive.
                return null;
            }
        }

        /// <summary>
        /// Gets an Enum of specified type. It uses string name to search for the Enum.
        /// </summary>
        /// <param name="exportFormatType">Eg. typeof(ExportImages)</param>
        public static Enum[] GetEnumValues(Type exportFormatType, params string[] namesToSearch)
        {
            // Each requested name is compared with every enum name in turn. On the first exact
            // match, the value at the same index is taken. Enum.GetNames and Enum.GetValues list
            // members in the same order, which keeps j valid for both arrays.
            List<Enum> retList = new List<Enum>();
            string[] enumNames = Enum.GetNames(exportFormatType);
            Array enumValues = Enum.GetValues(exportFormatType);
            for (int i = 0; i < namesToSearch.Length; i++)
            {
                for (int j = 0; j < enumNames.Length; j++)
                {
                    if (enumNames[j] == namesToSearch[i])
                    {
                        retList.Add((System.Enum)enumValues.GetValue(j));
                        break;
                    }
                }
            }
            // Names with no match are skipped and repeated names are kept. For names {"A", "Z",
            // "A"} where only A exists, the result is [A, A], so its length and positions need not
            // match namesToSearch.
            return retList.ToArray();
        }
        #endregion GetEnumValue s


        #region ExecuteMethod

        public static object ExecuteMethod(Object sourceObject, string memberName, Type returnType, params object[] paramList)
        {
            // sourceObject must be non-null, since its runtime type decides where the method is
            // searched.
            return ExecuteMethod(sourceObject.GetType(), sourceObject, memberName, returnType, paramList);
        }

        /// <summary>
        /// Executes a private method in the class.
        /// </summary>
        public static object ExecuteMethod(Type sourceObjectType, object sourceObject, string memberName, Type returnType, params object[] paramList)
        {
            // paramtypes is null, so argument types are inferred from the runtime types of
            // paramList, with null entries treated as object. For example, paramList {5, null}
            // searches for (Int32, Object).
            return ExecuteMethod(
                    sourceObjectType: sourceObjectType,
                    sourceObject: sourceObject,
                    memberName: memberName,
                    returnType: returnType,
                    paramtypes: null,
                    parameterModifiers: null,
                    paramList: paramList);
        }


        public static object ExecuteMethod(object sourceObject, string memberName, Type returnType, Type[] paramtypes, System.Reflection.ParameterModifier[] parameterModifiers, params object[] paramList)
        {
            // The type is left null, so it is taken from sourceObject. The call goes through the
            // overload above, where parameter types are inferred from the paramList values.
            return ExecuteMethod(null, sourceObject, memberName, returnType, paramList);
        }

        public static object ExecuteMethod(Type sourceObjectType, object sourceObject, string memberName, Type returnType, Type[] paramtypes, System.Reflection.ParameterModifier[] parameterModifiers, params object[] paramList)
        {
            // returnType is handed to the method lookup, and the invoked method's result is
            // returned as object.
            return ReflectionExecuterInternal.ExecuteMethodInternal(sourceObjectType, sourceObject, memberName, returnType, ref paramtypes, ref paramList);
        }


        /// <summary>
        /// Calls a static method; generated proxies use it for the static members they wrap.
        /// </summary>
        public static object ExecuteMethodStatic(Type sourceObjectType, string memberName, Type returnType, Type[] paramtypes, System.Reflection.ParameterModifier[] parameterModifiers, params object[] paramList)
        {
            // A null instance makes MethodInfo.Invoke run the method without a target. paramtypes
            // is forwarded, so the lookup gets explicit types even when an argument is null.
            return ExecuteMethod(sourceObjectType, null, memberName, returnType, paramtypes, parameterModifiers, paramList);
        }

        public static object ExecuteMethod(Type sourceObjectType, string memberName, Type returnType, params object[] paramList)
        {
            // Same static path, with parameter types inferred from paramList.
            return ExecuteMethod(sourceObjectType, null, memberName, returnType, paramList);
        }

        public static object ExecuteMethod(
            Type sourceObjectType,
            string memberName,
            Type returnType,
            Type[] paramtypes,
            ParameterModifier[] parameterModifiers,
            params object[] paramList)
        {
            // Goes through the inferring overload with a null instance, so the method is picked by
            // the runtime types of paramList.
            return ExecuteMethod(sourceObjectType, null, memberName, returnType, paramList);
        }

        #endregion ExecuteMethod


        #region Get FieldValue

        public static object GetFieldValue(object sourceObject, string memberName, Type memberType)
        {
            // The lookup starts at the object's runtime type and climbs base types, stopping
            // before System.Object. It reads the first field found with that exact name.
            return GetFieldValue(sourceObject.GetType(), sourceObject, memberName, memberType);
        }

        public static object GetFieldValue(Type sourceObjectType, object sourceObject, string memberName, Type memberType)
        {
            // Returns null both when no field is found and when the field holds null.
            return ReflectionExecuterInternal.GetPrivateFieldValueInternal(sourceObjectType, sourceObject, memberName, memberType);
        }

        public static object GetFieldValue(Type sourceObjectType, string memberName, Type memberType)
        {
            // A null instance reads a static field. For an instance field the read throws, and the
            // error comes back through ExceptionThrower.
            return GetFieldValue(sourceObjectType, null, memberName, memberType);
        }

        #endregion Get FieldValue


        #region Get PropertyValue

        public static object GetPropertyValue(Object sourceObject, string memberName, Type returnType, Type[] paramtypes, System.Reflection.ParameterModifier[] parameterModifiers, object[] paramList)
        {
            // A null type makes the internal code use sourceObject.GetType().
            return GetPropertyValue(null, sourceObject, memberName, returnType, paramtypes, parameterModifiers, paramList);
        }

        public static object GetPropertyValue(Type sourceObjectType, object sourceObject, string memberName, Type returnType, Type[] paramtypes, System.Reflection.ParameterModifier[] parameterModifiers, object[] paramList)
        {
            // Any failure during the lookup or the get is caught and yields null, the same as a
            // missing property or a null value. paramList supplies indexer arguments.
            return ReflectionExecuterInternal.GetPropertyValueInternal(sourceObjectType, sourceObject, memberName, returnType, paramtypes, parameterModifiers, paramList);
        }

        public static object GetPropertyValue(Type sourceObjectType, string memberName, Type returnType, Type[] paramtypes, System.Reflection.ParameterModifier[] parameterModifiers, object[] paramList)
        {
            return GetPropertyValue(sourceObjectType, null, memberName, returnType, paramtypes, parameterModifiers, paramList);
        }

        #endregion Get PropertyValue


        #region Set FieldValue

        public static void SetFieldValue(object sourceObject, string memberName, Type memberType, object memberValue)
        {
            // Unlike the read path, the set requires both the name and the type to match: the
            // field type must equal memberType or derive from it. It searches only what
            // ReflectionHelper.GetAllFields returns for the given type.
            SetFieldValue(sourceObject.GetType(), sourceObject, memberName, memberType, memberValue);
        }
        public static void SetFieldValue(Type sourceObjectType, object sourceObject, string memberName, Type memberType, object memberValue)
        {
            ReflectionExecuterInternal.SetPrivateFieldValueInternal(sourceObjectType, sourceObject, memberName, memberType, memberValue);
        }

        public static void SetFieldValue(Type sourceObjectType, string memberName, Type memberType, object memberValue)
        {
            SetFieldValue(sourceObjectType, null, memberName, memberType, memberValue);
        }

        #endregion Set FieldValue


        #region Set PropertyValue

        public static bool SetPropertyValue(Object sourceObject, string memberName, Type memberType, object memberValue, Type[] paramtypes, System.Reflection.ParameterModifier[] parameterModifiers, object[] paramList)
        {
            // Returns true only when a property with that exact name and a fitting type was found
            // and set. It returns false otherwise, including when the setter throws.
            return SetPropertyValue(null, sourceObject, memberName, memberType, memberValue, paramtypes, parameterModifiers, paramList);
        }

        public static bool SetPropertyValue(Type sourceObjectType, object sourceObject, string memberName, Type memberType, object memberValue, Type[] paramtypes, System.Reflection.ParameterModifier[] parameterModifiers, object[] paramList)
        {
            return ReflectionExecuterInternal.SetPropertyValueInternal(sourceObjectType, sourceObject, memberName, memberType, memberValue, paramtypes, parameterModifiers, paramList);
        }

        public static bool SetPropertyValue(Type sourceObjectType, string memberName, Type memberType, object memberValue, Type[] paramtypes, System.Reflection.ParameterModifier[] parameterModifiers, object[] paramList)
        {
            // With a null instance only static properties can be set; an instance property's
            // setter fails and the result is false.
            return SetPropertyValue(sourceObjectType, null, memberName, memberType, memberValue, paramtypes, parameterModifiers, paramList);
        }

        #endregion Set PropertyValue
        #endregion Public Methods
    }
}
