using System.Diagnostics;

namespace DataLibrary.Debug
{
    public class DebugChecker
    {
         public static bool IsDebug
         {
             get
             {
#if DEBUG
                 return true;
#else
                return false;
#endif
             }
         }

        public static void CauseBreakpoint()
        {
            Debugger.Break();
        }
    }
}
