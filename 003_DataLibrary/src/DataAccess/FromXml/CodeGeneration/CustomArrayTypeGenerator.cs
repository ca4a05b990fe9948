/*
 * Creates link types in a dynamic, run-only assembly and caches them by name. The public method
 * derives the element type, the owner key's member name and the type name. Under a lock it then
 * either returns the cached type or defines a new one with a default constructor and two members
 * added by AddMember. GetMemberType supplies the owner key member's type from the source type. The
 * module builder is created on the first build and reused for every later type.
 */
using System;
using System.Collections.Generic;
using System.Reflection;
using System.Reflection.Emit;
using DataLibrary.DataAccess.Attributes;

namespace DataLibrary.DataAccess.FromXml.CodeGeneration
{
    /// <summary>
    /// Builds at run time the link type that stores an array member as its own table
    /// ("User.Roles" of type UserInRole[] gives type UserInRole_User): one member holding the
    /// owner's key, named after the owner type and its key, and one holding the element. Members
    /// are properties or fields as the mapping uses. Each link type is built once.
    /// </summary>
    public static class CustomArrayTypeGenerator
    {
        private static readonly Dictionary<string, Type> m_GeneratedTypes = new Dictionary<string, Type>();
        private static ModuleBuilder m_ModuleBuilder;

        /// <summary>
        /// targetTableTypePropertyName gives the link type's member holding the owner's key.
        /// </summary>
        public static Type CreateCustomTypeForArrayProcessing(bool useProperties, Type sourceType, ForeignKeyAttribute foreignKeyAttribute, out string targetTableTypePropertyName)
        {
            // An array target contributes its element type, so UserInRole[] and UserInRole lead to
            // the same link type.
            Type elementType = foreignKeyAttribute.TargetTableType.IsArray ? foreignKeyAttribute.TargetTableType.GetElementType() : foreignKeyAttribute.TargetTableType;
            // The key name falls back in order: source property name, then target property name,
            // then "Id". Example: owner User with neither name set gives the member "UserId".
            string ownerKeyName = foreignKeyAttribute.SourceTablePropertyName ?? foreignKeyAttribute.TargetTableTypePropertyName ?? "Id";
            targetTableTypePropertyName = sourceType.Name + ownerKeyName;
            string typeName = elementType.Name + "_" + sourceType.Name;

            lock (m_GeneratedTypes)
            {
                Type linkType;
                // The cache key appends the bool, as in "UserInRole_UserTrue" versus
                // "UserInRole_UserFalse", so property and field variants are cached apart.
                if (m_GeneratedTypes.TryGetValue(typeName + useProperties, out linkType))
                {
                    return linkType;
                }
                if (m_ModuleBuilder == null)
                {
                    AssemblyBuilder assemblyBuilder = AppDomain.CurrentDomain.DefineDynamicAssembly(new AssemblyName("DataLibrary.CustomArrayTypes"), AssemblyBuilderAccess.Run);
                    m_ModuleBuilder = assemblyBuilder.DefineDynamicModule("DataLibrary.CustomArrayTypes");
                }
                // The field variant gets the "_Fields" suffix so both variants can be defined in
                // the one shared module without clashing type names.
                TypeBuilder typeBuilder = m_ModuleBuilder.DefineType(typeName + (useProperties ? "" : "_Fields"), TypeAttributes.Public | TypeAttributes.Class | TypeAttributes.Serializable);
                typeBuilder.DefineDefaultConstructor(MethodAttributes.Public);
                AddMember(typeBuilder, useProperties, targetTableTypePropertyName, GetMemberType(sourceType, ownerKeyName));
                AddMember(typeBuilder, useProperties, elementType.Name, elementType);
                linkType = typeBuilder.CreateType();
                m_GeneratedTypes.Add(typeName + useProperties, linkType);
                return linkType;
            }
        }

        private static Type GetMemberType(Type sourceType, string memberName)
        {
            PropertyInfo property = sourceType.GetProperty(memberName);
            if (property != null)
            {
                return property.PropertyType;
            }
            FieldInfo field = sourceType.GetField(memberName);
            // Falls back to int when the source type has neither a public property nor a public
            // field of that name.
            return field != null ? field.FieldType : typeof(int);
        }

        private static void AddMember(TypeBuilder typeBuilder, bool useProperties, string name, Type type)
        {
            if (!useProperties)
            {
                typeBuilder.DefineField(name, type, FieldAttributes.Public);
                return;
            }
            // The property variant uses a private backing field named "m_" plus the name; the
            // accessors below only load and store that field, and SpecialName marks them as
            // property accessors.
            FieldBuilder field = typeBuilder.DefineField("m_" + name, type, FieldAttributes.Private);
            PropertyBuilder property = typeBuilder.DefineProperty(name, PropertyAttributes.None, type, null);
            const MethodAttributes accessorAttributes = MethodAttributes.Public | MethodAttributes.SpecialName | MethodAttributes.HideBySig;

            MethodBuilder getter = typeBuilder.DefineMethod("get_" + name, accessorAttributes, type, Type.EmptyTypes);
            ILGenerator il = getter.GetILGenerator();
            il.Emit(OpCodes.Ldarg_0);
            il.Emit(OpCodes.Ldfld, field);
            il.Emit(OpCodes.Ret);
            property.SetGetMethod(getter);

            MethodBuilder setter = typeBuilder.DefineMethod("set_" + name, accessorAttributes, null, new[] { type });
            il = setter.GetILGenerator();
            il.Emit(OpCodes.Ldarg_0);
            il.Emit(OpCodes.Ldarg_1);
            il.Emit(OpCodes.Stfld, field);
            il.Emit(OpCodes.Ret);
            property.SetSetMethod(setter);
        }
    }
}
