// Stand-in for ObjectListView's BrightIdeasSoftware.ListViewPrinter (prints a ListView as a report):
// a PrintDocument that lays out the header, the column titles and the rows of a ListView page by page,
// with page setup, print dialog and the block formats the designer sets.
using System;
using System.Drawing;
using System.Drawing.Printing;
using System.Windows.Forms;

namespace BrightIdeasSoftware
{
    public abstract class BrushData
    {
        public abstract Brush GetBrush();
    }

    public class SolidBrushData : BrushData
    {
        public Color Color { get; set; } = Color.Black;

        public override Brush GetBrush() => new SolidBrush(Color);
    }

    public class PenData
    {
        public BrushData Brush { get; set; }
        public float Width { get; set; } = 1f;

        public Pen GetPen()
        {
            using (var brush = Brush?.GetBrush() ?? new SolidBrush(Color.Black))
                return new Pen(brush, Width);
        }
    }

    public class BlockFormat
    {
        public Font Font { get; set; }
        public BrushData TextBrushData { get; set; }
        public BrushData BackgroundBrushData { get; set; }
        public bool CanWrap { get; set; }
        public PenData TopBorderPenData { get; set; }
        public PenData BottomBorderPenData { get; set; }
        public PenData LeftBorderPenData { get; set; }
        public PenData RightBorderPenData { get; set; }

        public PenData AllBorderPenData
        {
            get => TopBorderPenData;
            set { TopBorderPenData = value; BottomBorderPenData = value; LeftBorderPenData = value; RightBorderPenData = value; }
        }

        internal const float Padding = 3f;

        internal Font GetFont() => Font ?? SystemFonts.DefaultFont;

        internal float Height(Graphics g, string text, float width)
        {
            if (CanWrap)
                return g.MeasureString(text, GetFont(), new SizeF(Math.Max(1f, width - 2 * Padding), float.MaxValue)).Height + 2 * Padding;
            return GetFont().GetHeight(g) + 2 * Padding;
        }

        internal void Draw(Graphics g, string text, RectangleF r, StringAlignment alignment)
        {
            if (BackgroundBrushData != null)
                using (var back = BackgroundBrushData.GetBrush())
                    g.FillRectangle(back, r);
            using (var brush = TextBrushData?.GetBrush() ?? new SolidBrush(Color.Black))
            using (var format = new StringFormat { Alignment = alignment, LineAlignment = StringAlignment.Center, Trimming = StringTrimming.EllipsisCharacter })
            {
                if (!CanWrap) format.FormatFlags |= StringFormatFlags.NoWrap;
                var inner = new RectangleF(r.X + Padding, r.Y + Padding, Math.Max(0f, r.Width - 2 * Padding), Math.Max(0f, r.Height - 2 * Padding));
                g.DrawString(text ?? "", GetFont(), brush, inner, format);
            }
            DrawLine(g, TopBorderPenData, r.Left, r.Top, r.Right, r.Top);
            DrawLine(g, BottomBorderPenData, r.Left, r.Bottom, r.Right, r.Bottom);
            DrawLine(g, LeftBorderPenData, r.Left, r.Top, r.Left, r.Bottom);
            DrawLine(g, RightBorderPenData, r.Right, r.Top, r.Right, r.Bottom);
        }

        private static void DrawLine(Graphics g, PenData data, float x1, float y1, float x2, float y2)
        {
            if (data == null) return;
            using (var pen = data.GetPen())
                g.DrawLine(pen, x1, y1, x2, y2);
        }
    }

    public class ListViewPrinter : PrintDocument
    {
        private int nextRow;
        private int pageNumber;

        public ListView ListView { get; set; }

        // Header and Footer may hold {0} for the page number and {1} for the date; tabs split them
        // into left, centre and right parts.
        public string Header { get; set; } = "";
        public string Footer { get; set; } = "";
        public string Watermark { get; set; } = "";
        public Color WatermarkColor { get; set; } = Color.Gray;

        public BlockFormat HeaderFormat { get; set; } = new BlockFormat();
        public BlockFormat FooterFormat { get; set; } = new BlockFormat();
        public BlockFormat ListHeaderFormat { get; set; } = new BlockFormat();
        public BlockFormat GroupHeaderFormat { get; set; } = new BlockFormat();
        public BlockFormat CellFormat { get; set; } = new BlockFormat();

        public void PageSetup()
        {
            using (var dialog = new PageSetupDialog { Document = this })
                dialog.ShowDialog();
        }

        public void PrintWithDialog()
        {
            using (var dialog = new PrintDialog { Document = this, UseEXDialog = true })
                if (dialog.ShowDialog() == DialogResult.OK)
                {
                    // Mono's PrintPreviewControl leaves its preview controller on the document it
                    // showed; printing goes through the standard one so the pages reach the printer.
                    PrintController = new StandardPrintController();
                    Print();
                }
        }

        protected override void OnBeginPrint(PrintEventArgs e)
        {
            base.OnBeginPrint(e);
            nextRow = 0;
            pageNumber = 0;
        }

        protected override void OnPrintPage(PrintPageEventArgs e)
        {
            base.OnPrintPage(e);
            pageNumber++;
            Graphics g = e.Graphics;
            RectangleF page = e.MarginBounds;
            // libgdiplus places text in the printer surface's own unit (points) whatever the page
            // unit, while it converts lines and text clipping: so a printed page is drawn in points.
            if (PrintController?.IsPreview != true)
            {
                g.PageUnit = GraphicsUnit.Point;
                page = new RectangleF(page.X * 0.72f, page.Y * 0.72f, page.Width * 0.72f, page.Height * 0.72f);
            }
            float y = page.Top;

            y += DrawSplitText(g, HeaderFormat, Header, page, y);
            float footerHeight = string.IsNullOrEmpty(Footer) ? 0f : FooterFormat.Height(g, "X", page.Width);
            float bottom = page.Bottom - footerHeight;

            if (ListView != null)
            {
                string[] titles = ColumnTitles();
                float[] widths = ColumnWidths(page.Width);

                y += DrawRow(g, ListHeaderFormat, titles, widths, page.Left, y);
                int rowsOnPage = 0;
                while (nextRow < ListView.Items.Count)
                {
                    string[] cells = RowCells(ListView.Items[nextRow], titles.Length);
                    float height = RowHeight(g, CellFormat, cells, widths);
                    if (y + height > bottom && rowsOnPage > 0) break;
                    y += DrawRow(g, CellFormat, cells, widths, page.Left, y);
                    nextRow++;
                    rowsOnPage++;
                }
            }

            if (!string.IsNullOrEmpty(Watermark))
                using (var font = new Font(FontFamily.GenericSansSerif, 72, FontStyle.Bold))
                using (var brush = new SolidBrush(Color.FromArgb(64, WatermarkColor)))
                using (var format = new StringFormat { Alignment = StringAlignment.Center, LineAlignment = StringAlignment.Center })
                    g.DrawString(Watermark, font, brush, page, format);

            if (footerHeight > 0)
                DrawSplitText(g, FooterFormat, Footer, page, page.Bottom - footerHeight);

            e.HasMorePages = ListView != null && nextRow < ListView.Items.Count;
        }

        private float DrawSplitText(Graphics g, BlockFormat format, string text, RectangleF page, float y)
        {
            if (string.IsNullOrEmpty(text)) return 0f;
            string[] parts = string.Format(text, pageNumber, DateTime.Now.ToShortDateString()).Split('\t');
            float height = format.Height(g, "X", page.Width);
            var r = new RectangleF(page.Left, y, page.Width, height);
            if (parts.Length == 1)
            {
                format.Draw(g, parts[0], r, StringAlignment.Near);
                return height;
            }
            format.Draw(g, "", r, StringAlignment.Near);
            var plain = new BlockFormat { Font = format.Font, TextBrushData = format.TextBrushData };
            plain.Draw(g, parts[0], r, StringAlignment.Near);
            plain.Draw(g, parts.Length > 2 ? parts[1] : "", r, StringAlignment.Center);
            plain.Draw(g, parts[parts.Length - 1], r, StringAlignment.Far);
            return height;
        }

        private string[] ColumnTitles()
        {
            if (ListView.Columns.Count == 0) return new[] { "" };
            var titles = new string[ListView.Columns.Count];
            for (int i = 0; i < titles.Length; i++) titles[i] = ListView.Columns[i].Text;
            return titles;
        }

        // Columns keep their screen proportions, scaled to the printable width.
        private float[] ColumnWidths(float pageWidth)
        {
            int count = Math.Max(1, ListView.Columns.Count);
            var widths = new float[count];
            float total = 0;
            for (int i = 0; i < ListView.Columns.Count; i++) total += Math.Max(1, ListView.Columns[i].Width);
            for (int i = 0; i < count; i++)
                widths[i] = ListView.Columns.Count == 0 ? pageWidth : pageWidth * Math.Max(1, ListView.Columns[i].Width) / total;
            return widths;
        }

        private static string[] RowCells(ListViewItem item, int count)
        {
            var cells = new string[count];
            for (int i = 0; i < count; i++)
                cells[i] = i < item.SubItems.Count ? item.SubItems[i].Text : "";
            return cells;
        }

        private static float RowHeight(Graphics g, BlockFormat format, string[] cells, float[] widths)
        {
            float height = 0;
            for (int i = 0; i < cells.Length; i++) height = Math.Max(height, format.Height(g, cells[i], widths[i]));
            return height;
        }

        private static float DrawRow(Graphics g, BlockFormat format, string[] cells, float[] widths, float x, float y)
        {
            float height = RowHeight(g, format, cells, widths);
            for (int i = 0; i < cells.Length; i++)
            {
                format.Draw(g, cells[i], new RectangleF(x, y, widths[i], height), StringAlignment.Near);
                x += widths[i];
            }
            return height;
        }
    }
}
