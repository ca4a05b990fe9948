// Stand-in for FastColoredTextBox's printing (FastColoredTextBoxNS): prints the editor's lines page by
// page with optional line numbers and the header and footer of PrintDialogSettings.
using System;
using System.Drawing;
using System.Drawing.Printing;

namespace FastColoredTextBoxNS
{
    /// <summary>
    /// Prints the editor's lines as a PrintDocument and resets the line cursor and page count when
    /// each print job begins. Each page draws the header and footer templates, then as many lines
    /// as fit, with tabs widened to four spaces and long lines wrapped. Every page gets at least
    /// one line, and another page is requested while lines remain.
    /// </summary>
    internal sealed class TextPrinter : PrintDocument
    {
        private readonly FastColoredTextBox tb;
        private readonly PrintDialogSettings settings;
        private int nextLine;
        private int page;

        public TextPrinter(FastColoredTextBox tb, PrintDialogSettings settings)
        {
            this.tb = tb;
            this.settings = settings;
            DocumentName = settings.Title;
        }

        protected override void OnBeginPrint(PrintEventArgs e)
        {
            base.OnBeginPrint(e);
            nextLine = 0;
            page = 0;
        }

        protected override void OnPrintPage(PrintPageEventArgs e)
        {
            base.OnPrintPage(e);
            page++;
            Graphics g = e.Graphics;
            RectangleF area = e.MarginBounds;
            // libgdiplus places text in the printer surface's own unit (points) whatever the page
            // unit, while it converts lines and text clipping: so a printed page is drawn in points.
            if (PrintController?.IsPreview != true)
            {
                g.PageUnit = GraphicsUnit.Point;
                area = new RectangleF(area.X * 0.72f, area.Y * 0.72f, area.Width * 0.72f, area.Height * 0.72f);
            }
            Font font = tb.Font;
            float lineHeight = font.GetHeight(g);

            float top = area.Top, bottom = area.Bottom;
            if (settings.Header.Length > 0)
            {
                DrawParts(g, font, settings.Header, new RectangleF(area.Left, top, area.Width, lineHeight));
                top += lineHeight * 2;
            }
            if (settings.Footer.Length > 0)
            {
                bottom -= lineHeight;
                DrawParts(g, font, settings.Footer, new RectangleF(area.Left, bottom, area.Width, lineHeight));
                bottom -= lineHeight;
            }

            float numberWidth = settings.IncludeLineNumbers ? g.MeasureString(new string('0', tb.LinesCount.ToString().Length + 1), font).Width : 0;
            float textLeft = area.Left + numberWidth;
            float textWidth = Math.Max(1, area.Right - textLeft);
            float y = top;
            int printed = 0;
            while (nextLine < tb.LinesCount)
            {
                string line = tb.LineText(nextLine).Replace("\t", "    ");
                float height = Math.Max(lineHeight, g.MeasureString(line.Length == 0 ? " " : line, font, (int)textWidth).Height);
                if (y + height > bottom && printed > 0) break;
                if (settings.IncludeLineNumbers)
                    g.DrawString((nextLine + 1).ToString(), font, Brushes.Gray, area.Left, y);
                g.DrawString(line, font, Brushes.Black, new RectangleF(textLeft, y, textWidth, height));
                y += height;
                nextLine++;
                printed++;
            }
            e.HasMorePages = nextLine < tb.LinesCount;
        }

        /// <summary>&amp;b splits the text into left, centre and right parts; &amp;w is the title, &amp;p the page number.</summary>
        private void DrawParts(Graphics g, Font font, string template, RectangleF rect)
        {
            string[] parts = template.Split(new[] { "&b" }, StringSplitOptions.None);
            StringAlignment[] alignments =
                parts.Length == 1 ? new[] { StringAlignment.Near } :
                parts.Length == 2 ? new[] { StringAlignment.Near, StringAlignment.Far } :
                new[] { StringAlignment.Near, StringAlignment.Center, StringAlignment.Far };
            for (int i = 0; i < parts.Length && i < alignments.Length; i++)
            {
                string text = parts[i].Replace("&w", settings.Title).Replace("&p", page.ToString());
                using (var format = new StringFormat { Alignment = alignments[i] })
                    g.DrawString(text, font, Brushes.Black, rect, format);
            }
        }
    }
}
