// Stand-in for the Windows Media Player ActiveX control (AxWMPLib.AxWindowsMediaPlayer), which
// Mono cannot host: a plain control that keeps the player's state (URL, playlist, current item,
// play state, position, volume, shuffle/loop) and raises StatusChange, CurrentItemChange and
// CurrentPlaylistChange as playing media would. No sound is decoded.
using System;
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;
using WMPLib;

namespace AxWMPLib
{
    public class _WMPOCXEvents_CurrentItemChangeEvent
    {
        public object pdispMedia;
        public _WMPOCXEvents_CurrentItemChangeEvent(object pdispMedia) { this.pdispMedia = pdispMedia; }
    }

    public class _WMPOCXEvents_CurrentPlaylistChangeEvent
    {
        public WMPPlaylistChangeEventType change;
        public _WMPOCXEvents_CurrentPlaylistChangeEvent(WMPPlaylistChangeEventType change) { this.change = change; }
    }

    public delegate void _WMPOCXEvents_CurrentItemChangeEventHandler(object sender, _WMPOCXEvents_CurrentItemChangeEvent e);
    public delegate void _WMPOCXEvents_CurrentPlaylistChangeEventHandler(object sender, _WMPOCXEvents_CurrentPlaylistChangeEvent e);

    public class AxWindowsMediaPlayer : Control, ISupportInitialize
    {
        readonly Controls _controls;
        readonly Settings _settings;
        readonly PlaylistCollection _playlists = new PlaylistCollection();
        readonly Timer _clock = new Timer { Interval = 250 };
        readonly Random _random = new Random();
        WmpPlaylist _playlist;
        int _index = -1;
        double _position;
        DateTime _lastTick;
        WMPPlayState _state = WMPPlayState.wmppsUndefined;

        public AxWindowsMediaPlayer()
        {
            _controls = new Controls(this);
            _settings = new Settings();
            _clock.Tick += (s, e) => Advance();
        }

        public event EventHandler StatusChange;
        public event _WMPOCXEvents_CurrentItemChangeEventHandler CurrentItemChange;
        public event _WMPOCXEvents_CurrentPlaylistChangeEventHandler CurrentPlaylistChange;

        /// <summary>The designer hands the ActiveX state here; this stand-in keeps nothing from it.</summary>
        [Browsable(false), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public AxHost.State OcxState { get; set; }

        /// <summary>
        /// Both are empty here; on the AxHost-based Windows Media Player control, EndInit is where
        /// the ActiveX object is created from its saved state.
        /// </summary>
        public void BeginInit() { }
        public void EndInit() { }

        public IWMPControls Ctlcontrols => _controls;
        public IWMPSettings settings => _settings;
        public IWMPPlaylistCollection playlistCollection => _playlists;
        public WMPPlayState playState => _state;
        public bool stretchToFit { get; set; }

        public IWMPMedia newMedia(string bstrURL) => new WmpMedia(bstrURL);

        public IWMPMedia currentMedia => _playlist != null && _index >= 0 && _index < _playlist.count ? _playlist[_index] : null;

        /// <summary>Setting a URL replaces the playlist with that one item; with autoStart it plays.</summary>
        public string URL
        {
            get => currentMedia?.sourceURL ?? "";
            set
            {
                var list = new WmpPlaylist(value);
                if (!string.IsNullOrEmpty(value))
                    list.appendItem(newMedia(value));
                currentPlaylist = list;
            }
        }

        public IWMPPlaylist currentPlaylist
        {
            get => _playlist;
            set
            {
                StopClock();
                if (_playlist != null)
                    _playlist.Changed -= OnPlaylistChanged;
                _playlist = (WmpPlaylist)value;
                if (_playlist != null)
                    _playlist.Changed += OnPlaylistChanged;
                _position = 0;
                SetState(WMPPlayState.wmppsTransitioning);
                SelectItem(_playlist != null && _playlist.count > 0 ? 0 : -1);
                if (currentMedia != null && _settings.autoStart)
                    Play();
                else
                    SetState(currentMedia != null ? WMPPlayState.wmppsReady : WMPPlayState.wmppsUndefined);
            }
        }

        void OnPlaylistChanged(WmpPlaylist list, WMPPlaylistChangeEventType change)
        {
            if (change == WMPPlaylistChangeEventType.wmplcClear)
            {
                Stop();
                _index = -1;
            }
            CurrentPlaylistChange?.Invoke(this, new _WMPOCXEvents_CurrentPlaylistChangeEvent(change));
        }

        void SelectItem(int index)
        {
            _index = index;
            _position = 0;
            if (currentMedia != null)
                CurrentItemChange?.Invoke(this, new _WMPOCXEvents_CurrentItemChangeEvent(currentMedia));
            Invalidate();
        }

        void SetState(WMPPlayState state)
        {
            if (_state == state) return;
            _state = state;
            Invalidate();
            StatusChange?.Invoke(this, EventArgs.Empty);
        }

        void StopClock()
        {
            _clock.Stop();
        }

        internal void Play()
        {
            if (_playlist == null || _playlist.count == 0 || _state == WMPPlayState.wmppsPlaying) return;
            if (currentMedia == null)
                SelectItem(0);
            _lastTick = DateTime.UtcNow;
            _clock.Start();
            SetState(WMPPlayState.wmppsPlaying);
        }

        internal void Pause()
        {
            if (_state != WMPPlayState.wmppsPlaying) return;
            Advance();
            StopClock();
            SetState(WMPPlayState.wmppsPaused);
        }

        internal void Stop()
        {
            StopClock();
            _position = 0;
            if (currentMedia != null || _state != WMPPlayState.wmppsUndefined)
                SetState(WMPPlayState.wmppsStopped);
        }

        internal void Step(int direction)
        {
            if (_playlist == null || _playlist.count == 0) return;
            int next = NextIndex(direction);
            if (next < 0) return;
            bool playing = _state == WMPPlayState.wmppsPlaying;
            SetState(WMPPlayState.wmppsTransitioning);
            SelectItem(next);
            if (playing) Play(); else SetState(WMPPlayState.wmppsStopped);
        }

        /// <summary>The item after (or before) the current one, following shuffle and loop; -1 at the end.</summary>
        int NextIndex(int direction)
        {
            int count = _playlist.count;
            // Shuffle here draws any item but the current one each time: with count 4 and _index
            // 2, pick is 0 to 2, and a pick of 2 becomes 3. Items can therefore repeat, and with
            // two or more items play never reaches an end even with loop off, whereas Windows
            // Media Player plays each item once in a shuffled order.
            if (_settings.getMode("shuffle") && count > 1)
            {
                int pick = _random.Next(count - 1);
                return pick >= _index ? pick + 1 : pick;
            }
            int next = _index + direction;
            if (next >= 0 && next < count) return next;
            if (_settings.getMode("loop")) return (next + count) % count;
            return -1;
        }

        /// <summary>Moves the position on by the time passed; at the end of a media goes to the next one.</summary>
        void Advance()
        {
            if (_state != WMPPlayState.wmppsPlaying) return;
            var now = DateTime.UtcNow;
            _position += (now - _lastTick).TotalSeconds;
            _lastTick = now;
            var media = currentMedia;
            if (media == null || _position < media.duration)
            {
                Invalidate();
                return;
            }
            SetState(WMPPlayState.wmppsMediaEnded);
            int next = NextIndex(1);
            if (next < 0)
            {
                StopClock();
                _position = 0;
                SetState(WMPPlayState.wmppsStopped);
                return;
            }
            SetState(WMPPlayState.wmppsTransitioning);
            SelectItem(next);
            SetState(WMPPlayState.wmppsPlaying);
        }

        internal double Position
        {
            get => _position;
            set { _position = Math.Max(0, value); _lastTick = DateTime.UtcNow; Invalidate(); }
        }

        /// <summary>
        /// Draws only the media name and position as text, where the real control shows video and
        /// its own player interface.
        /// </summary>
        protected override void OnPaint(PaintEventArgs e)
        {
            base.OnPaint(e);
            var media = currentMedia;
            string text = media == null ? "" : media.name + "  " + _controls.currentPositionString;
            TextRenderer.DrawText(e.Graphics, text, Font, ClientRectangle, ForeColor, TextFormatFlags.VerticalCenter | TextFormatFlags.EndEllipsis);
        }

        protected override void Dispose(bool disposing)
        {
            if (disposing) _clock.Dispose();
            base.Dispose(disposing);
        }

        class Controls : IWMPControls
        {
            readonly AxWindowsMediaPlayer _player;
            public Controls(AxWindowsMediaPlayer player) { _player = player; }

            public double currentPosition
            {
                get => _player.Position;
                set => _player.Position = value;
            }

            /// <summary>"mm:ss" of the position while a media is playing or paused, else "".</summary>
            public string currentPositionString =>
                _player._state == WMPPlayState.wmppsPlaying || _player._state == WMPPlayState.wmppsPaused
                    ? WmpTime.Format(_player.Position) : "";

            public void play() => _player.Play();
            public void pause() => _player.Pause();
            public void stop() => _player.Stop();
            public void next() => _player.Step(1);
            public void previous() => _player.Step(-1);
        }

        class Settings : IWMPSettings
        {
            readonly System.Collections.Generic.Dictionary<string, bool> _modes =
                new System.Collections.Generic.Dictionary<string, bool>(StringComparer.OrdinalIgnoreCase);
            int _volume = 50;

            public int volume
            {
                get => _volume;
                set => _volume = Math.Max(0, Math.Min(100, value));
            }

            public bool autoStart { get; set; } = true;

            public void setMode(string bstrMode, bool varfMode) => _modes[bstrMode] = varfMode;
            public bool getMode(string bstrMode) => _modes.TryGetValue(bstrMode, out var on) && on;
        }

        class PlaylistCollection : IWMPPlaylistCollection
        {
            /// <summary>
            /// The playlist is only created, not kept; Windows Media Player also adds a new
            /// playlist to its library.
            /// </summary>
            public IWMPPlaylist newPlaylist(string bstrName) => new WmpPlaylist(bstrName);
        }
    }
}
