/*
 * Gives public access to the internal console appender: its runtime type, and a factory returning
 * a new instance as IAppender.
 */
using System;
using CoreLibrary.Interfaces.Logging;

namespace CoreLibrary.Logging
{
  public static class ConsoleAppender
  {
    public static Type ConsoleAppenderType { get { return typeof(AppUtilities.ConsoleAppender); } }
    public static IAppender CreateAppender()
    {
      return new AppUtilities.ConsoleAppender();
    }
  }
}
