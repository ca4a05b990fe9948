/*
 * Returns the calling Assembly, looked up from the stack trace.
 */
using System.Reflection;

namespace CoreLibrary.Interfaces.Utility
{
  public interface ICallingAssemblyHelper
  {
    Assembly CallingAssemblyByStackTrace();
  }
}
