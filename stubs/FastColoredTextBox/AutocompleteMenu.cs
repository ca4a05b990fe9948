// Stand-in for FastColoredTextBox's AutocompleteMenu (FastColoredTextBoxNS): a list that opens under the
// caret while a word is typed, offers the items whose Compare accepts the typed fragment and puts the
// chosen item's text in place of the fragment.
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing;
using System.Text.RegularExpressions;
using System.Windows.Forms;

namespace FastColoredTextBoxNS
{
    public enum CompareResult
    {
        /// <summary>
        /// The library's CompareResult also has VisibleAndSelected, which preselects an item. This
        /// stub lacks it and always selects the first item shown.
        /// </summary>
        Hidden,
        Visible
    }

    public class SelectedEventArgs : EventArgs
    {
        public SelectedEventArgs(AutocompleteItem item, FastColoredTextBox tb)
        {
            Item = item;
            Tb = tb;
        }

        public AutocompleteItem Item { get; }
        public FastColoredTextBox Tb { get; }
    }

    public class AutocompleteItem
    {
        public AutocompleteItem(string text)
        {
            Text = text;
        }

        public string Text { get; set; } = "";

        public int ImageIndex { get; set; } = -1;

        public AutocompleteMenu Parent { get; internal set; }

        public virtual string ToolTipTitle { get; set; }

        /// <summary>Offered when the item starts with the typed fragment and is more than it.</summary>
        public virtual CompareResult Compare(string fragmentText)
        {
            if (Text.StartsWith(fragmentText, StringComparison.OrdinalIgnoreCase) && !string.Equals(Text, fragmentText, StringComparison.OrdinalIgnoreCase))
                return CompareResult.Visible;
            return CompareResult.Hidden;
        }

        public virtual string GetTextForReplace() => Text;

        public virtual void OnSelected(AutocompleteMenu popupMenu, SelectedEventArgs e)
        {
        }

        public override string ToString() => Text;
    }

    /// <summary>An item whose text may hold ^ where the caret goes after it is inserted.</summary>
    public class SnippetAutocompleteItem : AutocompleteItem
    {
        public SnippetAutocompleteItem(string snippet) : base(snippet.Replace("\r", ""))
        {
        }

        public override CompareResult Compare(string fragmentText)
        {
            if (fragmentText.Length > 0 && Text.StartsWith(fragmentText, StringComparison.OrdinalIgnoreCase) && Text.Replace("^", "") != fragmentText)
                return CompareResult.Visible;
            return CompareResult.Hidden;
        }

        public override void OnSelected(AutocompleteMenu popupMenu, SelectedEventArgs e)
        {
            Range inserted = popupMenu.Fragment;
            int caret = inserted.Text.IndexOf('^');
            if (caret < 0) return;
            FastColoredTextBox tb = inserted.tb;
            int position = tb.PlaceToPosition(inserted.Start) + caret;
            tb.ReplaceRange(tb.PositionToPlace(position), tb.PositionToPlace(position + 1), "");
        }

        public override string ToString() => Text.Replace("^", "").Replace("\n", " ");
    }

    /// <summary>The list shown by the menu; SetAutocompleteItems gives the items it chooses from.</summary>
    public class AutocompleteListView : ListBox
    {
        private readonly List<AutocompleteItem> source = new List<AutocompleteItem>();

        internal AutocompleteListView()
        {
            DrawMode = DrawMode.OwnerDrawFixed;
            ItemHeight = 18;
            IntegralHeight = false;
            BorderStyle = BorderStyle.None;
        }

        public ImageList ImageList { get; set; }

        public void SetAutocompleteItems(IEnumerable<AutocompleteItem> items)
        {
            source.Clear();
            source.AddRange(items);
        }

        internal IEnumerable<AutocompleteItem> Source => source;

        internal void ShowItems(List<AutocompleteItem> items)
        {
            BeginUpdate();
            Items.Clear();
            foreach (var item in items) Items.Add(item);
            EndUpdate();
            SelectedIndex = 0;
        }

        internal void MoveSelection(int step)
        {
            if (Items.Count == 0) return;
            SelectedIndex = Math.Min(Math.Max(SelectedIndex + step, 0), Items.Count - 1);
        }

        protected override void OnDrawItem(DrawItemEventArgs e)
        {
            e.DrawBackground();
            if (e.Index < 0 || e.Index >= Items.Count) return;
            var item = (AutocompleteItem)Items[e.Index];
            int x = e.Bounds.X + 2;
            if (ImageList != null && item.ImageIndex >= 0 && item.ImageIndex < ImageList.Images.Count)
                e.Graphics.DrawImage(ImageList.Images[item.ImageIndex], x, e.Bounds.Y + (e.Bounds.Height - 16) / 2, 16, 16);
            x += 20;
            TextRenderer.DrawText(e.Graphics, item.ToString(), e.Font, new Rectangle(x, e.Bounds.Y, e.Bounds.Right - x, e.Bounds.Height), e.ForeColor,
                TextFormatFlags.VerticalCenter | TextFormatFlags.EndEllipsis | TextFormatFlags.NoPrefix);
        }
    }

    public class AutocompleteMenu
    {
        /// <summary>
        /// Fixed at 2 here, while the library's menu has a settable MinFragmentLength property with
        /// that default.
        /// </summary>
        private const int MinFragmentLength = 2;
        private readonly FastColoredTextBox tb;
        private readonly PopupForm popup;
        private readonly Timer appearTimer = new Timer { Interval = 300 };
        private readonly ToolTip toolTip = new ToolTip();

        public AutocompleteMenu(FastColoredTextBox tb)
        {
            this.tb = tb;
            Items = new AutocompleteListView { Dock = DockStyle.Fill };
            popup = new PopupForm(Items);
            Items.DoubleClick += (s, e) => Choose();
            Items.SelectedIndexChanged += (s, e) => ShowToolTip();
            appearTimer.Tick += (s, e) =>
            {
                appearTimer.Stop();
                if (tb.EditorFocused) Show(false);
            };
            tb.AttachMenu(this);
            tb.Disposed += (s, e) => { appearTimer.Dispose(); popup.Dispose(); };
        }

        public AutocompleteListView Items { get; }

        /// <summary>Characters (a regular expression for one character) that make up the typed fragment.</summary>
        public string SearchPattern { get; set; } = @"[\w\.]";

        /// <summary>The text the menu works on: the run of SearchPattern characters around the caret.</summary>
        public Range Fragment { get; private set; }

        public event EventHandler<CancelEventArgs> Opening;

        internal void TextChanged(bool typed)
        {
            if (popup.Visible) Show(false);
            else if (typed)
            {
                appearTimer.Stop();
                appearTimer.Start();
            }
        }

        internal bool ProcessKey(Keys keyData)
        {
            if (keyData == (Keys.Control | Keys.Space))
            {
                Show(true);
                return true;
            }
            if (!popup.Visible) return false;
            switch (keyData)
            {
                case Keys.Up: Items.MoveSelection(-1); return true;
                case Keys.Down: Items.MoveSelection(1); return true;
                case Keys.PageUp: Items.MoveSelection(-10); return true;
                case Keys.PageDown: Items.MoveSelection(10); return true;
                case Keys.Return:
                case Keys.Tab:
                    Choose();
                    return true;
                case Keys.Escape:
                    Close();
                    return true;
                case Keys.Left:
                case Keys.Right:
                case Keys.Home:
                case Keys.End:
                    Close();
                    return false;
            }
            return false;
        }

        internal void EditorLostFocus()
        {
            if (!popup.Visible || !tb.IsHandleCreated) return;
            tb.BeginInvoke(new Action(() =>
            {
                if (!popup.ContainsFocus && !tb.EditorFocused) Close();
            }));
        }

        private void Show(bool forced)
        {
            Place caret = tb.Selection.Start;
            string line = tb.LineText(caret.iLine);
            var pattern = new Regex(SearchPattern);
            int left = Math.Min(caret.iChar, line.Length), right = left;
            while (left > 0 && pattern.IsMatch(line[left - 1].ToString())) left--;
            while (right < line.Length && pattern.IsMatch(line[right].ToString())) right++;
            Fragment = new Range(tb, new Place(left, caret.iLine), new Place(right, caret.iLine));

            string fragmentText = Fragment.Text;
            if (!forced && fragmentText.Length < MinFragmentLength)
            {
                Close();
                return;
            }

            var visible = new List<AutocompleteItem>();
            foreach (var item in Items.Source)
            {
                item.Parent = this;
                if (item.Compare(fragmentText) != CompareResult.Hidden) visible.Add(item);
            }
            if (visible.Count == 0)
            {
                Close();
                return;
            }

            if (!popup.Visible)
            {
                var args = new CancelEventArgs();
                Opening?.Invoke(this, args);
                if (args.Cancel) return;
            }

            Items.ShowItems(visible);
            popup.Height = Math.Min(visible.Count, 10) * Items.ItemHeight + 4;
            popup.Location = tb.CaretScreenPoint();
            if (!popup.Visible) popup.Show(tb.FindForm());
            if (!tb.EditorFocused) tb.FocusEditor();
        }

        private void Choose()
        {
            if (!(Items.SelectedItem is AutocompleteItem item)) return;
            Close();
            string newText = item.GetTextForReplace();
            Place start = Fragment.Start < Fragment.End ? Fragment.Start : Fragment.End;
            tb.ReplaceRange(Fragment.Start, Fragment.End, newText);
            // From here the fragment is the text just inserted.
            Fragment = new Range(tb, start, tb.Selection.Start);
            item.OnSelected(this, new SelectedEventArgs(item, tb));
            tb.FocusEditor();
        }

        private void Close()
        {
            appearTimer.Stop();
            toolTip.Hide(popup);
            if (popup.Visible) popup.Hide();
        }

        private void ShowToolTip()
        {
            if (!popup.Visible || !(Items.SelectedItem is AutocompleteItem item) || string.IsNullOrEmpty(item.ToolTipTitle))
            {
                toolTip.Hide(popup);
                return;
            }
            Rectangle bounds = Items.GetItemRectangle(Items.SelectedIndex);
            toolTip.Show(item.ToolTipTitle, popup, popup.Width + 3, bounds.Top, 3000);
        }

        private sealed class PopupForm : Form
        {
            public PopupForm(AutocompleteListView list)
            {
                FormBorderStyle = FormBorderStyle.None;
                StartPosition = FormStartPosition.Manual;
                ShowInTaskbar = false;
                TopMost = true;
                Size = new Size(250, 180);
                Padding = new Padding(1);
                BackColor = SystemColors.ControlDark;
                Controls.Add(list);
            }

            protected override bool ShowWithoutActivation => true;
        }
    }
}
