using System;
using System.Runtime.InteropServices;
using Microsoft.Win32;
using WebBrowserLibrary.Interfaces;
using WebBrowserLibrary.Model;

namespace WebBrowserLibrary.Internals;

internal class BrowserVersionPatcherInternal : IBrowserVersionPatcher
{
    internal const string BrowserEmulationKey = @"Software\Microsoft\Internet Explorer\Main\FeatureControl\FEATURE_BROWSER_EMULATION";
    private const int InternetOptionEndBrowserSession = 42;
    private const int InternetOptionSuppressBehavior = 81;
    private const int InternetSuppressCookiePersist = 3;

    private RegistryKey? _emulationKey;

    [DllImport("wininet.dll", SetLastError = true)]
    private static extern bool InternetSetOption(IntPtr hInternet, int dwOption, IntPtr lpBuffer, int dwBufferLength);

    public void PatchInternetExplorerVersion()
    {
        PatchInternetExplorerVersion(IeVersion.Ie11);
    }

    // The value is named after the program's executable, for the current user.
    public void PatchInternetExplorerVersion(IeVersion regVal)
    {
        _emulationKey ??= Registry.CurrentUser.CreateSubKey(BrowserEmulationKey);
        _emulationKey.SetValue(AppDomain.CurrentDomain.FriendlyName, (int)regVal, RegistryValueKind.DWord);
    }

    // Ends the session: session cookies are dropped.
    public bool EndBrowserSession()
    {
        return InternetSetOption(IntPtr.Zero, InternetOptionEndBrowserSession, IntPtr.Zero, 0);
    }

    // Keeps persistent cookies in memory only, for this process.
    public bool SupressCookiePersist()
    {
        IntPtr option = Marshal.AllocHGlobal(sizeof(int));
        try
        {
            Marshal.WriteInt32(option, InternetSuppressCookiePersist);
            return InternetSetOption(IntPtr.Zero, InternetOptionSuppressBehavior, option, sizeof(int));
        }
        finally
        {
            Marshal.FreeHGlobal(option);
        }
    }

    public void Dispose()
    {
        _emulationKey?.Dispose();
        _emulationKey = null;
    }
}
