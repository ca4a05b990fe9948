// Stand-in for the MetroSuite control library (Metro-style WinForms controls): the controls and
// properties that RemoteShareGUI's and SYBEVAN's code set, built on the plain Windows Forms controls.
using System.Drawing;
using System.Windows.Forms;

namespace MetroSuite
{
    // The caption buttons of a borderless form: close, and maximize/minimize when switched on.
    public class MetroControlBox : Control
    {
        private readonly Button btnMinimize = new Button();
        private readonly Button btnMaximize = new Button();
        private readonly Button btnClose = new Button();
        private bool boxMaximize = true;
        private bool boxMinimize = true;

        public MetroControlBox()
        {
            foreach (var button in new[] { btnClose, btnMaximize, btnMinimize })
            {
                button.FlatStyle = FlatStyle.Flat;
                button.FlatAppearance.BorderSize = 0;
                button.Dock = DockStyle.Right;
                button.Width = 36;
                Controls.Add(button);
            }
            btnClose.Text = "X";
            btnMaximize.Text = "\u25A1";
            btnMinimize.Text = "_";
            btnClose.Click += (s, e) => FindForm()?.Close();
            btnMaximize.Click += (s, e) =>
            {
                var form = FindForm();
                if (form != null)
                    form.WindowState = form.WindowState == FormWindowState.Maximized ? FormWindowState.Normal : FormWindowState.Maximized;
            };
            btnMinimize.Click += (s, e) =>
            {
                var form = FindForm();
                if (form != null)
                    form.WindowState = FormWindowState.Minimized;
            };
        }

        public bool BoxMaximize
        {
            get { return boxMaximize; }
            set { boxMaximize = value; btnMaximize.Visible = value; }
        }

        public bool BoxMinimize
        {
            get { return boxMinimize; }
            set { boxMinimize = value; btnMinimize.Visible = value; }
        }

        public int FormHeight { get; set; }

        public int FormWidth { get; set; }
    }

    // A thin horizontal line between docked controls.
    public class MetroSeparator : Control
    {
        public MetroSeparator()
        {
            Height = 10;
        }

        protected override void OnPaint(PaintEventArgs e)
        {
            base.OnPaint(e);
            e.Graphics.DrawLine(SystemPens.ControlDark, 0, Height / 2, Width, Height / 2);
        }
    }

    // A header label.
    public class MetroLabelHeader : Label
    {
    }
}
