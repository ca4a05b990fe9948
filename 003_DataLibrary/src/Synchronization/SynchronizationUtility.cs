/*
 * Thin wrappers over Monitor; each MonitorEnter needs a MonitorExit on the same thread.
 */
using System.Threading;

namespace DataLibrary.Synchronization
{
  public class SynchronizationUtility
  {
    public static void MonitorEnter(object objectToSynchronize)
    {
      Monitor.Enter(objectToSynchronize);
    }

    public static void MonitorExit(object objectToSynchronize)
    {
      Monitor.Exit(objectToSynchronize);
    }

    public static void DoSleepIfNeeded(CheckIfNeededDelegate checkIfDontSleep, object parameterValue)
    {
      // Only invokes the delegate once; no sleep happens here.
      checkIfDontSleep(parameterValue);
    }
  }
}
