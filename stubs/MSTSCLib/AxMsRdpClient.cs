// Stand-in for the Remote Desktop ActiveX controls (AxMSTSCLib.AxMsRdpClient5NotSafeForScripting and
// AxMsRdpClient9NotSafeForScripting), which Mono cannot host: a plain control that keeps the
// connection settings the program sets, opens a TCP connection to the server's RDP port on Connect
// (no remote desktop is drawn, only the connection state), and raises OnDisconnected with the
// reason when the connection fails or is closed.
using System;
using System.ComponentModel;
using System.Drawing;
using System.Net.Sockets;
using System.Threading;
using System.Threading.Tasks;
using System.Windows.Forms;
using MSTSCLib;

namespace AxMSTSCLib
{
    public class IMsTscAxEvents_OnDisconnectedEvent
    {
        public int discReason;
        public IMsTscAxEvents_OnDisconnectedEvent(int discReason) { this.discReason = discReason; }
    }

    public delegate void IMsTscAxEvents_OnDisconnectedEventHandler(object sender, IMsTscAxEvents_OnDisconnectedEvent e);

    /// <summary>What both client versions share: the connection itself and its settings.</summary>
    public class AxMsTscAxNotSafeForScripting : Control, ISupportInitialize
    {
        /// <summary>discReason codes: 1 local disconnection, 516 (0x204) socket connect failed.</summary>
        const int DiscLocal = 1, DiscConnectFailed = 516;
        const int DefaultRdpPort = 3389;

        readonly Settings _settings = new Settings();
        TcpClient _socket;
        int _attempt;
        short _connected;

        /// <summary>
        /// This is the only event raised here; the real control also raises events such as
        /// OnConnecting and OnConnected.
        /// </summary>
        public event IMsTscAxEvents_OnDisconnectedEventHandler OnDisconnected;

        /// <summary>
        /// The state is stored but never applied; in a real AxHost it carries the control state
        /// saved by the designer.
        /// </summary>
        [Browsable(false), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public AxHost.State OcxState { get; set; }

        public void BeginInit() { }
        public void EndInit() { }

        public string Server { get; set; } = "";
        public string UserName { get; set; } = "";
        public string Domain { get; set; } = "";
        public int ColorDepth { get; set; } = 32;
        public int DesktopWidth { get; set; }
        public int DesktopHeight { get; set; }
        public bool FullScreen { get; set; }
        public string FullScreenTitle { get; set; } = "";
        public string ConnectedStatusText { get; set; } = "";
        public string DisconnectedText { get; set; } = "";

        /// <summary>0 disconnected, 1 connected, 2 connecting.</summary>
        public short Connected => _connected;

        public ExtendedDisconnectReasonCode ExtendedDisconnectReason { get; private set; }

        public IMsRdpClientSecuredSettings SecuredSettings2 => _settings;

        protected IMsRdpClientAdvancedSettings Advanced => _settings;

        /// <summary>Starts connecting and returns at once; the outcome arrives later, as with the real control.</summary>
        public void Connect()
        {
            if (_connected != 0)
                throw new InvalidOperationException("The control is already connected or connecting.");
            if (string.IsNullOrWhiteSpace(Server))
                throw new ArgumentException("Server is not set.");
            _connected = 2;
            int attempt = ++_attempt;
            int port = _settings.RDPPort > 0 ? _settings.RDPPort : DefaultRdpPort;
            var context = SynchronizationContext.Current;
            var socket = new TcpClient();
            Invalidate();
            socket.ConnectAsync(Server, port).ContinueWith(t =>
            {
                SendOrPostCallback done = _ =>
                {
                    if (attempt != _attempt) { socket.Close(); return; }
                    if (t.IsFaulted || t.IsCanceled)
                    {
                        socket.Close();
                        Closed(ExtendedDisconnectReasonCode.exDiscReasonNoInfo, DiscConnectFailed);
                    }
                    else
                    {
                        _socket = socket;
                        // This becomes 1 as soon as the TCP connection opens, with no RDP
                        // handshake or credential check, so a wrong password or a listener that is
                        // not RDP still shows as connected. Nothing reads the socket afterwards,
                        // so a server that drops the connection goes unnoticed and OnDisconnected
                        // is not raised for it.
                        _connected = 1;
                        Invalidate();
                    }
                };
                if (context != null) context.Post(done, null); else done(null);
            }, TaskScheduler.Default);
        }

        public void Disconnect()
        {
            if (_connected == 0) return;
            _attempt++;
            Closed(ExtendedDisconnectReasonCode.exDiscReasonAPIInitiatedDisconnect, DiscLocal);
        }

        void Closed(ExtendedDisconnectReasonCode reason, int discReason)
        {
            _socket?.Close();
            _socket = null;
            _connected = 0;
            ExtendedDisconnectReason = reason;
            Invalidate();
            OnDisconnected?.Invoke(this, new IMsTscAxEvents_OnDisconnectedEvent(discReason));
        }

        protected override void OnPaint(PaintEventArgs e)
        {
            base.OnPaint(e);
            string state = _connected == 1 ? ConnectedStatusText : _connected == 2 ? "..." : DisconnectedText;
            TextRenderer.DrawText(e.Graphics, Server + "  " + state, Font, ClientRectangle, ForeColor,
                TextFormatFlags.HorizontalCenter | TextFormatFlags.VerticalCenter);
        }

        protected override void Dispose(bool disposing)
        {
            if (disposing)
            {
                _attempt++;
                _socket?.Close();
                _socket = null;
                _connected = 0;
            }
            base.Dispose(disposing);
        }

        class Settings : IMsRdpClientAdvancedSettings, IMsRdpClientSecuredSettings
        {
            public int RDPPort { get; set; }
            public bool ConnectToServerConsole { get; set; }
            public bool GrabFocusOnConnect { get; set; }
            public int DisableCtrlAltDel { get; set; }
            public bool DisplayConnectionBar { get; set; }
            public bool PublicMode { get; set; }
            public int AuthenticationLevel { get; set; }
            public bool EnableCredSspSupport { get; set; }
            public string ClearTextPassword { private get; set; }
            public bool EnableAutoReconnect { get; set; }
            public int DisableRdpdr { get; set; }
            public bool RedirectClipboard { get; set; }
            public bool RedirectPrinters { get; set; }
            public bool RedirectDevices { get; set; }
            public bool RedirectDrives { get; set; }
            public bool RedirectPorts { get; set; }
            public bool RedirectPOSDevices { get; set; }
            public bool RedirectSmartCards { get; set; }
            public bool SmartSizing { get; set; }
            public int keepAliveInterval { get; set; }
            public int MinutesToIdleTimeout { get; set; }
            public int AudioRedirectionMode { get; set; }
        }
    }

    public class AxMsRdpClient5NotSafeForScripting : AxMsTscAxNotSafeForScripting
    {
        public IMsRdpClientAdvancedSettings AdvancedSettings2 => Advanced;
    }

    public class AxMsRdpClient9NotSafeForScripting : AxMsTscAxNotSafeForScripting
    {
        public IMsRdpClientAdvancedSettings AdvancedSettings6 => Advanced;
        public IMsRdpClientAdvancedSettings AdvancedSettings9 => Advanced;
    }
}
