/*
 * Orders reflection members first by name. When names are equal, fields, properties, methods and
 * constructors are ordered by details of their signatures, such as static-ness, parameter count,
 * and the string forms of field, property, return and parameter types. The comparer instances it
 * hands out are not held in static fields but in HttpContextInternal.Session. They are created on
 * first read, and a setter can replace them.
 */
using System;
using System.Collections.Generic;
using System.Reflection;
using DataLibrary.WebForms;

namespace DataLibrary.Reflection
{
    internal class MemberComparerInternal
    {
        /// <summary>
        /// Fills the "MemberComparer" session slot lazily when it is empty; after a setter stores
        /// null, the next read creates a fresh instance.
        /// </summary>
        internal static MemberComparerInternal m_MemberComparer
        {
            get
            {
                if (HttpContextInternal.Session["MemberComparer"] == null)
                    HttpContextInternal.Session["MemberComparer"] = new MemberComparerInternal();

                return (MemberComparerInternal)HttpContextInternal.Session["MemberComparer"];
            }
            set
            {
                HttpContextInternal.Session["MemberComparer"] = value;
            }
        }

        /// <summary>
        /// Same lazy pattern as above, under the "ParameterComparer" key.
        /// </summary>
        internal static ParameterComparer m_ParameterComparer
        {
            get
            {
                if (HttpContextInternal.Session["ParameterComparer"] == null)
                    HttpContextInternal.Session["ParameterComparer"] = new ParameterComparer();

                return (ParameterComparer)HttpContextInternal.Session["ParameterComparer"];
            }
            set
            {
                HttpContextInternal.Session["ParameterComparer"] = value;
            }
        }

        internal int CompareInternal(MemberInfo x, MemberInfo y)
        {
            // Name decides first: for example, "Add" against "Remove" returns -1 without
            // inspecting what kind of member either one is.
            if (x.Name.CompareTo(y.Name) < 0) return -1;
            if (x.Name.CompareTo(y.Name) > 0) return 1;
            if (x.Name != y.Name) return 0;

            // Only x's runtime type is tested, so y must be of the same kind or the cast of y
            // throws InvalidCastException.
            if (x.GetType() == typeof(FieldInfo) || x.GetType().IsSubclassOf(typeof(FieldInfo)))
            {
                
                if (((FieldInfo)x).IsStatic != ((FieldInfo)y).IsStatic) return -1;
                
                // When static-ness matches, fields are ordered by the full name of their type, so
                // System.Int32 sorts before System.String.
                return ((FieldInfo)x).FieldType.ToString().CompareTo(((FieldInfo)y).FieldType.ToString());
                
            }
            if (x.GetType() == typeof(PropertyInfo) || x.GetType().IsSubclassOf(typeof(PropertyInfo)))
            {
                
                // Properties with fewer index parameters sort first, so a plain property (zero)
                // precedes any indexer of the same name.
                if (((PropertyInfo)x).GetIndexParameters().Length < ((PropertyInfo)y).GetIndexParameters().Length) return -1;
                if (((PropertyInfo)x).GetIndexParameters().Length > ((PropertyInfo)y).GetIndexParameters().Length) return 1;
                
                var compareValue = ((PropertyInfo)x).PropertyType.ToString().CompareTo(((PropertyInfo)y).PropertyType.ToString());
                
                if (compareValue == 0)
                {
                    var xParam = ((PropertyInfo)x).GetIndexParameters();
                    var yParam = ((PropertyInfo)y).GetIndexParameters();
                    
                    // Index parameters are compared pair by pair only while every earlier pair was
                    // equal; the counts already match here, so the loop can reach every pair.
                    for (var tmpInt = 0; compareValue == 0 && (tmpInt < xParam.Length && tmpInt < yParam.Length); tmpInt++)
                    {
                        compareValue = ((IComparer<ParameterInfo>)m_ParameterComparer).Compare(xParam[tmpInt], yParam[tmpInt]);
                    }
                }
                
                return compareValue;
                
            }
            if (x.GetType() == typeof(MethodInfo) || x.GetType().IsSubclassOf(typeof(MethodInfo)))
            {

                if (((MethodInfo)x).GetParameters().Length < ((MethodInfo)y).GetParameters().Length) return -1;
                if (((MethodInfo)x).GetParameters().Length > ((MethodInfo)y).GetParameters().Length) return 1;
                // With equal parameter counts, a static method sorts before an instance one.
                if (((MethodInfo)x).IsStatic != ((MethodInfo)y).IsStatic) return ((MethodInfo)x).IsStatic ? -1 : 1;
                
                // Next comes the return type, then the parameter types in order; for example, void
                // Foo(int) against void Foo(string) compares System.Int32 with System.String and
                // returns a negative value.
                var compareValue = ((MethodInfo)x).ReturnType.ToString().CompareTo(((MethodInfo)y).ReturnType.ToString());
                
                if (compareValue == 0)
                {
                    var xParam = ((MethodInfo)x).GetParameters();
                    var yParam = ((MethodInfo)y).GetParameters();

                    for (var tmpInt = 0; compareValue == 0 && (tmpInt < xParam.Length && tmpInt < yParam.Length); tmpInt++)
                    {
                        compareValue = MemberComparer.CompareParameters(xParam[tmpInt], yParam[tmpInt]);
                    }
                }

                return compareValue;

            }
            if (x.GetType() == typeof(ConstructorInfo) || x.GetType().IsSubclassOf(typeof(ConstructorInfo)))
            {
                
                if (((ConstructorInfo)x).GetParameters().Length < ((ConstructorInfo)y).GetParameters().Length) return -1;
                if (((ConstructorInfo)x).GetParameters().Length > ((ConstructorInfo)y).GetParameters().Length) return 1;
                if (((ConstructorInfo)x).IsStatic != ((ConstructorInfo)y).IsStatic) return -1;
                
                // Constructors have no return type, so ordering goes straight from static-ness to
                // the parameter types.
                var compareValue = 0;
                
                var xParam = ((ConstructorInfo)x).GetParameters();
                var yParam = ((ConstructorInfo)y).GetParameters();
                
                for (var tmpInt = 0; compareValue == 0 && (tmpInt < xParam.Length && tmpInt < yParam.Length); tmpInt++)
                {
                    compareValue = MemberComparer.CompareParameters(xParam[tmpInt], yParam[tmpInt]);
                }
                
                return compareValue;
                
            }

            // Members of any other kind, such as events or nested types, compare as equal when
            // their names match.
            return 0;
        }
    }
}
