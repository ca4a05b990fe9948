/*
 * Walks a type and, when asked, its base types with reflection, collecting constructors, fields,
 * events, methods, properties or all members, and keeps only those whose visibility matches
 * public, protected and private switches. Binding flags come from InitializeBindingFlags, which
 * always asks for static and instance members, and a check on each member then narrows the set.
 * The "Protected" list routines call back through ReflectionHelperInternal's cached lookups and
 * build typed arrays. The single-member searches for a field, method or property scan those lists
 * by name, type and parameter types. Several routines take the type by ref and leave it null, so
 * callers hand them a copy.
 */
using System;
using System.Collections;
using System.Reflection;
using DataLibrary.Utility;

namespace DataLibrary.Reflection
{
    internal class ReflectionHelperWorker
    {
        /// <summary>
        /// With navigateHierarchy false only the given type is read; with it true every level up to
        /// System.Object is read in turn, and sourceObjectType ends as null either way, which
        /// callers see through ref. Without DeclaredOnly, each level's GetMethods also returns the
        /// inherited public and protected instance methods.
        /// </summary>
        internal static MethodInfo[] DoGetAllMethodsInternal(ref Type sourceObjectType, bool getPublic, bool getProtected,
                                                             bool getPrivate, bool navigateHierarchy)
        {
            // Static and instance members are always included (see
            // InitializeBindingFlags).
            var bindingFlags = InitializeBindingFlags(getPublic, getProtected, getPrivate);

            // Matches from all levels go into one list, and AllocateMemberArray turns that list
            // into the typed result.
            var objectMembers = new ArrayList();

            // Go through class tree if necessary
            do
            {
                // Get all methods for this level
                var allThings = sourceObjectType.GetMethods(bindingFlags);

                // Assemble only the methods (no get or set property methods)
                for (int i = 0; i <= allThings.Length - 1; i++)
                {
                    if (allThings[i].MemberType == MemberTypes.Method)
                    {
                        // Because | binds tighter than &&, this reads (!IsPublic | getPublic) &&
                        // (!IsFamily | getProtected) && (!IsPrivate | getPrivate): a member is
                        // dropped only when it has a visibility whose switch is off. Example: a
                        // protected method with getProtected false fails the middle test, while an
                        // internal method has none of the three flags and passes whenever
                        // NonPublic fetched it.
                        if (!allThings[i].IsPublic | getPublic &&
                            !allThings[i].IsFamily | getProtected &&
                            !allThings[i].IsPrivate | getPrivate)
                        {
                            objectMembers.Add(allThings[i]);
                        }
                    }
                }

                //' Go  one up in the object tree, if available
                sourceObjectType = sourceObjectType.BaseType;
                if (!navigateHierarchy)
                {
                    // Clearing the type ends the do-while after the first level, so the base type
                    // read just above is discarded.
                    sourceObjectType = null;
                }
            } while (sourceObjectType != null);

            return MemberArrayUtilityInternal.AllocateMemberArray<MethodInfo>(objectMembers);
        }

        internal static PropertyInfo[] DoGetAllPropertiesInternal(ref Type sourceObjectType, bool getPublic,
                                                                  bool getProtected, bool getPrivate, bool navigateHierarchy)
        {
            // Same flag set and level walk as the method listing, but applied to properties.
            var bindingFlags = InitializeBindingFlags(getPublic, getProtected, getPrivate);

            var objectMembers = new ArrayList();

            // Go through class tree if necessary
            do
            {
                // Get all global memvars
                var allThings = sourceObjectType.GetProperties(bindingFlags);

                // Assemble the members
                for (int i = 0; i <= allThings.Length - 1; i++)
                {
                    if (allThings[i].MemberType == MemberTypes.Property)
                    {
                        // A property's visibility is taken from one accessor, chosen in the order
                        // public get, non-public get, public set, non-public set; a property with
                        // a public getter and a private setter is therefore judged public.
                        MethodInfo mi = allThings[i].GetGetMethod() ?? allThings[i].GetGetMethod(true) ??
                                        allThings[i].GetSetMethod() ?? allThings[i].GetSetMethod(true);

                        // The same visibility test as for methods, applied to the chosen accessor
                        // rather than to the property.
                        if (!mi.IsPublic | getPublic &&
                            !mi.IsFamily | getProtected &&
                            !mi.IsPrivate | getPrivate)
                        {
                            objectMembers.Add(allThings[i]);
                        }
                    }
                }

                //' Go  one up in the object tree, if available
                sourceObjectType = sourceObjectType.BaseType;
                if (!navigateHierarchy)
                {
                    sourceObjectType = null;
                }
            } while (sourceObjectType != null);

            return MemberArrayUtilityInternal.AllocateMemberArray<PropertyInfo>(objectMembers);
        }

        /// <summary>
        /// Unlike the method and property listings, this takes the type by value, so the walk up
        /// the bases never reaches the caller's variable.
        /// </summary>
        internal static ConstructorInfo[] DoGetAllConstructorsInternal(Type sourceObjectType, bool getPublic,
                                                                       bool getProtected, bool getPrivate, bool navigateHierarchy)
        {
            var bindingFlags = InitializeBindingFlags(getPublic, getProtected, getPrivate);

            var objectMembers = new ArrayList();

            // Go through class tree if necessary
            do
            {
                // Get all constructors for this level
                var allThings = sourceObjectType.GetConstructors(bindingFlags);

                // Assemble only the constructors
                for (int i = 0; i <= allThings.Length - 1; i++)
                {
                    if (allThings[i].MemberType == MemberTypes.Constructor)
                    {
                        // Constructors pass the same visibility test; with Static among the flags,
                        // a type initializer comes back among the non-public constructors and is
                        // kept when getPrivate is true.
                        if (!allThings[i].IsPublic | getPublic &&
                            !allThings[i].IsFamily | getProtected &&
                            !allThings[i].IsPrivate | getPrivate)
                        {
                            objectMembers.Add(allThings[i]);
                        }
                    }
                }

                //' Go  one up in the object tree, if available
                sourceObjectType = sourceObjectType.BaseType;
                if (!navigateHierarchy)
                {
                    sourceObjectType = null;
                }
            } while (sourceObjectType != null);

            return MemberArrayUtilityInternal.AllocateMemberArray<ConstructorInfo>(objectMembers);
        }

        /// <summary>
        /// Taken by value like the constructor listing; fields are found through GetMembers and a
        /// MemberType test rather than through GetFields.
        /// </summary>
        internal static FieldInfo[] DoGetAllFieldsInternal(Type sourceObjectType, bool getPublic, bool getProtected,
                                                           bool getPrivate, bool navigateHierarchy)
        {
            var bindingFlags = InitializeBindingFlags(getPublic, getProtected, getPrivate);

            var objectMembers = new ArrayList();

            // Go through class tree if necessary
            do
            {
                // Get all member info for rgis type
                var allThings = sourceObjectType.GetMembers(bindingFlags);

                // Assemble only the fields
                for (int i = 0; i <= allThings.Length - 1; i++)
                {
                    // GetMembers returns members of every kind, so this test keeps only fields
                    // before the FieldInfo casts below.
                    if (allThings[i].MemberType == MemberTypes.Field)
                    {
                        // The casts depend on the MemberType test above; protected internal and
                        // internal fields carry none of the three flags and pass whenever
                        // NonPublic fetched them.
                        if (!((FieldInfo) allThings[i]).IsPublic | getPublic &&
                            !((FieldInfo) allThings[i]).IsFamily | getProtected &&
                            !((FieldInfo) allThings[i]).IsPrivate | getPrivate)
                        {
                            objectMembers.Add(allThings[i]);
                        }
                    }
                }

                // Go up one in the object tree, if available
                sourceObjectType = sourceObjectType.BaseType;
                if (!navigateHierarchy)
                {
                    sourceObjectType = null;
                }
            } while (sourceObjectType != null);

            return MemberArrayUtilityInternal.AllocateMemberArray<FieldInfo>(objectMembers);
        }

        /// <summary>
        /// Follows the field listing but for events, with the two event switches standing in for
        /// the visibility switches.
        /// </summary>
        internal static EventInfo[] DoGetAllEventsInternal(Type sourceObjectType, bool getMulticast, bool getSpecialName,
                                                           bool navigateHierarchy)
        {
            // getMulticast decides whether Public is added, the fixed true adds Instance again,
            // and getSpecialName decides whether NonPublic is added.
            BindingFlags bfBindingFlags = InitializeBindingFlags(getMulticast, true, getSpecialName);

            var objectMembers = new ArrayList();

            // Go through class tree if necessary
            do
            {
                // Get all member infomation
                MemberInfo[] ms = sourceObjectType.GetMembers(bfBindingFlags);

                // Assemble only the events
                for (int i = 0; i <= ms.Length - 1; i++)
                {
                    if (ms[i].MemberType == MemberTypes.Event)
                    {
                        // An event is dropped when it is multicast while getMulticast is false, or
                        // has a special name while getSpecialName is false; | again binds before
                        // &&.
                        if (!((EventInfo)ms[i]).IsMulticast | getMulticast &&
                            !((EventInfo)ms[i]).IsSpecialName | getSpecialName)
                        {
                            objectMembers.Add(ms[i]);
                        }
                    }
                }

                //' Go  one up in the object tree, if available
                sourceObjectType = sourceObjectType.BaseType;

                if (!navigateHierarchy)
                {
                    sourceObjectType = null;
                }
            } while (sourceObjectType != null);

            // Assign the return value
            return MemberArrayUtilityInternal.AllocateMemberArray<EventInfo>(objectMembers);
        }

        /// <summary>
        /// Finds one field by exact, case-sensitive name whose type equals fieldType or derives
        /// from it; interfaces implemented by the field's type do not count, because IsSubclassOf
        /// follows only the class chain. Returns null when nothing matches.
        /// </summary>
        internal static FieldInfo DoGetFieldInternal(Type sourceObjectType, Type fieldType, string fieldName)
        {
            FieldInfo result = null;

            do
            {
                // The copy is needed because GetAllFieldsProtectedInternal walks its ref argument
                // up to null, which would otherwise clear sourceObjectType before this loop takes
                // its own step.
                Type replicatedType = sourceObjectType; // sort out byRef stuff...
                // All visibilities and the whole hierarchy are requested, so the first pass
                // already sees inherited public and protected fields; private fields of a base
                // class come back only once the outer loop reaches that base as the queried type.
                var fields = GetAllFieldsProtectedInternal(ref replicatedType, true, true, true, true);

                foreach (FieldInfo field in fields)
                {
                    // Is the name of this type
                    if (field.Name == fieldName)
                    {
                        // Is the same fieldInfo type
                        if (field.FieldType == fieldType || field.FieldType.IsSubclassOf(fieldType))
                        {
                            // The first match in list order wins; that list holds each name once,
                            // as built by GetAllFieldsProtectedInternal.
                            result = field;
                            break;
                        }
                    }
                }

                if (result != null)
                {
                    break;
                }

                sourceObjectType = sourceObjectType.BaseType;
            } while (sourceObjectType != null);

            return result;
        }

        /// <summary>
        /// Finds one method by exact name, starting at baseType and moving to base types until a
        /// match is found. A null paramType means parameters are ignored, and the first match on
        /// name and return type is taken.
        /// </summary>
        internal static MethodInfo DoGetMethodInternal(Type returnType, string memberName, Type[] paramType, Type baseType)
        {
            MethodInfo result = null;

            do
            {
                Type replicatedType = baseType; // fix up byRef stuffo
                // The two false switches keep System.Object methods and special-name methods such
                // as property accessors among the candidates, so accessors like get_Name can be
                // found here as well.
                var methods = GetAllMethodsProtectedInternal(ref replicatedType, true, true, true, true, false, false);

                foreach (MethodInfo method in methods)
                {
                    if (method.Name != memberName)
                    {
                        continue;
                    }

                    // The return type must equal returnType or derive from it; a method returning
                    // void is found only when returnType is typeof(void).
                    if ((method.ReturnType == returnType) || (method.ReturnType.IsSubclassOf(returnType)))
                    {
                        ParameterInfo[] pis = method.GetParameters();

                        // No parameters passed
                        if (paramType == null)
                        {
                            // Returns at once, so with a null paramType the parameter counts are
                            // never checked.
                            return method;
                        }

                        // Methods with a different parameter count are skipped; an empty paramType
                        // array matches only parameterless methods.
                        if (pis.Length == paramType.Length)
                        {
                            bool isValid = true;

                            for (int i = 0; i < paramType.Length; i++)
                            {
                                Type pType = pis[i].ParameterType;
                                Type oType = paramType[i];

                                // Type difference
                                if (pType != oType && !oType.IsSubclassOf(pType) && !pType.IsSubclassOf(oType) &&
                                    pType.FullName != oType.FullName)
                                {
                                    isValid = false;
                                    break;
                                }
                            }

                            // The first method whose parameters all pass ends the foreach, and the
                            // set result then stops the do-while.
                            if (isValid)
                            {
                                result = method;
                                break;
                            }
                        }
                    }
                }

                baseType = baseType.BaseType;
            } while ((result == null) && (baseType != null));

            return result;
        }

        /// <summary>
        /// Static and Instance are always set. getProtected adds no visibility flag, so with
        /// getPublic and getPrivate both false nothing is found. Visibility is only narrowed
        /// afterwards by IsPublic, IsFamily and IsPrivate checks.
        /// </summary>
        internal static BindingFlags InitializeBindingFlags(bool getPublic, bool getProtected, bool getPrivate)
        {
            BindingFlags result = BindingFlags.IgnoreCase | BindingFlags.InvokeMethod | BindingFlags.CreateInstance |
                                  BindingFlags.GetField | BindingFlags.SetField | BindingFlags.GetProperty |
                                  BindingFlags.SetProperty | BindingFlags.IgnoreReturn | BindingFlags.OptionalParamBinding | BindingFlags.Static |
                                  BindingFlags.Instance;

            if (getPublic)
            {
                result |= BindingFlags.Public;
            }

            if (getProtected)
            {
                result |= BindingFlags.Instance;
            }

            if (getPrivate)
            {
                // NonPublic brings in protected, internal and private members alike; the callers'
                // checks on each member then tell protected from private.
                result |= BindingFlags.NonPublic;
            }

            return result;
        }

        internal static MethodInfo GetPropertyGetMethodInternal(PropertyInfo propertyInfo)
        {
            MethodInfo result = null;

            if (propertyInfo != null)
            {
                // A public getter is tried first and a non-public one second; a null propertyInfo
                // yields null rather than an exception.
                result = propertyInfo.GetGetMethod() ?? propertyInfo.GetGetMethod(true);
            }

            return result;
        }

        internal static MethodInfo GetPropertySetMethodInternal(PropertyInfo propertyInfo)
        {
            MethodInfo result = null;

            if (propertyInfo != null)
            {
                result = propertyInfo.GetSetMethod() ?? propertyInfo.GetSetMethod(true);
            }

            return result;
        }

        /// <summary>
        /// Collects constructors level by level through the cached list lookup and returns a typed
        /// array; the type is taken by value here, so the cached call cannot clear it and this loop
        /// alone decides how far up to go.
        /// </summary>
        internal static ConstructorInfo[] GetAllConstructorsProtectedInternal(Type sourceObjectType, bool getPublic,
                                                                              bool getProtected, bool getPrivate,
                                                                              bool navigateHierarchy)
        {
            var constructors = new ArrayList();

            do
            {
                var allMyConstructors = ReflectionHelperInternal.GetAllConstructorsInternal(sourceObjectType, getPublic, getProtected, getPrivate,
                                                                                    navigateHierarchy);

                //' Filter all constructors to be of class ConstructorInfo
                for (int i = 0; i < allMyConstructors.Length; i++)
                {
                    // GetType gives each entry's runtime class, which is normally a subclass of
                    // ConstructorInfo, so the IsSubclassOf test is what lets such entries through;
                    // anything else is blanked out.
                    if (allMyConstructors[i].GetType() != typeof(ConstructorInfo) &&
                        !allMyConstructors[i].GetType().IsSubclassOf(typeof(ConstructorInfo)))
                    {
                        // Blanked entries are skipped by the null check when copying below.
                        allMyConstructors[i] = null;
                    }
                }

                //' Add them to the local ArrayList of Constructors
                for (int i = 0; i <= allMyConstructors.Length - 1; i++)
                {
                    if (allMyConstructors[i] != null)
                    {
                        constructors.Add(allMyConstructors[i]);
                    }
                }

                //' Go  one up in the object tree, if available
                sourceObjectType = sourceObjectType.BaseType;
                if (!navigateHierarchy)
                {
                    sourceObjectType = null;
                }
            } while (sourceObjectType != null);

            //' Transfer the results to an array
            var comethods = new ConstructorInfo[constructors.Count];
            for (int i = 0; i < constructors.Count; i++)
            {
                comethods[i] = (ConstructorInfo) constructors[i];
            }

            return comethods;
        }

        /// <summary>
        /// Gathers fields of the type and, when asked, its bases through the cached field list,
        /// keeping only the first field seen for each name. The ref argument ends up null, which is
        /// why DoGetFieldInternal passes a copy.
        /// </summary>
        internal static FieldInfo[] GetAllFieldsProtectedInternal(ref Type sourceObjectType, bool getPublic,
                                                                  bool getProtected, bool getPrivate, bool navigateHierarchy)
        {
            var fields = new ArrayList();

            do
            {
                FieldInfo[] allMyFields = ReflectionHelperInternal.GetAllFieldsInternal(sourceObjectType, getPublic, getProtected,
                                                                               getPrivate, navigateHierarchy);

                //' Convert everything that is not a field to null
                for (int i = 0; i < allMyFields.Length; i++)
                {
                    // As with constructors, runtime field objects are subclasses of FieldInfo and
                    // pass through the IsSubclassOf test.
                    if (allMyFields[i].GetType() != typeof(FieldInfo) &&
                        !allMyFields[i].GetType().IsSubclassOf(typeof(FieldInfo)))
                    {
                        allMyFields[i] = null;
                    }
                }

                //' Add the non-null FieldInfo objects to the ArrayList of fields
                for (int i = 0; i <= allMyFields.Length - 1; i++)
                {
                    if (allMyFields[i] != null)
                    {
                        string step = allMyFields[i].Name;

                        // Check if previously added
                        bool bInArray = false;
                        // A linear name search over the fields collected so far, so a name already
                        // taken from a derived level or an earlier pass is not added again.
                        // Example: if a class and its base each declare a protected field named
                        // count, only the one met first remains.
                        foreach (FieldInfo item in fields)
                        {
                            if (step == item.Name)
                            {
                                bInArray = true;
                            }
                        }

                        // Only add if not added yet
                        if (!bInArray)
                        {
                            fields.Add(allMyFields[i]);
                        }
                    }
                }

                //' Go  one up in the object tree, if available
                sourceObjectType = sourceObjectType.BaseType;

                if (!navigateHierarchy)
                {
                    sourceObjectType = null; // abort the loop
                }
            } while (sourceObjectType != null);


            //' Transfer the results to an array
            var comethods = new FieldInfo[fields.Count];
            for (int i = 0; i < fields.Count; i++)
            {
                comethods[i] = (FieldInfo) fields[i];
            }

            return comethods;
        }

        /// <summary>
        /// Lists every member kind at once but filters only fields, properties, methods and
        /// constructors by visibility; events, nested types and other kinds are kept whenever the
        /// binding flags returned them.
        /// </summary>
        internal static MemberInfo[] GetAllMembersInternal(ref Type sourceObjectType, bool getPublic, bool getProtected,
                                                    bool getPrivate, bool navigateHierarchy)
        {

            // Uses the same flags as the typed listings, so GetMembers returns every member kind
            // matching Static, Instance and the visibility switches.
            var bindingFlags = InitializeBindingFlags(getPublic, getProtected, getPrivate);

            var objectMembers = new ArrayList();

            // Go through class tree if necessary
            do
            {
                // Get all member info for rgis type
                var allThings = sourceObjectType.GetMembers(bindingFlags);

                // Assemble only the fields
                for (int i = 0; i <= allThings.Length - 1; i++)
                {
                    // Eliminate protected, private fields from he return list
                    if (allThings[i].GetType() == typeof (FieldInfo) ||
                        allThings[i].GetType().IsSubclassOf(typeof(FieldInfo)))
                    {
                        // The test is written the other way round here, skipping a member that has
                        // a visibility whose switch is off; the outcome equals the combined test
                        // in the Do methods.
                        if (((FieldInfo) allThings[i]).IsPublic && !getPublic ||
                            ((FieldInfo) allThings[i]).IsFamily && !getProtected ||
                            ((FieldInfo) allThings[i]).IsPrivate && !getPrivate)
                        {
                            continue;
                        }
                    }

                    // Eliminate undesireable properties
                    if (allThings[i].GetType() == typeof (PropertyInfo) ||
                        allThings[i].GetType().IsSubclassOf(typeof(PropertyInfo)))
                    {
                        // Properties take their visibility from one accessor, in the order public
                        // get, non-public get, public set, non-public set, as in
                        // DoGetAllPropertiesInternal.
                        MethodInfo mi = ((PropertyInfo)allThings[i]).GetGetMethod() ?? ((PropertyInfo)allThings[i]).GetGetMethod(true) ??
                                        ((PropertyInfo)allThings[i]).GetSetMethod() ?? ((PropertyInfo)allThings[i]).GetSetMethod(true);

                        if (mi.IsPublic && !getPublic || mi.IsFamily && !getProtected || mi.IsPrivate && !getPrivate)
                        {
                            continue;
                        }
                    }

                    // Eliminate undesireable methods
                    if (allThings[i].GetType() == typeof (MethodInfo) ||
                        allThings[i].GetType().IsSubclassOf(typeof(MethodInfo)))
                    {
                        if (((MethodInfo) allThings[i]).IsPublic && !getPublic ||
                            ((MethodInfo) allThings[i]).IsFamily && !getProtected ||
                            ((MethodInfo) allThings[i]).IsPrivate && !getPrivate)
                        {
                            continue;
                        }
                    }

                    // Eliminate undesireable constructors
                    if (allThings[i].GetType() == typeof (ConstructorInfo) ||
                        allThings[i].GetType().IsSubclassOf(typeof(ConstructorInfo)))
                    {
                        if (((ConstructorInfo) allThings[i]).IsPublic && !getPublic ||
                            ((ConstructorInfo) allThings[i]).IsFamily && !getProtected ||
                            ((ConstructorInfo) allThings[i]).IsPrivate && !getPrivate)
                        {
                            continue;
                        }
                    }

                    // Add only if all test conditions passed
                    objectMembers.Add(allThings[i]);
                }

                // Go up one in the object tree, if available
                sourceObjectType = sourceObjectType.BaseType;
                if (!navigateHierarchy)
                {
                    sourceObjectType = null;
                }
            } while (sourceObjectType != null);

            return MemberArrayUtilityInternal.AllocateMemberArray<MemberInfo>(objectMembers);
        }

        /// <summary>
        /// Returns the methods of the type and optionally its bases, with options to drop methods
        /// whose signatures match System.Object's own and to drop special-name methods.
        /// </summary>
        internal static MethodInfo[] GetAllMethodsProtectedInternal(ref Type sourceObjectType, bool getPublic,
                                                                    bool getProtected, bool getPrivate,
                                                                    bool navigateHierarchy, bool hideObjectMethods,
                                                                    bool hideSpecialmemberNames)
        {
            var methods = new ArrayList();

            MethodInfo[] systemMethods = null;

            if (hideObjectMethods) // Build exclusion method array
            {
                // A local variable is needed because GetAllMethodsInternal takes the type by ref
                // and may leave it null.
                Type objType = typeof (System.Object);
                // Only System.Object itself is read, with all three visibilities and no hierarchy,
                // to form the exclusion list.
                systemMethods = ReflectionHelperInternal.GetAllMethodsInternal(ref objType, true, true, true, false);

                // From the collection of all methods to just the methods defined by System.Object
                foreach (MethodInfo method in systemMethods)
                {
                    if (method.GetType() == typeof(MethodInfo) || method.GetType().IsSubclassOf(typeof(MethodInfo)))
                        methods.Add(method);
                }
                // The methods list is borrowed to build the typed exclusion array and then cleared
                // so it can collect the real results.
                systemMethods = (MethodInfo[]) MemberArrayUtilityInternal.AllocateMemberArray<MethodInfo>(methods);
                methods.Clear();
            }

            do
            {
                // This call already covers the base types when navigateHierarchy is true. On a
                // cache miss it also leaves sourceObjectType null through ref, so the loop ends
                // after this pass; on a hit the variable is unchanged and the loop moves on to the
                // base type.
                MethodInfo[] allMyMethods = ReflectionHelperInternal.GetAllMethodsInternal(ref sourceObjectType, getPublic, getProtected,
                                                                               getPrivate, navigateHierarchy);

                //' Filter all methods to be of class MethodInfo
                for (int i = 0; i < allMyMethods.Length; i++)
                {
                    if (allMyMethods[i].GetType() != typeof(MethodInfo) &&
                        !allMyMethods[i].GetType().IsSubclassOf(typeof(MethodInfo)))
                    {
                        allMyMethods[i] = null;
                    }
                }

                //' Add them to the local ArrayList of Methods
                for (int i = 0; i <= allMyMethods.Length - 1; i++)
                {
                    if (allMyMethods[i] == null)
                    {
                        continue;
                    }

                    MethodInfo mi = allMyMethods[i];

                    // Operator methods such as op_Addition also carry IsSpecialName and are
                    // dropped along with accessors.
                    if (hideSpecialmemberNames && mi.IsSpecialName)
                    {
                        continue; // Excludes property get/set and all event methods
                    }

                    if (hideObjectMethods)
                    {
                        bool dontAdd = false;
                        { 
                            foreach (MethodInfo systemMethod in systemMethods)
                            {
                                // Methods are compared by the signature text from ToString rather
                                // than by identity, so overrides in derived classes are excluded
                                // too. Example: an override of ToString gives "System.String
                                // ToString()", the same text as Object's own, and is dropped.
                                if (systemMethod != null && (systemMethod.ToString() == mi.ToString()))
                                {
                                    dontAdd = true; // Excludes System.Object defined methods
                                    break;
                                }
                            }
                        }
                        if (dontAdd)
                        {
                            continue; 
                        }
                    }
                    methods.Add(mi);
                }

                //' Go  one up in the object tree, if available
                if (sourceObjectType != null)
                {
                    // The null guard above is needed because the cached call may already have set
                    // sourceObjectType to null.
                    sourceObjectType = sourceObjectType.BaseType;
                }

                if (!navigateHierarchy)
                {
                    sourceObjectType = null; // abort the loop
                }
            } while (sourceObjectType != null);

            //' Transfer the results to an array
            var comethods = new MethodInfo[methods.Count];
            for (int i = 0; i < methods.Count; i++)
            {
                comethods[i] = (MethodInfo)methods[i];
            }

            return comethods;
        }

        /// <summary>
        /// The property counterpart of the method listing, without the hiding options; every
        /// property the cached lookup returns is kept, with no check for repeated names.
        /// </summary>
        internal static PropertyInfo[] GetAllPropertiesProtectedInternal(ref Type sourceObjectType, bool getPublic,
                                                                         bool getProtected, bool getPrivate,
                                                                         bool navigateHierarchy)
        {
            var properties = new ArrayList();

            do
            {
                var allMyProperties = ReflectionHelperInternal.GetAllPropertiesInternal(ref sourceObjectType, getPublic, getProtected,
                                                                               getPrivate, navigateHierarchy);

                //' Convert everything that is not a property to null
                for (int i = 0; i < allMyProperties.Length; i++)
                {
                    if (allMyProperties[i].GetType() != typeof (PropertyInfo) &&
                        !allMyProperties[i].GetType().IsSubclassOf(typeof(PropertyInfo)))
                    {
                        allMyProperties[i] = null;
                    }
                }

                //' Add the non-null PropertyInfo objecte to the ArrayList
                for (int i = 0; i <= allMyProperties.Length - 1; i++)
                {
                    if (allMyProperties[i] != null)
                    {
                        properties.Add(allMyProperties[i]);
                    }
                }

                // Go up one in the object tree, if available
                if (sourceObjectType != null)
                {
                    // As in the method listing, the cached call may already have cleared
                    // sourceObjectType, hence the null guard.
                    sourceObjectType = sourceObjectType.BaseType;
                }

                if (!navigateHierarchy)
                {
                    sourceObjectType = null; // abort the loop
                }
            } while (sourceObjectType != null);

            //' Transfer the results to an array
            var comethods = new PropertyInfo[properties.Count];
            for (int i = 0; i < properties.Count; i++)
            {
                comethods[i] = (PropertyInfo)properties[i];
            }

            return comethods;
        }

        /// <summary>
        /// Finds one property by name whose type equals propertyType or derives from it and, if
        /// paramType is given, whose index parameters match; the search starts at sourceObjectType
        /// and moves to base types. Matches found with a paramType array are cached, and so is the
        /// null for no match.
        /// </summary>
        internal static PropertyInfo GetPropertyInternal(Type sourceObjectType, Type propertyType,
                                                         string propertyName, Type[] paramType)
        {
            string key;
            object result;

            // A cached entry short-circuits the whole search, including the base-type walk.
            if (ReturnValueCacher.IsCachedResultPresent(null, MethodBase.GetCurrentMethod() as MethodInfo, out result, out key,
                                                        sourceObjectType, propertyType, propertyName, paramType))
            {
                return (PropertyInfo) result;
            }

            Type baseType = sourceObjectType;

            do
            {
                Type replicatedType = baseType; // solved ByRef issues.
                // All visibilities and the full hierarchy are requested; the copy keeps baseType
                // from being cleared by the ref walk.
                var properties = GetAllPropertiesProtectedInternal(ref replicatedType, true, true, true, true);

                foreach (PropertyInfo property in properties)
                {
                    // Is the name of this type
                    if (property.Name == propertyName)
                    {
                        // Is the same propertyInfo type
                        if ((property.PropertyType == propertyType) ||
                            (property.PropertyType.IsSubclassOf(propertyType)))
                        {
                            bool seemsLegit = true;
                            ParameterInfo[] pis = property.GetIndexParameters();

                            //' Both don't take any parameters
                            if (paramType == null)
                            {
                                // A null paramType accepts the first match on name and type,
                                // whatever its index parameters, and returns it without storing it
                                // in the cache.
                                return property;
                            }

                            // Ordinary properties have no index parameters, so they need an empty
                            // paramType array to match; an indexer needs one entry per index.
                            if (pis.Length == paramType.Length)
                            {
                                for (int i = 0; i < paramType.Length; i++)
                                {
                                    // FullName is null for generic type parameters, and such
                                    // positions are accepted without comparison.
                                    string ptParameter = pis[i].ParameterType.FullName;

                                    // Type difference
                                    if (ptParameter == null)
                                        continue;

                                    // A position matches if the types are equal, if the passed
                                    // type derives from the declared one, or if the declared full
                                    // name minus its last character equals the passed full name,
                                    // which lets a declared "System.Int32&" match System.Int32. A
                                    // declared type that derives from the passed one does not
                                    // match here, unlike the method search.
                                    if (pis[i].ParameterType != paramType[i]
                                        && !paramType[i].IsSubclassOf(pis[i].ParameterType)
                                        && ptParameter.Substring(0, ptParameter.Length - 1) != paramType[i].FullName)
                                    {
                                        seemsLegit = false;
                                        break;
                                    }
                                }

                                if (seemsLegit)
                                {
                                    // Only matches found with a paramType array go through the
                                    // cache store on the way out.
                                    return (PropertyInfo) ReturnValueCacher.PutReturnValueInCache(key, property);
                                }
                            }
                        }
                    }
                }
                baseType = baseType.BaseType;
            } while (baseType != null);

            // Not found, thus return null
            return (PropertyInfo) ReturnValueCacher.PutReturnValueInCache(key, null);
        }
    }
}
