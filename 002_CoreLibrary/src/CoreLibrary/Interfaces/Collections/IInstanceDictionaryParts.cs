namespace CoreLibrary.Interfaces.Collections
{
  /// <summary>
  /// Values of a string dictionary read and written as parts joined by a separator.
  /// </summary>
  public interface IInstanceDictionaryParts
  {
    string[] this[string key] { get; set; }
    char Separator { get; set; }
  }
}
