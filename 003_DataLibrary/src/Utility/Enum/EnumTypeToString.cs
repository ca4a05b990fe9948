namespace DataLibrary.Utility.Enum
{
    /// <summary>
    /// Writes an enum value with its type, as "Full.Type.Name.Value" (flags joined by ", ").
    /// </summary>
    public static class EnumTypeToString
    {
        public static string DoItFull(System.Enum value)
        {
            return value.GetType().FullName + "." + value;
        }
    }
}
