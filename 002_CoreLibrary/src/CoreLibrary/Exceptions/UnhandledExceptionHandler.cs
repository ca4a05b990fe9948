using System.Diagnostics;

namespace CoreLibrary.Exceptions
{
  public class UnhandledExceptionHandler
  {
    private static readonly UnhandledExceptionHandler _Instance = new UnhandledExceptionHandler();

    private UnhandledExceptionHandler()
    {
    }

    public static UnhandledExceptionHandler Instance
    {
      get { return _Instance; }
    }

    /// <summary>
    /// Breaks into the debugger when one is attached; without one it does nothing.
    /// </summary>
    public void DoBreakIfNecessary()
    {
      if (Debugger.IsAttached)
        Debugger.Break();
    }
  }
}
