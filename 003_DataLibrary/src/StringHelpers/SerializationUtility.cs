/*
 * Derives member and type-qualified names from a Type and an object name. The object name loses a
 * leading m_ and then a prefix made by StringHelper.PrefixFromName from the type name plus '_'.
 * The rest is camel-cased and joined with the type's full or short name. Type names are cleaned by
 * turning ' into _ and [] into Array and by dropping backticks, so int[] gives Int32Array and
 * List<int> gives List1. The Get*Type methods read types through the Item, Keys and Values
 * properties.
 */
using System;
using System.Reflection;
using DataLibrary.Reflection;

namespace DataLibrary.StringHelpers
{
  public class SerializationUtility
  {
    public static string ExtractFullName(Type typeToSerialize, string objectName)
    {
      return ExtractFullNameInternal(typeToSerialize, objectName);
    }

    internal static string ExtractFullNameInternal(Type typeToSerialize, string objectName)
    {
      string name;
      // objectName must not be empty, and a name starting with m needs a second character, because
      // both indexes are read.
      if (objectName[0] == 'm' && objectName[1] == '_')
        name = objectName.Substring(2);
      else
        name = objectName;
      string stringToExclude = StringHelper.PrefixFromName(typeToSerialize.Name.Replace("'", "_").Replace("[]", "Array").Replace("`", ""), 3) + "_";
      if (name.Length >= stringToExclude.Length && name.Substring(0, stringToExclude.Length) == stringToExclude)
        name = name.Substring(stringToExclude.Length);
      // FullName is null for types such as generic type parameters, and then null is returned.
      return typeToSerialize.FullName != null ? typeToSerialize.FullName.Replace("'", "_") + StringHelper.ToCamelCase(name) : null;
    }

    public static string ExtractInversName(Type typeToSerialize, string objectName)
    {
      string tmp = ExtractTypeName(typeToSerialize, objectName);
      return ReturnInversName(typeToSerialize, tmp);
    }

    public static string ExtractName(Type typeToSerialize, string objectName)
    {
      string tmp = ExtractTypeName(typeToSerialize, objectName);
      return ReturnName(typeToSerialize, tmp);
    }

    private static string ExtractTypeName(Type typeToSerialize, string objectName)
    {
      string name;
      if (objectName[0] == 'm' && objectName[1] == '_')
        name = objectName.Substring(2);
      else
        name = objectName;
      string stringToExclude = StringHelper.PrefixFromName(typeToSerialize.Name.Replace("'", "_").Replace("[]", "Array").Replace("`", ""), 3) + "_";
      if (name.Length >= stringToExclude.Length && name.Substring(0, stringToExclude.Length) == stringToExclude)
        name = name.Substring(stringToExclude.Length);
      return name;
    }

    public static Type GetItemType(Type typeToSerialize)
    {
      PropertyInfo itemProperty = ReflectionHelper.GetProperty(typeToSerialize, typeof(object), "Item");
      if (itemProperty == null)
        return null;
      typeToSerialize = itemProperty.PropertyType;
      return typeToSerialize;
    }

    public static Type GetKeyType(Type typeToSerialize)
    {
      PropertyInfo keysProperty = ReflectionHelper.GetProperty(typeToSerialize, typeof(object), "Keys");
      if (keysProperty != null)
        typeToSerialize = keysProperty.PropertyType;
      return GetItemType(typeToSerialize);
    }

    public static Type GetValueType(Type typeToSerialize)
    {
      // Unlike GetKeyType, this uses the Values lookup result without a null check, so the type
      // must expose a Values property.
      typeToSerialize = ReflectionHelper.GetProperty(typeToSerialize, typeof(object), "Values").PropertyType;
      return GetItemType(typeToSerialize);
    }

    private static string ReturnInversName(Type typeToSerialize, string tmp)
    {
      string result = StringHelper.ToCamelCase(tmp);
      string tmpName = typeToSerialize.Name.Replace("'", "_").Replace("[]", "Array").Replace("`", "");
      // The type name is appended unless the result is strictly longer and already ends with it:
      // LastOrder with type Order stays as is, Last becomes LastOrder, and Order becomes
      // OrderOrder.
      if (result.Length > tmpName.Length && result.Substring(result.Length - tmpName.Length) == tmpName)
        return result;
      return result + tmpName;
    }

    private static string ReturnName(Type typeToSerialize, string tmp)
    {
      return typeToSerialize.Name.Replace("'", "_").Replace("[]", "Array").Replace("`", "") + StringHelper.ToCamelCase(tmp);
    }
  }
}
