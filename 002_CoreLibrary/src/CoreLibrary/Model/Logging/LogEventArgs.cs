/*
 * Carries the written LoggingEvent to handlers of the Logged event.
 */
namespace CoreLibrary.Model.Logging
{
  public class LogEventArgs : System.EventArgs
  {
    public LogEventArgs(LoggingEvent loggingEvent)
    {
      LoggingEvent = loggingEvent;
    }

    public LoggingEvent LoggingEvent { get; }
  }
}
