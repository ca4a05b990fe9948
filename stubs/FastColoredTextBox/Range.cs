// Stand-in for FastColoredTextBox (the FastColoredTextBoxNS code editor control): positions, ranges,
// lines and styled characters of the editor's text, as SYBEVAN's SQL editor reads and sets them.
using System;
using System.Collections.Generic;
using System.Drawing;

namespace FastColoredTextBoxNS
{
    /// <summary>A position in the text: column (iChar) and line (iLine), both zero based.</summary>
    public struct Place : IEquatable<Place>
    {
        public int iChar;
        public int iLine;

        public Place(int iChar, int iLine)
        {
            this.iChar = iChar;
            this.iLine = iLine;
        }

        public static Place Empty => new Place(0, 0);

        public bool Equals(Place other) => iChar == other.iChar && iLine == other.iLine;
        public override bool Equals(object obj) => obj is Place p && Equals(p);
        public override int GetHashCode() => iChar ^ (iLine << 16);
        public override string ToString() => "(" + iChar + "," + iLine + ")";

        public static bool operator ==(Place a, Place b) => a.Equals(b);
        public static bool operator !=(Place a, Place b) => !a.Equals(b);
        public static bool operator <(Place a, Place b) => a.iLine < b.iLine || (a.iLine == b.iLine && a.iChar < b.iChar);
        public static bool operator >(Place a, Place b) => b < a;
        public static bool operator <=(Place a, Place b) => !(b < a);
        public static bool operator >=(Place a, Place b) => !(a < b);
    }

    /// <summary>Style bits of a character: bit i set means the editor's style number i applies.</summary>
    [Flags]
    public enum StyleIndex : ushort
    {
        None = 0
    }

    /// <summary>A character of the text with the styles laid on it by the highlighter.</summary>
    public struct Char
    {
        public char c;
        public StyleIndex style;

        public Char(char c)
        {
            this.c = c;
            style = StyleIndex.None;
        }
    }

    /// <summary>A line of the text. UniqueId stays with the line while lines are inserted or removed around it.</summary>
    public class Line
    {
        internal string text;
        internal StyleIndex[] styles;
        // Styles last painted into the editor for this line; null when the line must be painted again.
        internal StyleIndex[] painted;

        internal Line(string text, int uniqueId)
        {
            this.text = text;
            UniqueId = uniqueId;
        }

        public int UniqueId { get; }

        internal bool IsChanged { get; set; }

        public Char this[int index] => new Char(text[index]) { style = styles != null && index < styles.Length ? styles[index] : StyleIndex.None };
    }

    /// <summary>
    /// A stretch of text between two places. The editor's Selection is a live range: reading it gives
    /// the current selection, setting its Start moves the caret.
    /// </summary>
    public class Range
    {
        public readonly FastColoredTextBox tb;
        private readonly bool isSelection;
        private Place start;
        private Place end;

        public Range(FastColoredTextBox tb, Place start, Place end)
        {
            this.tb = tb;
            this.start = start;
            this.end = end;
        }

        internal Range(FastColoredTextBox tb)
        {
            this.tb = tb;
            isSelection = true;
        }

        public Place Start
        {
            get => isSelection ? tb.SelectionStartPlace : start;
            set
            {
                if (isSelection) tb.SelectPlaces(value, value);
                else start = value;
            }
        }

        public Place End
        {
            get => isSelection ? tb.SelectionEndPlace : end;
            set
            {
                if (isSelection) tb.SelectPlaces(Start, value);
                else end = value;
            }
        }

        public string Text => tb.GetRangeText(Start, End);

        /// <summary>The character just before Start on its line; a line break at the start of a line.</summary>
        public char CharBeforeStart
        {
            get
            {
                Place p = Start;
                if (p.iLine < 0 || p.iLine >= tb.LinesCount) return '\n';
                string line = tb.LineText(p.iLine);
                if (p.iChar <= 0 || p.iChar > line.Length) return '\n';
                return line[p.iChar - 1];
            }
        }

        public Range Clone() => new Range(tb, Start, End);

        /// <summary>Moves the range one character to the left, onto the end of the previous line at a line start.</summary>
        public void GoLeftThroughFolded()
        {
            Place p = Start;
            if (p.iChar > 0) p.iChar--;
            else if (p.iLine > 0)
            {
                p.iLine--;
                p.iChar = tb.LineText(p.iLine).Length;
            }
            if (isSelection) tb.SelectPlaces(p, p);
            else start = end = p;
        }

        /// <summary>The style bit of the editor's style number styleIndex.</summary>
        public static StyleIndex ToStyleIndex(int styleIndex) => (StyleIndex)(1 << styleIndex);
    }

    /// <summary>A text style of the editor: the colour its characters are shown in.</summary>
    public class Style
    {
        internal Style(Color foreColor)
        {
            ForeColor = foreColor;
        }

        internal Color ForeColor { get; }
    }

    public enum Language
    {
        Custom,
        SQL
    }

    public enum HighlightingRangeType
    {
        ChangedRange,
        VisibleRange
    }

    public class TextChangedEventArgs : EventArgs
    {
        public TextChangedEventArgs(Range changedRange)
        {
            ChangedRange = changedRange;
        }

        public Range ChangedRange { get; }
    }

    public class LineRemovedEventArgs : EventArgs
    {
        public LineRemovedEventArgs(List<int> removedLineUniqueIds)
        {
            RemovedLineUniqueIds = removedLineUniqueIds;
        }

        public List<int> RemovedLineUniqueIds { get; }
    }

    public class PaintLineEventArgs : EventArgs
    {
        public PaintLineEventArgs(int lineIndex, Rectangle lineRect, Graphics graphics)
        {
            LineIndex = lineIndex;
            LineRect = lineRect;
            Graphics = graphics;
        }

        public int LineIndex { get; }
        public Rectangle LineRect { get; }
        public Graphics Graphics { get; }
    }


    /// <summary>What Print puts around the text: &amp;w is the Title, &amp;p the page number, &amp;b separates left, centre and right parts.</summary>
    public class PrintDialogSettings
    {
        public string Title { get; set; } = "";
        public string Header { get; set; } = "";
        public string Footer { get; set; } = "";
        public bool IncludeLineNumbers { get; set; }
    }
}
