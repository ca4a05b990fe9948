// Stand-in for the MetroFramework UI library (Metro-style WinForms controls): the enums, controls and
// properties SYBEVAN's designers set, built on the plain Windows Forms controls.
using System.Drawing;
using System.Windows.Forms;

namespace MetroFramework
{
    public enum MetroColorStyle { Default, Black, Blue, Green, Red }

    public enum MetroTabControlWeight { Regular }

    public enum MetroThemeStyle { Default, Light }
}

namespace MetroFramework.Controls
{
    public class MetroTabControl : TabControl
    {
        public MetroTabControlWeight FontWeight { get; set; }
        public MetroColorStyle Style { get; set; }
        public MetroThemeStyle Theme { get; set; }
        public bool UseSelectable { get; set; }
        public bool UseStyleColors { get; set; }
        public ContentAlignment TextAlign { get; set; } = ContentAlignment.MiddleLeft;
    }

    public class MetroTabPage : TabPage
    {
        public bool HorizontalScrollbarBarColor { get; set; }
        public bool HorizontalScrollbarHighlightOnWheel { get; set; }
        public int HorizontalScrollbarSize { get; set; }
        public bool VerticalScrollbarBarColor { get; set; }
        public bool VerticalScrollbarHighlightOnWheel { get; set; }
        public int VerticalScrollbarSize { get; set; }
        public MetroColorStyle Style { get; set; }
        public bool UseCustomBackColor { get; set; }
        public bool UseCustomForeColor { get; set; }
        public bool UseStyleColors { get; set; }
    }

    public class MetroTrackBar : TrackBar
    {
        public MetroTrackBar()
        {
            // The designer gives the track bar a transparent background.
            SetStyle(ControlStyles.SupportsTransparentBackColor, true);
        }

        // Scroll hands the handlers the new position, as the form's handlers expect ScrollEventArgs.
        public new event ScrollEventHandler Scroll;

        protected override void OnScroll(System.EventArgs e)
        {
            base.OnScroll(e);
            Scroll?.Invoke(this, new ScrollEventArgs(ScrollEventType.ThumbPosition, Value));
        }
    }

    public class MetroComboBox : ComboBox
    {
        public bool UseSelectable { get; set; }
    }
}
