namespace CoreLibrary.Interfaces.Extenders
{
  /// <summary>
  /// A type that extends another object by wrapping it; WrappedObject is null when it wraps none.
  /// </summary>
  public interface IObjectWrapper
  {
    object WrappedObject { get; }
  }
}
