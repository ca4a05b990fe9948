// Stand-in for the Windows Media Player type library (WMPLib, a COM component Mono cannot host):
// the media, playlist, controls and settings objects the program uses, with the player's state
// kept in AxWMPLib.AxWindowsMediaPlayer. No sound is decoded; time runs as the media would play.
using System;
using System.Collections.Generic;
using System.IO;
using System.Runtime.CompilerServices;

namespace WMPLib
{
    public enum WMPPlayState
    {
        wmppsUndefined = 0,
        wmppsStopped = 1,
        wmppsPaused = 2,
        wmppsPlaying = 3,
        wmppsScanForward = 4,
        wmppsScanReverse = 5,
        wmppsBuffering = 6,
        wmppsWaiting = 7,
        wmppsMediaEnded = 8,
        wmppsTransitioning = 9,
        wmppsReady = 10,
        wmppsReconnecting = 11,
        wmppsLast = 12
    }

    public enum WMPPlaylistChangeEventType
    {
        wmplcUnknown = 0,
        wmplcClear = 1,
        wmplcInfoChange = 2,
        wmplcMove = 3,
        wmplcDelete = 4,
        wmplcInsert = 5,
        wmplcAppend = 6
    }

    public interface IWMPMedia
    {
        string sourceURL { get; }
        string name { get; set; }
        double duration { get; }
        string durationString { get; }
    }

    public interface IWMPPlaylist
    {
        string name { get; set; }
        int count { get; }
        [IndexerName("Item")]
        IWMPMedia this[int lIndex] { get; }
        void appendItem(IWMPMedia pIWMPMedia);
        void clear();
    }

    public interface IWMPPlaylistCollection
    {
        IWMPPlaylist newPlaylist(string bstrName);
    }

    public interface IWMPControls
    {
        double currentPosition { get; set; }
        string currentPositionString { get; }
        void play();
        void pause();
        void stop();
        void next();
        void previous();
    }

    public interface IWMPSettings
    {
        int volume { get; set; }
        bool autoStart { get; set; }
        void setMode(string bstrMode, bool varfMode);
        bool getMode(string bstrMode);
    }

    /// <summary>A media item: the file it plays and how long it lasts (read with TagLibSharp).</summary>
    public class WmpMedia : IWMPMedia
    {
        double? _duration;

        public WmpMedia(string url)
        {
            sourceURL = url ?? "";
            name = Path.GetFileNameWithoutExtension(sourceURL);
        }

        public string sourceURL { get; }
        public string name { get; set; }

        /// <summary>Length in seconds; 0 when the file cannot be opened as media.</summary>
        public double duration
        {
            get
            {
                if (_duration == null)
                {
                    try
                    {
                        using (var f = TagLib.File.Create(sourceURL))
                            _duration = f.Properties.Duration.TotalSeconds;
                    }
                    catch (Exception)
                    {
                        _duration = 0;
                    }
                }
                return _duration.Value;
            }
        }

        public string durationString => WmpTime.Format(duration);
    }

    public class WmpPlaylist : IWMPPlaylist
    {
        readonly List<IWMPMedia> _items = new List<IWMPMedia>();

        public WmpPlaylist(string name) { this.name = name; }

        public string name { get; set; }
        public int count => _items.Count;
        public IWMPMedia this[int lIndex] => _items[lIndex];

        /// <summary>Raised after the list changes; the player hands it on while this is its current playlist.</summary>
        internal event Action<WmpPlaylist, WMPPlaylistChangeEventType> Changed;

        public void appendItem(IWMPMedia pIWMPMedia)
        {
            _items.Add(pIWMPMedia);
            Changed?.Invoke(this, WMPPlaylistChangeEventType.wmplcAppend);
        }

        public void clear()
        {
            _items.Clear();
            Changed?.Invoke(this, WMPPlaylistChangeEventType.wmplcClear);
        }
    }

    internal static class WmpTime
    {
        internal static string Format(double seconds)
        {
            var t = TimeSpan.FromSeconds(Math.Max(0, Math.Floor(seconds)));
            return t.TotalHours >= 1
                ? string.Format("{0}:{1:00}:{2:00}", (int)t.TotalHours, t.Minutes, t.Seconds)
                : string.Format("{0:00}:{1:00}", t.Minutes, t.Seconds);
        }
    }
}
