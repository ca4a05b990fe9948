/*
 * Declared in rising order, so Debug is 0 and Fatal is 4.
 */
namespace CoreLibrary.Model.Enums
{
  public enum Level
  {
    Debug,
    Info,
    Warning,
    Error,
    Fatal
  }
}
