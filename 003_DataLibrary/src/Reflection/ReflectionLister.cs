using System.Collections.Generic;
using System.IO;

namespace DataLibrary.Reflection
{
    /// <summary>
    /// provides wrapper methods to access reflection capabilities
    /// to expose/list public, protected or private members(fields, methods, props)
    /// of a specific object
    /// </summary>
    public class ReflectionLister
    {
        /// <summary>
        /// returns all field info in the object type specified
        /// </summary>
        /// <param name="sourceObjectType">object type on which members reside</param>
        /// <param name="getPublic">get public members</param>
        /// <param name="getProtected">get protected members</param>
        /// <param name="getPrivate">get private members</param>
        /// <param name="navigateHierarchy">navigate object's parent's members</param>
        /// <returns></returns>
        public static List<string> ListAllFields(System.Type sourceObjectType, bool getPublic, bool getProtected, bool getPrivate, bool navigateHierarchy)
        {
            return ReflectionListerInternal.ListAllFieldsInternal(sourceObjectType, getPublic, getProtected, getPrivate, navigateHierarchy);
        }
        /// <summary>
        /// returns all method info in the object type specified
        /// </summary>
        /// <param name="sourceObjectType">object type on which members reside</param>
        /// <param name="getPublic">get public members</param>
        /// <param name="getProtected">get protected members</param>
        /// <param name="getPrivate">get private members</param>
        /// <param name="navigateHierarchy">navigate object's parent's members</param>
        /// <returns></returns>
        public static List<string> ListAllMethods(System.Type sourceObjectType, bool getPublic, bool getProtected, bool getPrivate, bool navigateHierarchy)
        {
            return ReflectionListerInternal.ListAllMethodsInternal(sourceObjectType, getPublic, getProtected, getPrivate, navigateHierarchy);
        }
        /// <summary>
        /// returns all properties in the object type specified
        /// </summary>
        /// <param name="sourceObjectType">object type on which members reside</param>
        /// <param name="getPublic">get public members</param>
        /// <param name="getProtected">get protected members</param>
        /// <param name="getPrivate">get private members</param>
        /// <param name="navigateHierarchy">navigate object's parent's members</param>
        /// <returns></returns>
        public static List<string> ListAllProperties(System.Type sourceObjectType, bool getPublic, bool getProtected, bool getPrivate, bool navigateHierarchy)
        {
            return ReflectionListerInternal.ListAllPropertiesInternal(sourceObjectType, getPublic, getProtected, getPrivate, navigateHierarchy);
        }
        /// <summary>
        /// writes all object methods to a file for easy inspection
        /// </summary>
        /// <param name="sourceObjectType">object type on which members reside</param>
        /// <param name="fileName">fully qualified file name</param>
        /// <param name="getPublic">get public members</param>
        /// <param name="getProtected">get protected members</param>
        /// <param name="getPrivate">get private members</param>
        /// <param name="navigateHierarchy">navigate object's parent's members</param>
        public static void WriteMethodsToFile(System.Type sourceObjectType, string fileName, bool getPublic, bool getProtected, bool getPrivate, bool navigateHierarchy)
        {
            ReflectionListerInternal.WriteMethodsToFileInternal(sourceObjectType, fileName, getPublic, getProtected, getPrivate, navigateHierarchy);
        }
    }
    internal class ReflectionListerInternal
    {
        #region All
        internal static List<string> ListAllFieldsInternal(System.Type sourceObjectType, bool getPublic, bool getProtected, bool getPrivate, bool navigateHierarchy)
        {
            List<string> Fields = new List<string>();

            System.Reflection.FieldInfo[] fieldsInfo = ReflectionHelperInternal.GetAllFieldsInternal(sourceObjectType, getPublic, getProtected, getPrivate, navigateHierarchy);
            for (int i = 0; i <= fieldsInfo.Length - 1; i++)
            {
                Fields.Add(System.Convert.ToString(fieldsInfo[i]));
            }

            return Fields;
        }
        internal static List<string> ListAllMethodsInternal(System.Type sourceObjectType, bool getPublic, bool getProtected, bool getPrivate, bool navigateHierarchy)
        {


            System.Reflection.MethodInfo[] methodsInfo = ReflectionHelperWorker.GetAllMethodsProtectedInternal
                (ref sourceObjectType, getPublic, getProtected, getPrivate, navigateHierarchy, true, true);
            List<string> Methods = new List<string>();
            foreach (System.Reflection.MethodInfo mi in methodsInfo)
            {
                Methods.Add(mi.ToString());
            }

            return Methods;
        }
        internal static List<string> ListAllPropertiesInternal(System.Type sourceObjectType, bool getPublic, bool getProtected, bool getPrivate, bool navigateHierarchy)
        {


            System.Reflection.PropertyInfo[] propertiesInfo = ReflectionHelperWorker.GetAllPropertiesProtectedInternal
                (ref sourceObjectType, getPublic, getProtected, getPrivate, navigateHierarchy);
            List<string> Properties = new List<string>();
            foreach (System.Reflection.PropertyInfo pi in propertiesInfo)
            {
                Properties.Add(pi.ToString());
            }

            return Properties;
        }
        internal static void WriteMethodsToFileInternal(System.Type sourceObjectType, string fileName, bool getPublic, bool getProtected, bool getPrivate, bool navigateHierarchy)
        {
            List<string> methodsInfo = ListAllMethodsInternal(sourceObjectType, getPublic, getProtected, getPrivate, navigateHierarchy);
            List<string> propertiesInfo = ListAllPropertiesInternal(sourceObjectType, getPublic, getProtected, getPrivate, navigateHierarchy);
            List<string> fieldInfo = ListAllFieldsInternal(sourceObjectType, getPublic, getProtected, getPrivate, navigateHierarchy);


            if (System.IO.File.Exists((fileName)))
            {
                System.IO.File.Delete((fileName));
            }

            System.IO.StreamWriter Writer = new System.IO.StreamWriter(fileName, true);


            int i;
            for (i = 0; i <= methodsInfo.Count - 1; i++)
            {
                Writer.WriteLine("Methods:  ");
                Writer.WriteLine(System.Convert.ToString(methodsInfo[i]));
            }
            methodsInfo.Clear();

            for (i = 0; i <= propertiesInfo.Count - 1; i++)
            {
                Writer.WriteLine("Properties:  ");
                Writer.WriteLine(System.Convert.ToString(propertiesInfo[i]));
            }
            propertiesInfo.Clear();

            for (i = 0; i <= fieldInfo.Count - 1; i++)
            {
                if (i == 0)
                {
                    Writer.WriteLine("");
                    Writer.WriteLine("");
                    Writer.WriteLine("Vars:  ");
                }
                Writer.WriteLine(System.Convert.ToString(fieldInfo[i]));
            }

            Writer.Close();
            fieldInfo.Clear();
        }
        #endregion

    }
}
