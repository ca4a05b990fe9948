/*
 * Markers that RegExReplacer turns back into literal braces after formatting.
 */
namespace DataLibrary.StringHelpers
{
  public class BracketUtility
  {
    public static string CloseBracket { get; set; } = "§CloseBracket§";
    public static string OpenBracket { get; set; } = "§OpenBracket§";
  }
}
