// Stand-in for FastColoredTextBox (the FastColoredTextBoxNS code editor control): an editor built on a
// Windows Forms RichTextBox with a line-number gutter, line ids, own undo/redo, clipboard, SQL
// colouring, auto-indent, bracket completion, find/replace/go-to dialogs, printing and the
// PaintLine / LineRemoved / TextChanged events SYBEVAN's SQL editor uses.
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing;
using System.Text;
using System.Windows.Forms;

namespace FastColoredTextBoxNS
{
    public class FastColoredTextBox : UserControl
    {
        private readonly EditorBox editor;
        private readonly GutterPanel gutter;
        private readonly List<Line> lines = new List<Line>();
        private readonly Range selection;
        private readonly Timer highlightTimer = new Timer { Interval = 100 };
        private readonly List<UndoStep> undoSteps = new List<UndoStep>();
        private readonly List<UndoStep> redoSteps = new List<UndoStep>();
        private readonly List<AutocompleteMenu> menus = new List<AutocompleteMenu>();
        private string text = "";
        private int nextLineId;
        private int updating;
        private bool applyingUndo;
        private bool stylesDirty = true;
        private int lastSelectionPosition;
        private Language language;
        private int zoom = 100;
        private int leftPadding;
        private bool isChanged;
        private readonly Style[] styles = new Style[16];

        public FastColoredTextBox()
        {
            SyntaxHighlighter = new SyntaxHighlighter();
            selection = new Range(this);
            lines.Add(new Line("", nextLineId++));
            // White of its own, as the editor is drawn, not the parent's colour: a re-enabled editor takes it back.
            BackColor = Color.White;

            editor = new EditorBox(this)
            {
                Dock = DockStyle.Fill,
                BorderStyle = BorderStyle.None,
                WordWrap = false,
                HideSelection = false,
                DetectUrls = false,
                AcceptsTab = true,
                AllowDrop = true,
                ScrollBars = RichTextBoxScrollBars.ForcedBoth
            };
            gutter = new GutterPanel(this) { Dock = DockStyle.Left };
            Controls.Add(editor);
            Controls.Add(gutter);
            UpdateGutterWidth();

            editor.TextChanged += (s, e) => OnEditorTextChanged();
            editor.SelectionChanged += (s, e) => OnEditorSelectionChanged();
            editor.VScroll += (s, e) => OnViewChanged();
            editor.HScroll += (s, e) => OnViewChanged();
            editor.MouseWheel += (s, e) => OnViewChanged();
            editor.Resize += (s, e) => OnViewChanged();
            editor.KeyDown += (s, e) => OnKeyDown(e);
            editor.KeyUp += (s, e) => { OnKeyUp(e); OnViewChanged(); };
            editor.MouseDown += (s, e) => OnMouseDown(e);
            editor.MouseUp += (s, e) => OnMouseUp(e);
            editor.DragEnter += (s, e) => OnDragEnter(e);
            editor.DragOver += (s, e) => OnDragOver(e);
            editor.DragDrop += (s, e) => OnDragDrop(e);
            editor.LostFocus += (s, e) => { foreach (var menu in menus) menu.EditorLostFocus(); };
            highlightTimer.Tick += (s, e) => { highlightTimer.Stop(); PaintStyles(); };
        }

        // ---- events ----

        public new event EventHandler<TextChangedEventArgs> TextChanged;
        public event EventHandler<LineRemovedEventArgs> LineRemoved;
        public event EventHandler<PaintLineEventArgs> PaintLine;

        /// <summary>Raised when the caret, the scroll position or the text moves; the ruler follows it.</summary>
        internal event EventHandler ViewChanged;

        // ---- properties the editor works with ----

        [Browsable(false), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public override string Text
        {
            get => text;
            set
            {
                // Setting the text repaints every line.
                foreach (var line in lines) line.painted = null;
                editor.Text = Normalize(value ?? "");
            }
        }

        public Range Selection => selection;

        public int LinesCount => lines.Count;

        public Line this[int iLine]
        {
            get
            {
                EnsureStyles();
                return lines[iLine];
            }
        }

        public SyntaxHighlighter SyntaxHighlighter { get; }

        public Language Language
        {
            get => language;
            set
            {
                language = value;
                if (value == Language.SQL)
                    foreach (var style in SyntaxHighlighter.SqlStyles) AddStyle(style);
                MarkStylesDirty();
            }
        }

        public HighlightingRangeType HighlightingRangeType { get; set; }

        public bool IsChanged
        {
            get => isChanged;
            set
            {
                isChanged = value;
                if (!value)
                {
                    foreach (var line in lines) line.IsChanged = false;
                    gutter.Invalidate();
                }
            }
        }

        public string SelectedText
        {
            get => GetRangeText(SelectionStartPlace, SelectionEndPlace);
            set => editor.SelectedText = Normalize(value ?? "");
        }

        /// <summary>Caret position in Text, where each line break counts as two characters.</summary>
        public int SelectionStart
        {
            get => PlaceToPosition(SelectionStartPlace);
            set
            {
                Place p = PositionToPlace(Math.Max(0, value));
                SelectPlaces(p, p);
            }
        }

        public int SelectionLength
        {
            get => PlaceToPosition(SelectionEndPlace) - PlaceToPosition(SelectionStartPlace);
            set
            {
                Place start = SelectionStartPlace;
                SelectPlaces(start, PositionToPlace(PlaceToPosition(start) + Math.Max(0, value)));
            }
        }

        public bool AcceptsTab
        {
            // A Tab key press goes to the text box, which types a tab character; the library's Tab
            // inserts spaces up to the next tab stop instead.
            get => editor.AcceptsTab;
            set => editor.AcceptsTab = value;
        }

        public bool AcceptsReturn { get; set; } = true;

        public bool AutoIndent { get; set; } = true;

        /// <summary>
        /// Only stored; this control never reads it, while the library uses these patterns to line
        /// up characters such as '=' across neighbouring lines.
        /// </summary>
        public string AutoIndentCharsPatterns { get; set; } = "";

        public bool AutoCompleteBrackets { get; set; }

        /// <summary>Pairs of opening and closing characters typed together when AutoCompleteBrackets is on.</summary>
        public char[] AutoCompleteBracketsList { get; set; } = new char[0];

        public char LeftBracket { get; set; }

        public char RightBracket { get; set; }

        /// <summary>
        /// Only stored; this control has no command that comments lines out, unlike the library,
        /// which puts this prefix before the selected lines.
        /// </summary>
        public string CommentPrefix { get; set; } = "//";

        public new Size AutoScrollMinSize { get; set; }

        /// <summary>
        /// Only stored and never painted; the library fills the text area's background with this
        /// brush.
        /// </summary>
        public Brush BackBrush { get; set; }

        /// <summary>
        /// A fixed value until the font changes, and setting it alters nothing drawn here; in the
        /// library setting it changes the line height.
        /// </summary>
        public int CharHeight { get; set; } = 14;

        public int CharWidth { get; set; } = 8;

        public int LeftPadding
        {
            get => leftPadding;
            set
            {
                leftPadding = value;
                UpdateGutterWidth();
            }
        }

        /// <summary>
        /// Only stored; the library keeps this space between the control's edges and the text.
        /// </summary>
        public Padding Paddings { get; set; }

        public Color CurrentLineColor { get; set; } = Color.Transparent;

        public Color ChangedLineColor { get; set; } = Color.Transparent;

        public Color DisabledColor { get; set; } = Color.FromArgb(100, 180, 180, 180);

        /// <summary>
        /// Ignored here, as the text box draws its own selection; the library paints the selection
        /// in this colour.
        /// </summary>
        public Color SelectionColor { get; set; } = Color.Blue;

        public Color ServiceLinesColor { get; set; } = Color.Silver;

        public Color IndentBackColor { get; set; } = Color.WhiteSmoke;

        public bool ShowCaretWhenInactive { get; set; }

        /// <summary>
        /// Only stored; the library draws lines joining the start and end of folding blocks when
        /// this is on.
        /// </summary>
        public bool ShowFoldingLines { get; set; }

        /// <summary>
        /// Only stored: typing always inserts here, while in the library this mode makes each typed
        /// character overwrite the one after the caret.
        /// </summary>
        public bool IsReplaceMode { get; set; }

        /// <summary>
        /// Only stored, like DelayedEventsInterval below: this control raises no delayed text,
        /// selection or visible-range events, which the library fires after these intervals.
        /// </summary>
        public int DelayedTextChangedInterval { get; set; } = 100;

        public int DelayedEventsInterval { get; set; } = 100;

        public int Zoom
        {
            get => zoom;
            set
            {
                if (value <= 0) return;
                zoom = value;
                editor.ZoomFactor = value / 100f;
                OnViewChanged();
            }
        }

        // ---- methods ----

        public new bool Focus() => editor.Focus();

        public void Cut() => editor.Cut();

        public void Copy() => editor.Copy();

        /// <summary>Pastes the clipboard as plain text.</summary>
        public void Paste()
        {
            if (Clipboard.ContainsText()) SelectedText = Clipboard.GetText();
        }

        public void SelectAll() => editor.SelectAll();

        public void ClearUndo()
        {
            undoSteps.Clear();
            redoSteps.Clear();
        }

        public void Undo()
        {
            if (undoSteps.Count == 0) return;
            UndoStep step = undoSteps[undoSteps.Count - 1];
            undoSteps.RemoveAt(undoSteps.Count - 1);
            ApplyStep(step.Position, step.Inserted.Length, step.Removed);
            SelectionStart = step.SelectionBefore;
            redoSteps.Add(step);
        }

        public void Redo()
        {
            if (redoSteps.Count == 0) return;
            UndoStep step = redoSteps[redoSteps.Count - 1];
            redoSteps.RemoveAt(redoSteps.Count - 1);
            ApplyStep(step.Position, step.Removed.Length, step.Inserted);
            SelectionStart = step.Position + step.Inserted.Length;
            undoSteps.Add(step);
        }

        public void DoSelectionVisible()
        {
            editor.ScrollToCaret();
            OnViewChanged();
        }

        /// <summary>The number of the style in this editor, or -1 when the editor does not use it.</summary>
        public int GetStyleIndex(Style style) => Array.IndexOf(styles, style);

        /// <summary>
        /// Re-indents the selected lines (the caret's line when nothing is selected): each line gets four
        /// spaces per LeftBracket still open before it.
        /// </summary>
        public void DoAutoIndent()
        {
            EnsureStyles();
            Place a = SelectionStartPlace, b = SelectionEndPlace;
            int depth = 0;
            for (int i = 0; i < a.iLine; i++) depth += BracketBalance(lines[i]);

            var block = new StringBuilder();
            int caretIndent = 0, oldCaretIndent = 0;
            for (int i = a.iLine; i <= b.iLine; i++)
            {
                string body = lines[i].text.TrimStart(' ', '\t');
                int lineDepth = depth;
                if (RightBracket != '\0' && body.Length > 0 && body[0] == RightBracket) lineDepth--;
                // Four spaces per level are fixed here; the library indents by its TabLength
                // setting and works out levels by language.
                string indent = body.Length == 0 ? "" : new string(' ', 4 * Math.Max(0, lineDepth));
                if (i == a.iLine)
                {
                    caretIndent = indent.Length;
                    oldCaretIndent = lines[i].text.Length - body.Length;
                }
                if (i > a.iLine) block.Append("\r\n");
                block.Append(indent).Append(body);
                depth += BracketBalance(lines[i]);
            }
            bool hadSelection = a != b;
            ReplaceRange(new Place(0, a.iLine), new Place(lines[b.iLine].text.Length, b.iLine), block.ToString());
            if (hadSelection)
                SelectPlaces(new Place(0, a.iLine), new Place(lines[b.iLine].text.Length, b.iLine));
            else
            {
                Place caret = new Place(Math.Max(caretIndent, a.iChar - oldCaretIndent + caretIndent), a.iLine);
                SelectPlaces(caret, caret);
            }
        }

        /// <summary>
        /// Each call builds a new window; the library keeps one find form and one replace form per
        /// editor and shows the same one again.
        /// </summary>
        public void ShowFindDialog() => new FindReplaceForm(this, false).Show(FindForm());

        public void ShowReplaceDialog() => new FindReplaceForm(this, true).Show(FindForm());

        public void ShowGoToDialog()
        {
            using (var form = new GoToForm(LinesCount, SelectionStartPlace.iLine + 1))
            {
                if (form.ShowDialog(FindForm()) != DialogResult.OK) return;
                Place p = new Place(0, Math.Min(Math.Max(form.SelectedLine - 1, 0), LinesCount - 1));
                SelectPlaces(p, p);
                DoSelectionVisible();
                Focus();
            }
        }

        /// <summary>Prints the text with the header and footer of the settings, after the print dialog.</summary>
        public void Print(PrintDialogSettings settings)
        {
            using (var document = new TextPrinter(this, settings ?? new PrintDialogSettings()))
            using (var dialog = new PrintDialog { Document = document, UseEXDialog = true })
            {
                // The print dialog always appears here, whatever the settings; the library shows
                // the print, page-setup and preview dialogs only as the settings ask.
                if (dialog.ShowDialog(FindForm()) == DialogResult.OK) document.Print();
            }
        }

        // ---- inside the editor ----

        internal Place SelectionStartPlace => InnerToPlace(editor.SelectionStart);

        // The end is counted from the selected text: Mono's RichTextBox reports SelectionLength wrongly
        // across line breaks.
        internal Place SelectionEndPlace
        {
            get
            {
                Place start = SelectionStartPlace;
                string selected = editor.SelectedText;
                if (selected.Length == 0) return start;
                string[] parts = selected.Replace("\r\n", "\n").Split('\n', '\r');
                int last = Math.Min(start.iLine + parts.Length - 1, lines.Count - 1);
                int column = parts.Length == 1 ? start.iChar + parts[0].Length : parts[parts.Length - 1].Length;
                return new Place(Math.Min(column, lines[last].text.Length), last);
            }
        }

        internal string LineText(int iLine) => lines[iLine].text;

        internal int TextLeft => gutter.Width + editor.GetPositionFromCharIndex(editor.GetFirstCharIndexFromLine(FirstVisibleLine)).X;

        internal int GutterWidth => gutter.Width;

        internal int MeasuredCharWidth => Math.Max(1, TextRenderer.MeasureText("MMMMMMMMMM", editor.Font).Width / 10);

        internal void SelectPlaces(Place start, Place end)
        {
            if (end < start)
            {
                Place t = start;
                start = end;
                end = t;
            }
            int a = PlaceToInner(start), b = PlaceToInner(end);
            editor.Select(a, b - a);
        }

        internal string GetRangeText(Place start, Place end)
        {
            if (end < start)
            {
                Place t = start;
                start = end;
                end = t;
            }
            int a = PlaceToPosition(start), b = PlaceToPosition(end);
            return text.Substring(a, b - a);
        }

        /// <summary>Replaces the text between two places and leaves the caret after the new text.</summary>
        internal void ReplaceRange(Place start, Place end, string newText)
        {
            SelectPlaces(start, end);
            editor.SelectedText = Normalize(newText);
        }

        internal void AttachMenu(AutocompleteMenu menu) => menus.Add(menu);

        internal int PlaceToPosition(Place p)
        {
            int line = Math.Min(Math.Max(p.iLine, 0), lines.Count - 1);
            int position = 0;
            for (int i = 0; i < line; i++) position += lines[i].text.Length + 2;
            return position + Math.Min(Math.Max(p.iChar, 0), lines[line].text.Length);
        }

        internal Place PositionToPlace(int position)
        {
            for (int i = 0; i < lines.Count; i++)
            {
                int length = lines[i].text.Length;
                if (position <= length) return new Place(Math.Max(position, 0), i);
                position -= length + 2;
                // A position inside a line break belongs to the next line's start.
                if (position < 0) return new Place(0, Math.Min(i + 1, lines.Count - 1));
            }
            int last = lines.Count - 1;
            return new Place(lines[last].text.Length, last);
        }

        private int PlaceToInner(Place p)
        {
            int line = Math.Min(Math.Max(p.iLine, 0), lines.Count - 1);
            int first = editor.GetFirstCharIndexFromLine(line);
            if (first < 0) return editor.TextLength;
            return first + Math.Min(Math.Max(p.iChar, 0), lines[line].text.Length);
        }

        private Place InnerToPlace(int index)
        {
            int line = Math.Min(Math.Max(editor.GetLineFromCharIndex(index), 0), lines.Count - 1);
            int first = editor.GetFirstCharIndexFromLine(line);
            return new Place(Math.Min(Math.Max(index - first, 0), lines[line].text.Length), line);
        }

        private static string Normalize(string value) => value.Replace("\r\n", "\n").Replace('\r', '\n');

        private void AddStyle(Style style)
        {
            if (GetStyleIndex(style) >= 0) return;
            int free = Array.IndexOf(styles, null);
            if (free >= 0) styles[free] = style;
        }

        private int BracketBalance(Line line)
        {
            int balance = 0;
            for (int i = 0; i < line.text.Length; i++)
            {
                // Brackets inside strings and comments do not count.
                if (line.styles != null && i < line.styles.Length && IsLiteral(line.styles[i])) continue;
                if (line.text[i] == LeftBracket && LeftBracket != '\0') balance++;
                else if (line.text[i] == RightBracket && RightBracket != '\0') balance--;
            }
            return balance;
        }

        private bool IsLiteral(StyleIndex style)
        {
            int green = GetStyleIndex(SyntaxHighlighter.GreenStyle), gray = GetStyleIndex(SyntaxHighlighter.GrayStyle);
            return (green >= 0 && (style & Range.ToStyleIndex(green)) != 0) || (gray >= 0 && (style & Range.ToStyleIndex(gray)) != 0);
        }

        private void ApplyStep(int position, int length, string newText)
        {
            applyingUndo = true;
            try
            {
                ReplaceRange(PositionToPlace(position), PositionToPlace(position + length), newText);
            }
            finally
            {
                applyingUndo = false;
            }
        }

        private void OnEditorSelectionChanged()
        {
            if (updating > 0) return;
            lastSelectionPosition = SelectionStart;
            OnViewChanged();
        }

        private void OnEditorTextChanged()
        {
            if (updating > 0) return;
            string[] newLines = editor.Text.Replace("\r\n", "\n").Split('\n', '\r');
            string newText = string.Join("\r\n", newLines);
            if (newText == text) return;

            string oldText = text;
            List<int> removed = UpdateLines(newLines, out int firstChanged, out int lastChanged);
            text = newText;
            if (!applyingUndo) RecordUndo(oldText, newText);
            isChanged = true;
            MarkStylesDirty();
            UpdateGutterWidth();

            if (removed.Count > 0) LineRemoved?.Invoke(this, new LineRemovedEventArgs(removed));
            TextChanged?.Invoke(this, new TextChangedEventArgs(new Range(this, new Place(0, firstChanged), new Place(lines[lastChanged].text.Length, lastChanged))));
            foreach (var menu in menus) menu.TextChanged(editor.TypedChar);
            editor.TypedChar = false;
            lastSelectionPosition = SelectionStart;
            OnViewChanged();
        }

        /// <summary>
        /// Matches the new lines against the old ones: lines before and after the edit keep their ids,
        /// edited lines keep theirs in order, added lines get new ids and the ids of dropped lines are returned.
        /// </summary>
        private List<int> UpdateLines(string[] newLines, out int firstChanged, out int lastChanged)
        {
            int oldCount = lines.Count, newCount = newLines.Length;
            int prefix = 0;
            while (prefix < oldCount && prefix < newCount && lines[prefix].text == newLines[prefix]) prefix++;
            int suffix = 0;
            while (suffix < oldCount - prefix && suffix < newCount - prefix && lines[oldCount - 1 - suffix].text == newLines[newCount - 1 - suffix]) suffix++;

            int oldMiddle = oldCount - prefix - suffix, newMiddle = newCount - prefix - suffix;
            var middle = new List<Line>();
            var removed = new List<int>();
            for (int i = 0; i < newMiddle; i++)
            {
                Line line = i < oldMiddle ? lines[prefix + i] : new Line("", nextLineId++);
                line.text = newLines[prefix + i];
                line.painted = null;
                line.IsChanged = true;
                middle.Add(line);
            }
            for (int i = newMiddle; i < oldMiddle; i++) removed.Add(lines[prefix + i].UniqueId);
            lines.RemoveRange(prefix, oldMiddle);
            lines.InsertRange(prefix, middle);

            firstChanged = Math.Min(prefix, lines.Count - 1);
            lastChanged = Math.Min(Math.Max(prefix + newMiddle - 1, firstChanged), lines.Count - 1);
            return removed;
        }

        private void RecordUndo(string oldText, string newText)
        {
            int prefix = 0, max = Math.Min(oldText.Length, newText.Length);
            while (prefix < max && oldText[prefix] == newText[prefix]) prefix++;
            int suffix = 0;
            while (suffix < max - prefix && oldText[oldText.Length - 1 - suffix] == newText[newText.Length - 1 - suffix]) suffix++;
            var step = new UndoStep
            {
                Position = prefix,
                Removed = oldText.Substring(prefix, oldText.Length - prefix - suffix),
                Inserted = newText.Substring(prefix, newText.Length - prefix - suffix),
                SelectionBefore = lastSelectionPosition
            };
            redoSteps.Clear();

            // Letters typed one after another make one undo step.
            UndoStep last = undoSteps.Count > 0 ? undoSteps[undoSteps.Count - 1] : null;
            if (last != null && last.Removed.Length == 0 && step.Removed.Length == 0 && step.Inserted.Length == 1
                && !char.IsWhiteSpace(step.Inserted[0]) && step.Position == last.Position + last.Inserted.Length)
            {
                last.Inserted += step.Inserted;
                return;
            }
            undoSteps.Add(step);
        }

        private void MarkStylesDirty()
        {
            stylesDirty = true;
            highlightTimer.Stop();
            highlightTimer.Start();
        }

        private void EnsureStyles()
        {
            if (!stylesDirty) return;
            stylesDirty = false;
            // Only SQL gets colours here, and any other Language leaves every character unstyled,
            // while the library also colours other built-in languages such as C#, HTML and XML.
            if (language == Language.SQL) SyntaxHighlighter.HighlightSql(this, lines);
            else foreach (var line in lines) line.styles = new StyleIndex[line.text.Length];
        }

        /// <summary>Colours the lines whose styles changed since they were last painted.</summary>
        private void PaintStyles()
        {
            if (!editor.IsHandleCreated) return;
            EnsureStyles();
            int first = 0, last = lines.Count - 1;
            if (HighlightingRangeType == HighlightingRangeType.VisibleRange)
            {
                first = FirstVisibleLine;
                last = Math.Min(lines.Count - 1, editor.GetLineFromCharIndex(editor.GetCharIndexFromPosition(new Point(1, editor.ClientSize.Height - 1))) + 1);
            }

            Place selectionStart = SelectionStartPlace, selectionEnd = SelectionEndPlace;
            bool changed = false;
            updating++;
            try
            {
                for (int i = first; i <= last; i++)
                {
                    Line line = lines[i];
                    if (line.painted != null && SameStyles(line.painted, line.styles)) continue;
                    int lineStart = editor.GetFirstCharIndexFromLine(i);
                    if (lineStart < 0) break;
                    int run = 0;
                    for (int c = 1; c <= line.text.Length; c++)
                    {
                        if (c < line.text.Length && line.styles[c] == line.styles[run]) continue;
                        editor.Select(lineStart + run, c - run);
                        editor.SelectionColor = ColorOf(line.styles[run]);
                        run = c;
                    }
                    line.painted = (StyleIndex[])line.styles.Clone();
                    changed = true;
                }
                if (changed) SelectPlaces(selectionStart, selectionEnd);
            }
            finally
            {
                updating--;
            }
        }

        private static bool SameStyles(StyleIndex[] a, StyleIndex[] b)
        {
            if (a.Length != b.Length) return false;
            for (int i = 0; i < a.Length; i++)
                if (a[i] != b[i]) return false;
            return true;
        }

        private Color ColorOf(StyleIndex style)
        {
            for (int i = 0; i < styles.Length; i++)
                if (styles[i] != null && (style & Range.ToStyleIndex(i)) != 0) return styles[i].ForeColor;
            return ForeColor;
        }

        private int FirstVisibleLine => Math.Max(0, editor.GetLineFromCharIndex(editor.GetCharIndexFromPosition(new Point(1, 1))));

        private void OnViewChanged()
        {
            gutter.Invalidate();
            if (HighlightingRangeType == HighlightingRangeType.VisibleRange && !highlightTimer.Enabled) highlightTimer.Start();
            ViewChanged?.Invoke(this, EventArgs.Empty);
        }

        private void UpdateGutterWidth()
        {
            if (gutter == null) return;
            int digits = Math.Max(2, lines.Count.ToString().Length);
            int width = leftPadding + digits * MeasuredCharWidth + 8;
            if (gutter.Width != width) gutter.Width = width;
        }

        private int LineHeight
        {
            get
            {
                if (lines.Count > 1)
                {
                    int a = editor.GetPositionFromCharIndex(editor.GetFirstCharIndexFromLine(0)).Y;
                    int b = editor.GetPositionFromCharIndex(editor.GetFirstCharIndexFromLine(1)).Y;
                    if (b > a) return b - a;
                }
                return Math.Max(1, (int)Math.Ceiling(editor.Font.GetHeight() * editor.ZoomFactor));
            }
        }

        /// <summary>Paints line numbers, current and changed line marks, and lets PaintLine draw on each visible line.</summary>
        private void PaintGutter(Graphics g)
        {
            g.Clear(IndentBackColor);
            if (!editor.IsHandleCreated) return;
            int lineHeight = LineHeight;
            int caretLine = SelectionStartPlace.iLine;
            int previousY = int.MinValue;
            using (var numberBrush = new SolidBrush(Color.Teal))
            using (var format = new StringFormat { Alignment = StringAlignment.Far })
            {
                for (int i = FirstVisibleLine; i < lines.Count; i++)
                {
                    int first = editor.GetFirstCharIndexFromLine(i);
                    if (first < 0) break;
                    int y = editor.GetPositionFromCharIndex(first).Y;
                    // The position of an empty last line may not be reported; it sits under the one before.
                    if (y <= previousY) y = previousY + lineHeight;
                    previousY = y;
                    if (y > gutter.Height) break;
                    var rect = new Rectangle(0, y, gutter.Width, lineHeight);
                    if (i == caretLine && CurrentLineColor.A > 0)
                        using (var brush = new SolidBrush(CurrentLineColor)) g.FillRectangle(brush, rect);
                    if (lines[i].IsChanged && ChangedLineColor.A > 0)
                        using (var brush = new SolidBrush(ChangedLineColor)) g.FillRectangle(brush, gutter.Width - 5, y, 4, lineHeight);
                    g.DrawString((i + 1).ToString(), editor.Font, numberBrush, new RectangleF(leftPadding, y, gutter.Width - leftPadding - 6, lineHeight), format);
                    PaintLine?.Invoke(this, new PaintLineEventArgs(i, rect, g));
                }
            }
            using (var pen = new Pen(ServiceLinesColor)) g.DrawLine(pen, gutter.Width - 1, 0, gutter.Width - 1, gutter.Height);
        }

        protected override void OnInvalidated(InvalidateEventArgs e)
        {
            base.OnInvalidated(e);
            gutter?.Invalidate();
        }

        protected override void OnFontChanged(EventArgs e)
        {
            base.OnFontChanged(e);
            editor.Font = Font;
            CharWidth = MeasuredCharWidth;
            CharHeight = Font.Height;
            foreach (var line in lines) line.painted = null;
            UpdateGutterWidth();
            MarkStylesDirty();
        }

        protected override void OnForeColorChanged(EventArgs e)
        {
            base.OnForeColorChanged(e);
            foreach (var line in lines) line.painted = null;
            MarkStylesDirty();
        }

        protected override void OnEnabledChanged(EventArgs e)
        {
            base.OnEnabledChanged(e);
            // The disabled colour is laid over the background: the text box takes no translucent colours.
            Color back = BackColor, over = DisabledColor;
            int a = over.A;
            editor.BackColor = Enabled ? back : Color.FromArgb(
                (over.R * a + back.R * (255 - a)) / 255, (over.G * a + back.G * (255 - a)) / 255, (over.B * a + back.B * (255 - a)) / 255);
        }

        protected override void OnContextMenuStripChanged(EventArgs e)
        {
            base.OnContextMenuStripChanged(e);
            editor.ContextMenuStrip = ContextMenuStrip;
        }

        protected override void OnCursorChanged(EventArgs e)
        {
            base.OnCursorChanged(e);
            editor.Cursor = Cursor;
        }

        protected override void OnGotFocus(EventArgs e)
        {
            base.OnGotFocus(e);
            editor.Focus();
        }

        protected override void Dispose(bool disposing)
        {
            if (disposing) highlightTimer.Dispose();
            base.Dispose(disposing);
        }

        // ---- keys ----

        /// <summary>Keys the editor handles before the text box: undo/redo, plain paste, the autocomplete list, auto-indent.</summary>
        private bool ProcessEditorKey(Keys keyData)
        {
            foreach (var menu in menus)
                if (menu.ProcessKey(keyData)) return true;

            // Ctrl+F, Ctrl+H and Ctrl+G open no dialog here, whereas the library binds them to
            // find, replace and go-to by default.
            switch (keyData)
            {
                case Keys.Control | Keys.Z:
                    Undo();
                    return true;
                case Keys.Control | Keys.Y:
                case Keys.Control | Keys.Shift | Keys.Z:
                    Redo();
                    return true;
                case Keys.Control | Keys.V:
                case Keys.Shift | Keys.Insert:
                    Paste();
                    return true;
                case Keys.Return:
                    if (!AcceptsReturn) return false;
                    if (!AutoIndent) return false;
                    // The new line starts with the indentation of the caret's line, one step more after an open bracket.
                    Place caret = SelectionStartPlace;
                    string current = lines[caret.iLine].text;
                    string indent = current.Substring(0, current.Length - current.TrimStart(' ', '\t').Length);
                    if (indent.Length > caret.iChar) indent = indent.Substring(0, caret.iChar);
                    string before = current.Substring(0, Math.Min(caret.iChar, current.Length)).TrimEnd();
                    if (LeftBracket != '\0' && before.EndsWith(LeftBracket.ToString())) indent += "    ";
                    SelectedText = "\n" + indent;
                    return true;
            }
            return false;
        }

        /// <summary>Types the closing bracket with the opening one, and steps over a closing bracket already there.</summary>
        private bool ProcessEditorChar(char c)
        {
            if (!AutoCompleteBrackets || AutoCompleteBracketsList == null) return false;
            Place caret = SelectionStartPlace;
            string line = lines[caret.iLine].text;
            char next = caret.iChar < line.Length ? line[caret.iChar] : '\0';
            for (int i = 0; i + 1 < AutoCompleteBracketsList.Length; i += 2)
            {
                char open = AutoCompleteBracketsList[i], close = AutoCompleteBracketsList[i + 1];
                if (c == close && next == close && editor.SelectedText.Length == 0)
                {
                    Place p = new Place(caret.iChar + 1, caret.iLine);
                    SelectPlaces(p, p);
                    return true;
                }
                if (c == open)
                {
                    SelectedText = open.ToString() + close;
                    Place p = new Place(caret.iChar + 1, caret.iLine);
                    SelectPlaces(p, p);
                    return true;
                }
            }
            return false;
        }

        internal Point CaretScreenPoint()
        {
            Point p = editor.GetPositionFromCharIndex(editor.SelectionStart);
            return editor.PointToScreen(new Point(p.X, p.Y + LineHeight));
        }

        internal bool EditorFocused => editor.Focused;

        internal void FocusEditor() => editor.Focus();

        private sealed class UndoStep
        {
            public int Position;
            public string Removed;
            public string Inserted;
            public int SelectionBefore;
        }

        private sealed class EditorBox : RichTextBox
        {
            private readonly FastColoredTextBox owner;

            public EditorBox(FastColoredTextBox owner)
            {
                this.owner = owner;
            }

            /// <summary>Set while a typed character goes into the text, so autocomplete knows the change was typing.</summary>
            public bool TypedChar { get; set; }

            protected override bool ProcessCmdKey(ref Message msg, Keys keyData)
            {
                if (owner.ProcessEditorKey(keyData)) return true;
                return base.ProcessCmdKey(ref msg, keyData);
            }

            protected override void OnKeyPress(KeyPressEventArgs e)
            {
                base.OnKeyPress(e);
                if (e.Handled || char.IsControl(e.KeyChar)) return;
                TypedChar = true;
                if (owner.ProcessEditorChar(e.KeyChar)) e.Handled = true;
            }
        }

        private sealed class GutterPanel : Control
        {
            private readonly FastColoredTextBox owner;

            public GutterPanel(FastColoredTextBox owner)
            {
                this.owner = owner;
                DoubleBuffered = true;
                SetStyle(ControlStyles.Selectable, false);
            }

            protected override void OnPaint(PaintEventArgs e) => owner.PaintGutter(e.Graphics);

            protected override void OnMouseDown(MouseEventArgs e)
            {
                base.OnMouseDown(e);
                owner.FocusEditor();
            }
        }
    }
}
