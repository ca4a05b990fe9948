/*
 * Returns the assembly of the nearest caller on the current stack that lies outside this assembly.
 * It walks the frames from the innermost outward and skips frames whose method has no declaring
 * type. When no other assembly is found, it falls back to this assembly.
 */
using System.Diagnostics;
using System.Reflection;

using CoreLibrary.Interfaces.Utility;

namespace AppUtilities
{
  internal class StackTraceAssemblyHelper : ICallingAssemblyHelper
  {
    #region Implementation of ICallingAssemblyHelper

    public Assembly CallingAssemblyByStackTrace()
    {
      Assembly callingAssembly = Assembly.GetExecutingAssembly();

      StackFrame[] frames = new StackTrace().GetFrames();
      if (frames != null)
        foreach (StackFrame stackFrame in frames)
        {
          Assembly asm = stackFrame.GetMethod().DeclaringType?.Assembly;
          if (asm != null && asm != callingAssembly)
            return asm;
        }

      return callingAssembly;
    }

    #endregion
  }
}
