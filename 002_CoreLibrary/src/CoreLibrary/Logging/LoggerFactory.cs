/*
 * Holds one process-wide ILoggerFactory, created when the class is initialized and returned by
 * Instance on every call.
 */
using CoreLibrary.Interfaces.Logging;
using CoreLibrary.Internals.Logging;

namespace CoreLibrary.Logging
{
  public static class LoggerFactory
  {
    private static readonly ILoggerFactory _Instance = new LoggerFactoryInternal();
    public static ILoggerFactory Instance
    {
      get
      {
        return _Instance;
      }
    }
  }
}
