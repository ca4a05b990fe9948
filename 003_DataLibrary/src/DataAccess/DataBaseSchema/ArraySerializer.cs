/*
 * Converts arrays and single values to and from '|'-separated strings and stores them as named
 * entries in the config file opened by a PropertyValueAsker. On save, the list-taking overload
 * copies the values into an INameIntCollection and builds (name, type, null) descriptors. It then
 * calls the string-returning overload, which writes each entry and adds each object name to a
 * registry string kept under keyName, "ObjectsToSerialize" by default. On load, the registry is
 * read back and each descriptor's Item3 and the collection are filled from the stored entries.
 * Save and load both copy the registry string into HttpContext.Application under keyName.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Data.SqlClient;
using System.Data;
using System.Reflection;
using System.Data.OleDb;
using DataLibrary.DataAccess.SimpleDataAccess;
using DataLibrary.DataAccess.SimpleDataAccess.Utility;
using DataLibrary.DataAccess.TableValues;
using System.Runtime.CompilerServices;
using System.Data.Common;
using DataLibrary.DataAccess.Internal;
using DataLibrary.Utility;
using DataLibrary.Utility.PropertyValues;
using DataLibrary.Collections;
using DataLibrary.WebForms;

#region using

#endregion

namespace DataLibrary.DataAccess.DataBaseSchema
{
    public class ArraySerializer
    {
        #region SerializeToString

        public static string SerializeStringArray(string[] stringArray)
        {
            // There is no escaping, so elements must not contain '|' to survive a round trip:
            // {"a","b|c"} is written as "a|b|c" and read back as three elements.
            return string.Join("|",stringArray);
        }

        public static string SerializeTypeArray(System.Type[] typeArray)
        {
            // Types are stored by FullName, and DeSerializeToTypeArray turns each name back into a
            // type with Type.GetType.
            return SerializeStringArray(typeArray.Select(delegate(System.Type type)
                {
                    return type.FullName;
                }).ToArray());
        }

        public static string SerializeArrayWithToString<T>(T elementType, Array array)
        {
            // Only the first dimension is walked, and each element is turned into text with
            // DbConvert.ToString.
            string[] s=new string[array.GetLength(0)];
            for(int i=0;i<array.GetLength(0);i++)
            {
                s[i]=DataLibrary.DataAccess.Utility.DbConvert.ToString(array.GetValue(i));
            }

            return  ArraySerializer.SerializeStringArray(s.ToArray());
        }

        #endregion

        #region DeserializeTo

        public static string[] DeSerializeToStringArray(string value)
        {
            // Null or empty input gives null, not an empty array, so an empty array saved as ""
            // comes back as null.
            if (string.IsNullOrEmpty(value))
            {
                return null;
            }
            // Empty entries are kept: "a||b" gives {"a", "", "b"}.
            return value.Split(new char[]
			{
				'|'
			});
        }

        public static System.Type[] DeSerializeToTypeArray(string value)
        {
            if (string.IsNullOrEmpty(value))
            {
                return null;
            }
            return (from type in ArraySerializer.DeSerializeToStringArray(value)
                    select System.Type.GetType(type)).ToArray<System.Type>();
        }

        /// <summary>
        /// Turns each '|'-separated piece into a value of objectType through that type's static
        /// Parse(string), and puts the values in a typed array of the same length.
        /// </summary>
        public static Array DeSerializeToArrayWithParse(System.Type objectType, string value)
        {
            if (string.IsNullOrEmpty(value))
            {
                return null;
            }
            string[] stringArray = ArraySerializer.DeSerializeToStringArray(value);
            Array array = Array.CreateInstance(objectType, stringArray.Length);
            for (int i = 0; i < array.Length; i++)
            {
                // An empty piece takes the type's GetDefaultValue(), so for int "1||3" gives {1,
                // default, 3}.
                if (string.IsNullOrEmpty(stringArray[i]))
                {
                    array.SetValue(objectType.GetDefaultValue(), i);
                }
                else
                {
                    // The Parse method is looked up by reflection for each element, so objectType
                    // needs a public static Parse taking one string.
                    array.SetValue(objectType.GetMethod("Parse", new System.Type[]
					{
						typeof(string)
					}).Invoke(null, new string[]
					{
						stringArray[i]
					}), i);
                }
            }
            return array;
        }

        #endregion

        #region SavesAs

        /// <summary>
        /// For each name in objectsToSerialize, copies every value into collectionToSaveIn under
        /// its name and builds descriptors with a null Item3. It then hands the whole list to the
        /// overload below, which reads the values back from the collection by name.
        /// </summary>
        public static void SaveAsProperyValues(string configFileName, string keyName, List<string> objectsToSerialize, WritableTuplet<string, object>[] objectsToSave, WritableTuplet<string, Array>[] arraysToSave, INameIntCollection collectionToSaveIn)
        {
            foreach (string name in objectsToSerialize)
            {
                int i = 0;
                while (i < objectsToSave.Length)
                {
                    collectionToSaveIn[objectsToSave[i].Item1] = objectsToSave[i].Item2;
                    i++;
                }
                WritableTuplet<string, System.Type, object>[] names = new WritableTuplet<string, System.Type, object>[objectsToSave.Length];
                for (i = 0; i < objectsToSave.Length; i++)
                {
                    // Item2.GetType() is called on each value, so the values must not be null.
                    names[i] = WritableTuplet<string, System.Type, object>.Create(objectsToSave[i].Item1, objectsToSave[i].Item2.GetType(), null);
                }

                int j = 0;
                while (j < arraysToSave.Length)
                {
                    collectionToSaveIn[arraysToSave[j].Item1] = arraysToSave[j].Item2;
                    j++;
                }
                WritableTuplet<string, System.Type, object>[] names2 = new WritableTuplet<string, System.Type, object>[arraysToSave.Length];
                for (i = 0; i < arraysToSave.Length; i++)
                {
                    // The descriptor keeps the element type, so a string[] takes the string branch
                    // in the overload below.
                    names2[i] = WritableTuplet<string, System.Type, object>.Create(arraysToSave[i].Item1, arraysToSave[i].Item2.GetType().GetElementType(), null);
                }
                ArraySerializer.SaveAsProperyValues(configFileName, objectsToSerialize, keyName, names, names2, collectionToSaveIn);
            }
        }
        /// <summary>
        /// Writes every descriptor's value as text under its name, then adds each object name to
        /// the registry string and returns that string.
        /// </summary>
        public static string SaveAsProperyValues(string configFileName, List<string> objectsToSerialize, string keyName, WritableTuplet<string, System.Type, object>[] objectValues, WritableTuplet<string, System.Type, object>[] arrayValues, INameIntCollection collectionToSaveIn)
        {
            PropertyValueAsker propertyValueAsker = new PropertyValueAsker(configFileName);
            if (keyName == null)
            {
                keyName = "ObjectsToSerialize";
            }
            // A missing registry entry reads as "", so the first name is appended without a
            // leading '|'.
            string value = propertyValueAsker.Items_NonStatic[keyName, ""];
            for (int j = 0; j < objectsToSerialize.Count; j++)
            {
                string objectName = objectsToSerialize[j];
                for (int i = 0; i < objectValues.Length; i++)
                {
                    string name = objectValues[i].Item1;
                    // The value comes from the collection when one is given, and from the
                    // descriptor's Item3 otherwise.
                    object objectValue=GetValue(objectValues, collectionToSaveIn, i, objectName, objectValues);
                    // Strings are stored as they are, Type values as FullName, and anything else
                    // through DbConvert.ToString.
                    if (objectValues[i].Item2 == typeof(string))
                    {
                        propertyValueAsker.Items_NonStatic[name] = (string)objectValue;
                    }
                    else
                    {
                        if (objectValues[i].Item2 != typeof(System.Type))
                        {
                            propertyValueAsker.Items_NonStatic[name] = DataLibrary.DataAccess.Utility.DbConvert.ToString(objectValue);
                        }
                        else
                        {
                            propertyValueAsker.Items_NonStatic[name] = ((System.Type)objectValue).FullName;
                        }
                    }
                }
                for (int i = 0; i < arrayValues.Length; i++)
                {
                    string arrayName = arrayValues[i].Item1;
                    object arrayValue=GetValue(arrayValues, collectionToSaveIn, i, objectName, arrayValues);
                    if (arrayValues[i].Item2 == typeof(string))
                    {
                        propertyValueAsker.Items_NonStatic[arrayName] = ArraySerializer.SerializeStringArray((string[])arrayValue);
                    }
                    else
                    {
                        if (arrayValues[i].Item2 == typeof(System.Type))
                        {
                            propertyValueAsker.Items_NonStatic[arrayName] = ArraySerializer.SerializeTypeArray((System.Type[])arrayValue);
                        }
                        else
                        {
                            // Arrays of other element types go through SerializeArrayWithToString.
                            propertyValueAsker.Items_NonStatic[arrayName] = ArraySerializer.SerializeArrayWithToString<System.Type>(arrayValues[i].Item2, (Array)arrayValue);
                        }
                    }
                }
                // A name is appended only if it is not already there: with value "A|B", "B" leaves
                // it unchanged and "C" gives "A|B|C".
                if (ArraySerializer.KeyValueNotContainsName(ref value, objectName))
                {
                    if (value != "")
                    {
                        value += "|";
                    }
                    value += objectName;
                }
            }
            // The new registry is written once, after the loop, and copied into
            // HttpContext.Application under the same key.
            propertyValueAsker.Items_NonStatic[keyName] = value;
            HttpContext.Application[keyName] = value;
            return value;
        }

        /// <summary>
        /// Returns true when valueToSearch is not one whole '|'-separated token of
        /// stringToSearchIn. A null input is set to "" through the ref, so the caller then holds
        /// "".
        /// </summary>
        public static bool KeyValueNotContainsName(ref string stringToSearchIn, string valueToSearch)
        {
            if (stringToSearchIn == null)
            {
                stringToSearchIn = "";
            }
            // The four tests cover the whole string, a middle token, the first token and the last
            // token. Searching "A" in "AB|C" is therefore true, because only whole tokens match.
            return stringToSearchIn !=valueToSearch  &&
                !stringToSearchIn.Contains("|" + valueToSearch + "|") &&
                !stringToSearchIn.StartsWith(valueToSearch + "|") &&
                !stringToSearchIn.EndsWith("|" + valueToSearch);
        }

        /// <summary>
        /// Looks the value up in the collection by the descriptor name at index j when a collection
        /// is given; otherwise it returns Item3 of duets[j].
        /// </summary>
        private static object GetValue(WritableTuplet<string, System.Type, object>[] duets, INameIntCollection nameIntCollection, int j, string name, WritableTuplet<string, System.Type, object>[] names)
        {
            if (nameIntCollection != null)
            {
                return nameIntCollection[names[j].Item1];
            }
            return duets[j].Item3;
        }

        #endregion

        #region LoadsFrom 

        /// <summary>
        /// A null keyName makes the overload below use the default registry key.
        /// </summary>
        public static void LoadFromProperyValues(string configFileName, List<string> deserializedObjects, WritableTuplet<string, System.Type, object>[] objectValues, WritableTuplet<string, System.Type, object>[] arrayValues, INameIntCollection nameIntCollection)
        {
            ArraySerializer.LoadFromProperyValues(configFileName, deserializedObjects, null, objectValues, arrayValues, nameIntCollection);
        }

        public static void LoadFromProperyValues(string configFileName, List<string> deserializedObjects, string keyName, WritableTuplet<string, System.Type, object>[] objectValues, WritableTuplet<string, System.Type, object>[] arrayValues, INameIntCollection nameIntCollection)
        {
            PropertyValueAsker propertyValueAsker = new PropertyValueAsker(configFileName);
            // A replacement list created here stays local, so the caller does not see the names
            // added to it.
            if (deserializedObjects == null)
            {
                deserializedObjects = new List<string>();
            }
            if (keyName == null)
            {
                keyName = "ObjectsToSerialize";
            }
            // The registry is read with a null default; IsNullOrEmpty treats a missing entry and
            // an empty one the same way.
            string value = propertyValueAsker.Items_NonStatic[keyName, (string)null];
            if (!string.IsNullOrEmpty(value))
            {
                deserializedObjects.AddRange(value.Split(new char[]
				{
					'|'
				}));
            }
            // Without a collection from the caller, loaded values end up only in Item3 and in this
            // local collection.
            if (nameIntCollection == null)
            {
                nameIntCollection = new NameIntCollection();
            }
            // The loop runs once for each registered name, so an empty or missing registry loads
            // nothing and leaves every Item3 as it was.
            for (int i = 0; i < deserializedObjects.Count; i++)
            {
                for (int j = 0; j < arrayValues.Length; j++)
                {
                    string name = arrayValues[j].Item1;
                    if (arrayValues[j].Item2 == typeof(string))
                    {
                        // A missing entry reads as "" and gives a null array.
                        arrayValues[j].Item3 = nameIntCollection[name] = (string[])ArraySerializer.DeSerializeToStringArray(propertyValueAsker.Items_NonStatic[name, ""]);
                    }
                    else
                    {
                        if (arrayValues[j].Item2 == typeof(System.Type))
                        {
                            arrayValues[j].Item3 = nameIntCollection[name] = (System.Type[])ArraySerializer.DeSerializeToTypeArray(propertyValueAsker.Items_NonStatic[name, ""]);
                        }
                        else
                        {
                            arrayValues[j].Item3 = nameIntCollection[name] = (Array)ArraySerializer.DeSerializeToArrayWithParse(arrayValues[j].Item2, propertyValueAsker.Items_NonStatic[name, ""]);
                        }
                    }
                }
                for (int j = 0; j < objectValues.Length; j++)
                {
                    string name = objectValues[j].Item1;
                    if (objectValues[j].Item2 == typeof(string))
                    {
                        objectValues[j].Item3 = nameIntCollection[name] = (string)(propertyValueAsker.Items_NonStatic[name, ""]);
                    }
                    else
                    {
                        if (objectValues[j].Item2 == typeof(System.Type))
                        {
                            objectValues[j].Item3 = nameIntCollection[name] = System.Type.GetType(propertyValueAsker.Items_NonStatic[name, ""]);
                        }
                        else if (objectValues[j].Item2.IsSubclassOf(typeof(Enum)))
                        {
                            // Enums are parsed from their stored text with Enum.Parse, which
                            // throws on "".
                            objectValues[j].Item3 = nameIntCollection[name] = (Enum)Enum.Parse(objectValues[j].Item2, propertyValueAsker.Items_NonStatic[name, ""]);
                        }
                        else
                        {
                            // Other scalar types reuse the array parser and take element 0. An
                            // empty stored value makes DeSerializeToArrayWithParse return null, so
                            // this entry must be present and non-empty.
                            objectValues[j].Item3 = nameIntCollection[name] = ArraySerializer.DeSerializeToArrayWithParse(objectValues[j].Item2, propertyValueAsker.Items_NonStatic[name, ""]).GetValue(0);
                        }
                    }
                }
            }
            // The stored registry string is copied into HttpContext.Application, as at the end of
            // the save path.
            HttpContext.Application[keyName] = propertyValueAsker.Items_NonStatic[keyName, ""];
        }
        #endregion

    }
   
}
