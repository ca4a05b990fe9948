// Stand-in for the Windows shell program explorer.exe, which RemoteShareGUI starts to open a share
// (explorer.exe "\\pc\share"). The remote PC's share can't be opened here: it only names the path.
using System;

namespace Explorer
{
    internal static class Program
    {
        private static void Main(string[] args)
        {
            Console.WriteLine(string.Join(" ", args));
        }
    }
}
