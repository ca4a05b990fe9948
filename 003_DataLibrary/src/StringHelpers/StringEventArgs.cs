/*
 * Carries a mutable string so event handlers can replace the text the raiser reads back.
 */
namespace DataLibrary.StringHelpers
{
  public class StringEventArgs : System.EventArgs
  {
    public StringEventArgs(string String)
    {
      this.String = String;
    }

    public string String { get; set; }

    public static StringEventArgs Create(string String)
    {
      return new StringEventArgs(String);
    }
  }
}
