/*
 * Gives public access to the internal trace appender: its runtime type, and a factory returning a
 * new instance as IAppender.
 */
using System;
using CoreLibrary.Interfaces.Logging;

namespace CoreLibrary.Logging
{
  public static class TraceAppender
  {
    public static Type TraceAppenderType { get { return typeof(AppUtilities.TraceAppender); } }

    public static IAppender CreateAppender()
    {
      return new AppUtilities.TraceAppender();
    }
  }
}
