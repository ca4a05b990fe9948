using System;
using System.Collections.Generic;
using System.Reflection;

namespace DataLibrary.Reflection
{
    public static class TypeGetter
    {
        public static System.Reflection.Assembly Assembly
        {
            get { return TypeGetterInternal.m_Assembly; }
            set { TypeGetterInternal.m_Assembly = value; }
        }
        public static bool UseCaseInsensitiveSearch
        {
            get { return TypeGetterInternal.m_UseCaseInsensitiveSearch; }
            set { TypeGetterInternal.m_UseCaseInsensitiveSearch = value; }
        }

        public static Type[] GetNestedTypes(Type sourceObjectType, bool getPublic, bool getVisible)
        {
            return TypeGetterInternal.GetNestedTypesInternal(sourceObjectType, getPublic, getVisible);
        }
        public static System.Enum GetEnumValue(string enumName, Type enumType)
        {
            return (System.Enum)enumType.GetField(enumName).GetValue(enumType);
        }

        /// <summary>
        /// find and get the loaded assembly
        /// </summary>
        /// <param name="assemblyName">assembly name to search for</param>
        /// <returns>the found assembly</returns>
        public static System.Reflection.Assembly GetLoadedAssembly(string assemblyName)
        {
            System.Reflection.Assembly[] loadedAssemblies = System.AppDomain.CurrentDomain.GetAssemblies();
            foreach (System.Reflection.Assembly assembly in loadedAssemblies)
            {
                if (assembly.FullName.StartsWith(assemblyName))
                {
                    return assembly;
                }
            }

            return null;
        }
        /// <summary>
        /// get the loaded type by name does not accept derived types
        /// </summary>
        /// <param name="typeName">type name to search for</param>
        /// <returns>the found type</returns>
        public static Type GetType(string typeName)
        {
            return GetType(typeName, false);
        }
        /// <summary>
        /// get the loaded type by name
        /// </summary>
        /// <param name="typeName">type name to search for</param>
        /// <param name="acceptDerivedType">true to accept derived types</param>
        /// <returns>the found type</returns>
        public static Type GetType(string typeName, bool acceptDerivedType)
        {
            return TypeGetterInternal.GetTypeInternal(typeName, acceptDerivedType);
        }
        /// <summary>
        /// find and get the type by searching in the specified assembly
        /// </summary>
        /// <param name="assembly">assembly to search in</param>
        /// <param name="typeName">type name to search for</param>
        /// <param name="acceptDerivedType">true to accept derived types</param>
        /// <returns>the found type</returns>
        public static Type GetTypeInAssembly(Assembly assembly, string typeName, bool acceptDerivedType)
        {
            return TypeGetterInternal.GetTypeInAssemblyInternal(assembly, typeName, acceptDerivedType);
        }
        /// <summary>
        /// gets all types in the specified assembly
        /// </summary>
        /// <param name="assembly">assembly to search in</param>
        /// <param name="searchedType">type to search for</param>
        /// <param name="acceptDerivedType">true to accept derived types</param>
        /// <returns>the found types</returns>
        public static List<Type> GetTypesInAssembly(Assembly assembly, Type searchedType, bool acceptDerivedType)
        {
            return TypeGetterInternal.GetTypesInAssemblyInternal(assembly, searchedType, acceptDerivedType);
        }
    }

    public static class TypeGetterInternal
    {
        internal static System.Reflection.Assembly m_Assembly
        {
            get { return (System.Reflection.Assembly)WebForms.HttpContextInternal.Session["Assembly"]; }
            set { WebForms.HttpContextInternal.Session["Assembly"] = value; }
        }
        internal static bool m_UseCaseInsensitiveSearch
        {
            get
            {
                if (WebForms.HttpContextInternal.Session["UseCaseInsensitiveSearch"] == null)
                {
                    WebForms.HttpContextInternal.Session["UseCaseInsensitiveSearch"] = true;
                }

                return (bool)WebForms.HttpContextInternal.Session["UseCaseInsensitiveSearch"];
            }
            set { WebForms.HttpContextInternal.Session["UseCaseInsensitiveSearch"] = value; }
        }

        #region GetNested
        internal static System.Type[] GetNestedTypesInternal(System.Type sourceObjectType, bool getPublic, bool getVisible)
        {
            if (sourceObjectType == null)
            {
                return null;
            }
            BindingFlags flags = BindingFlags.IgnoreCase | BindingFlags.Instance | BindingFlags.Static
                | BindingFlags.InvokeMethod | BindingFlags.CreateInstance
                | BindingFlags.GetField | BindingFlags.SetField
                | BindingFlags.GetProperty | BindingFlags.SetProperty
                | BindingFlags.OptionalParamBinding | BindingFlags.IgnoreReturn;

            if (getPublic)
            {
                flags = flags | (BindingFlags.IgnoreCase | BindingFlags.Instance | BindingFlags.Static | BindingFlags.Public
                | BindingFlags.InvokeMethod | BindingFlags.CreateInstance
                | BindingFlags.GetField | BindingFlags.SetField
                | BindingFlags.GetProperty | BindingFlags.SetProperty
                | BindingFlags.OptionalParamBinding | BindingFlags.IgnoreReturn);
            }
            if (getVisible)
            {
                flags = flags | (BindingFlags.IgnoreCase | BindingFlags.Instance | BindingFlags.Static | BindingFlags.NonPublic
                | BindingFlags.InvokeMethod | BindingFlags.CreateInstance
                | BindingFlags.GetField | BindingFlags.SetField
                | BindingFlags.GetProperty | BindingFlags.SetProperty
                | BindingFlags.OptionalParamBinding | BindingFlags.IgnoreReturn);
            }


            Type[] allTypes = (System.Type[])sourceObjectType.GetNestedTypes(flags);

            int itemCount = 0;
            for (int i = 0; i < allTypes.Length; i++)
            {
                if (allTypes[i].IsNestedPublic && !getPublic)
                {
                    allTypes[i] = null;
                }
                else if (!allTypes[i].IsNestedPublic && !getVisible)
                {
                    allTypes[i] = null;
                }

                else
                {
                    itemCount++;
                }

            }

            Type[] DesiredTypes = new Type[itemCount];
            int tempi = 0;
            for (int i = 0; i < allTypes.Length; i++)
            {
                if (allTypes[i] != null)
                {
                    DesiredTypes[tempi] = allTypes[i];
                    tempi++;
                }

            }
            return DesiredTypes;
        }
        #endregion

        /// <summary>
        /// find and get the type by searching in all loaded assemblies
        /// </summary>
        /// <param name="typeName">type name to search for</param>
        /// <param name="acceptDerivedType">true to accept derived types</param>
        /// <returns>the found type</returns>
        internal static System.Type GetTypeInternal(string typeName, bool acceptDerivedType)
        {   // search other assemblies even if the desired assembly is known     
            System.Type type = null;
            // look in our assembly
            if (m_Assembly != null)
            {
                type = GetTypeInAssemblyInternal(m_Assembly, typeName, acceptDerivedType);
            }
            // if found, return the type
            if (type != null)
            {
                return type;
            }

            // check the assembly that called this function
            type = GetTypeInAssemblyInternal(Assembly.GetCallingAssembly(), typeName, acceptDerivedType);
            // if found, return the type
            if (type != null)
            {
                return type;
            }

            // check the entry assembly
            type = GetTypeInAssemblyInternal(Assembly.GetEntryAssembly(), typeName, acceptDerivedType);
            // if found, return the type
            if (type != null)
            {
                return type;
            }

            // check the executing assembly
            type = GetTypeInAssemblyInternal(Assembly.GetExecutingAssembly(), typeName, acceptDerivedType);
            // if found, return the type
            if (type != null)
            {
                return type;
            }

            // check the assemblies that our executing assembly references
            foreach (AssemblyName assemblyName in Assembly.GetExecutingAssembly().GetReferencedAssemblies())
            {
                type = GetTypeInAssemblyInternal(Assembly.Load(assemblyName.FullName), typeName, acceptDerivedType);
                // if found, return the type
                if (type != null)
                {
                    return type;
                }
            }

            // check all the loaded assemblies for the type
            Assembly[] loadedAssemblies = AppDomain.CurrentDomain.GetAssemblies();
            foreach (Assembly assembly in loadedAssemblies)
            {
                type = GetTypeInAssemblyInternal(assembly, typeName, acceptDerivedType);
                // if found, return the type            
                if (type != null)
                {
                    return type;
                }
            }

            return null;
        }
        /// <summary>
        /// find and get the type by searching in the specified assembly
        /// </summary>
        /// <param name="assembly">assembly to search in</param>
        /// <param name="typeName">type name to search for</param>
        /// <param name="acceptDerivedType">true to accept derived types</param>
        /// <returns>the found type</returns>
        internal static System.Type GetTypeInAssemblyInternal(System.Reflection.Assembly assembly, string typeName, bool acceptDerivedType)
        {
            bool isFullName = typeName.LastIndexOf('.') >= 0;

            if (m_UseCaseInsensitiveSearch)
            {   // for case insensitive search, convert the search param to lowercase
                typeName = typeName.ToLower();
            }

            if (assembly == null)
            {
                return null;
            }

            Type[] types = assembly.GetTypes();

            foreach (Type type in types)
            {
                Type currentType = type;
                do
                {
                    if (isFullName)
                    {
                        if (m_UseCaseInsensitiveSearch)
                        {
                            if (currentType.FullName != null && currentType.FullName.ToLower() == typeName)
                            {
                                return type;
                            }
                        }
                        else
                        {
                            if (currentType.FullName == typeName)
                            {
                                return type;
                            }
                        }
                    }
                    else
                    {
                        if (m_UseCaseInsensitiveSearch)
                        {
                            if (currentType.Name.ToLower() == typeName)
                            {
                                return type;
                            }
                        }
                        else
                        {
                            if (currentType.Name == typeName)
                            {
                                return type;
                            }
                        }
                    }

                    // still here, keep going down the hierarchy
                    if (acceptDerivedType)
                    {   // now check the type's base type
                        currentType = currentType.BaseType;
                        if (currentType == typeof(object))
                        {   // it's the root type, stop now
                            currentType = null;
                        }
                    }
                    else
                    {   // stop
                        currentType = null;
                    }
                }
                while (currentType != null && currentType.BaseType != null);
            }

            return null;
        }

        /// <summary>
        /// gets all types in the specified assembly
        /// </summary>
        /// <param name="assembly">assembly to search in</param>
        /// <param name="searchedType">type to search for</param>
        /// <returns>the found types</returns>
        internal static List<Type> GetTypesInAssemblyInternal(Assembly assembly, Type searchedType, bool acceptDerivedType)
        {
            List<Type> foundTypes = new List<Type>();

            Type[] types = assembly.GetTypes();

            foreach (Type type in types)
            {
                Type currentType = type;
                do
                {
                    if (currentType.FullName == searchedType.FullName)
                    {   // found it
                        foundTypes.Add(type);
                    }
                    if (acceptDerivedType)
                    {   // now check against the base type  
                        currentType = currentType.BaseType;
                        if (currentType == typeof(object))
                        {   // it's the root type, stop now
                            currentType = null;
                        }
                    }
                    else
                    {   // stop            
                        currentType = null;
                    }
                }
                while (currentType != null);
            }

            return foundTypes;
        }
    }
}
