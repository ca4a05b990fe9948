// Stand-in for the Remote Desktop client type library (MSTSCLib, a COM component Mono cannot host):
// the settings interfaces and the disconnect reason codes the program uses.
namespace MSTSCLib
{
    public enum ExtendedDisconnectReasonCode
    {
        exDiscReasonNoInfo = 0,
        exDiscReasonAPIInitiatedDisconnect = 1,
        exDiscReasonAPIInitiatedLogoff = 2,
        exDiscReasonLogoffByUser = 12
    }

    /// <summary>The advanced settings the program sets (AdvancedSettings2, 6 and 9 of the client).</summary>
    public interface IMsRdpClientAdvancedSettings
    {
        int RDPPort { get; set; }
        bool ConnectToServerConsole { get; set; }
        bool GrabFocusOnConnect { get; set; }
        int DisableCtrlAltDel { get; set; }
        bool DisplayConnectionBar { get; set; }
        bool PublicMode { get; set; }
        int AuthenticationLevel { get; set; }
        bool EnableCredSspSupport { get; set; }
        string ClearTextPassword { set; }
        bool EnableAutoReconnect { get; set; }
        int DisableRdpdr { get; set; }
        bool RedirectClipboard { get; set; }
        bool RedirectPrinters { get; set; }
        bool RedirectDevices { get; set; }
        bool RedirectDrives { get; set; }
        bool RedirectPorts { get; set; }
        bool RedirectPOSDevices { get; set; }
        bool RedirectSmartCards { get; set; }
        bool SmartSizing { get; set; }
        int keepAliveInterval { get; set; }
        int MinutesToIdleTimeout { get; set; }
    }

    public interface IMsRdpClientSecuredSettings
    {
        int AudioRedirectionMode { get; set; }
    }
}
