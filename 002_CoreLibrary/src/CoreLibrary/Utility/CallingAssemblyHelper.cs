/*
 * Exposes one shared ICallingAssemblyHelper, which finds the calling assembly by walking the stack
 * trace.
 */
using AppUtilities;
using CoreLibrary.Interfaces.Utility;

namespace CoreLibrary.Utility
{
  public static class CallingAssemblyHelper
  {
    private static readonly ICallingAssemblyHelper _Instance = new StackTraceAssemblyHelper();

    public static ICallingAssemblyHelper Instance
    {
      get { return _Instance; }
    }
  }
}
