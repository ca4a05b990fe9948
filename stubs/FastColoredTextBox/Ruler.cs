// Stand-in for FastColoredTextBox's Ruler (FastColoredTextBoxNS): a strip above the editor with a tick
// per text column, numbered every ten columns, marking the caret's column of its Target editor.
using System;
using System.Drawing;
using System.Drawing.Drawing2D;
using System.Windows.Forms;

namespace FastColoredTextBoxNS
{
    /// <summary>
    /// Draws a gradient strip with a tick per text column of the Target editor, taller every fifth
    /// and tenth column and numbered every tenth, and shades the caret's column; ticks left of the
    /// gutter edge are skipped, and the strip repaints on each ViewChanged of Target.
    /// </summary>
    public class Ruler : UserControl
    {
        private FastColoredTextBox target;

        public Ruler()
        {
            DoubleBuffered = true;
            SetStyle(ControlStyles.ResizeRedraw, true);
        }

        public Color BackColor2 { get; set; } = Color.White;

        public Color TickColor { get; set; } = Color.DarkGray;

        public FastColoredTextBox Target
        {
            get => target;
            set
            {
                if (target != null) target.ViewChanged -= TargetViewChanged;
                target = value;
                if (target != null) target.ViewChanged += TargetViewChanged;
                Invalidate();
            }
        }

        private void TargetViewChanged(object sender, EventArgs e) => Invalidate();

        protected override void OnPaint(PaintEventArgs e)
        {
            Graphics g = e.Graphics;
            if (Width <= 0 || Height <= 0) return;
            using (var back = new LinearGradientBrush(ClientRectangle, BackColor, BackColor2, LinearGradientMode.Vertical))
                g.FillRectangle(back, ClientRectangle);
            if (target == null || !target.IsHandleCreated) return;

            int charWidth = target.MeasuredCharWidth;
            int offset = target.Left - Left;
            int textLeft = offset + target.TextLeft;
            int gutterRight = offset + target.GutterWidth;
            int caretColumn = target.Selection.Start.iChar;

            using (var caretBrush = new SolidBrush(Color.FromArgb(80, ForeColor)))
            {
                int x = textLeft + caretColumn * charWidth;
                if (x >= gutterRight) g.FillRectangle(caretBrush, x, 0, charWidth, Height);
            }

            using (var pen = new Pen(TickColor))
            using (var textBrush = new SolidBrush(ForeColor))
            {
                for (int column = 0; ; column++)
                {
                    int x = textLeft + column * charWidth;
                    if (x > Width) break;
                    if (x < gutterRight) continue;
                    int height = column % 10 == 0 ? Height / 2 : column % 5 == 0 ? Height / 3 : Height / 6;
                    g.DrawLine(pen, x, Height - 1, x, Height - 1 - height);
                    if (column % 10 == 0 && column > 0)
                        g.DrawString(column.ToString(), Font, textBrush, x + 1, 0);
                }
            }
            using (var pen = new Pen(TickColor)) g.DrawLine(pen, 0, Height - 1, Width, Height - 1);
        }
    }
}
