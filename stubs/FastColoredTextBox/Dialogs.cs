// Stand-in for FastColoredTextBox's find, replace and go-to dialogs (FastColoredTextBoxNS): small
// windows that search the editor's text (match case, whole word, regular expression), replace one or
// all matches, and move the caret to a line.
using System;
using System.Drawing;
using System.Text.RegularExpressions;
using System.Windows.Forms;

namespace FastColoredTextBoxNS
{
    internal sealed class FindReplaceForm : Form
    {
        private readonly FastColoredTextBox tb;
        private readonly TextBox findBox = new TextBox();
        private readonly TextBox replaceBox = new TextBox();
        private readonly CheckBox matchCase = new CheckBox { Text = "Match case", AutoSize = true };
        private readonly CheckBox wholeWord = new CheckBox { Text = "Match whole word", AutoSize = true };
        private readonly CheckBox regex = new CheckBox { Text = "Regex", AutoSize = true };

        public FindReplaceForm(FastColoredTextBox tb, bool replace)
        {
            this.tb = tb;
            Text = replace ? "Find and replace" : "Find";
            FormBorderStyle = FormBorderStyle.FixedToolWindow;
            StartPosition = FormStartPosition.CenterParent;
            ShowInTaskbar = false;
            ClientSize = new Size(380, replace ? 150 : 120);

            int y = 12;
            Controls.Add(new Label { Text = "Find:", Location = new Point(10, y + 3), AutoSize = true });
            findBox.SetBounds(80, y, 290, 20);
            Controls.Add(findBox);
            if (replace)
            {
                y += 30;
                Controls.Add(new Label { Text = "Replace:", Location = new Point(10, y + 3), AutoSize = true });
                replaceBox.SetBounds(80, y, 290, 20);
                Controls.Add(replaceBox);
            }
            y += 30;
            matchCase.Location = new Point(80, y);
            wholeWord.Location = new Point(170, y);
            regex.Location = new Point(300, y);
            Controls.AddRange(new Control[] { matchCase, wholeWord, regex });

            y += 32;
            var findNext = new Button { Text = "Find next", Bounds = new Rectangle(80, y, 90, 25) };
            findNext.Click += (s, e) => FindNext();
            Controls.Add(findNext);
            AcceptButton = findNext;
            if (replace)
            {
                var replaceOne = new Button { Text = "Replace", Bounds = new Rectangle(175, y, 90, 25) };
                replaceOne.Click += (s, e) => ReplaceOne();
                var replaceAll = new Button { Text = "Replace all", Bounds = new Rectangle(270, y, 100, 25) };
                replaceAll.Click += (s, e) => ReplaceAll();
                Controls.Add(replaceOne);
                Controls.Add(replaceAll);
            }
            var close = new Button { Text = "Close", Bounds = new Rectangle(replace ? 10 : 175, y, replace ? 65 : 90, 25) };
            // Close disposes this modeless window, so the next search opens a new one; the
            // library's find and replace forms cancel a close by the user and hide themselves
            // instead, keeping their options for the next time.
            close.Click += (s, e) => Close();
            Controls.Add(close);
            CancelButton = close;

            string selected = tb.SelectedText;
            if (selected.Length > 0 && selected.IndexOf('\n') < 0) findBox.Text = selected;
        }

        protected override void OnShown(EventArgs e)
        {
            base.OnShown(e);
            if (Owner != null)
                Location = new Point(Owner.Left + (Owner.Width - Width) / 2, Owner.Top + (Owner.Height - Height) / 2);
            findBox.Focus();
        }

        private Regex BuildRegex()
        {
            if (findBox.Text.Length == 0) return null;
            string pattern = regex.Checked ? findBox.Text : Regex.Escape(findBox.Text);
            if (wholeWord.Checked) pattern = @"\b" + pattern + @"\b";
            try
            {
                return new Regex(pattern, (matchCase.Checked ? RegexOptions.None : RegexOptions.IgnoreCase) | RegexOptions.Multiline);
            }
            catch (ArgumentException ex)
            {
                MessageBox.Show(this, ex.Message, Text, MessageBoxButtons.OK, MessageBoxIcon.Error);
                return null;
            }
        }

        private static Match NonEmptyMatch(Regex re, string text, int start)
        {
            for (Match m = re.Match(text, Math.Min(start, text.Length)); m.Success; m = m.NextMatch())
                if (m.Length > 0) return m;
            return null;
        }

        private bool FindNext()
        {
            Regex re = BuildRegex();
            if (re == null) return false;
            string text = tb.Text;
            // The search goes on after the selection and starts over from the top once.
            Match m = NonEmptyMatch(re, text, tb.SelectionStart + tb.SelectionLength) ?? NonEmptyMatch(re, text, 0);
            if (m == null)
            {
                MessageBox.Show(this, "Not found", Text, MessageBoxButtons.OK, MessageBoxIcon.Information);
                return false;
            }
            tb.SelectionStart = m.Index;
            tb.SelectionLength = m.Length;
            tb.DoSelectionVisible();
            return true;
        }

        private void ReplaceOne()
        {
            Regex re = BuildRegex();
            if (re == null) return;
            string selected = tb.SelectedText;
            Match m = selected.Length > 0 ? re.Match(selected) : null;
            if (m != null && m.Success && m.Index == 0 && m.Length == selected.Length)
                tb.SelectedText = regex.Checked ? m.Result(replaceBox.Text) : replaceBox.Text;
            FindNext();
        }

        private void ReplaceAll()
        {
            Regex re = BuildRegex();
            if (re == null) return;
            int count = 0;
            string text = tb.Text;
            string result = re.Replace(text, m =>
            {
                if (m.Length == 0) return m.Value;
                count++;
                return regex.Checked ? m.Result(replaceBox.Text) : replaceBox.Text;
            });
            if (count > 0)
            {
                // One replacement of the whole text makes the change one undo step.
                tb.ReplaceRange(tb.PositionToPlace(0), tb.PositionToPlace(text.Length), result);
                tb.SelectionStart = 0;
            }
            MessageBox.Show(this, count + " occurrence(s) replaced", Text, MessageBoxButtons.OK, MessageBoxIcon.Information);
        }
    }

    internal sealed class GoToForm : Form
    {
        private readonly NumericUpDown number = new NumericUpDown();

        public GoToForm(int linesCount, int currentLine)
        {
            Text = "Go to line";
            FormBorderStyle = FormBorderStyle.FixedDialog;
            StartPosition = FormStartPosition.CenterParent;
            MinimizeBox = false;
            MaximizeBox = false;
            ShowInTaskbar = false;
            ClientSize = new Size(260, 95);

            Controls.Add(new Label { Text = "Line number (1 - " + linesCount + "):", Location = new Point(10, 12), AutoSize = true });
            number.Minimum = 1;
            number.Maximum = Math.Max(1, linesCount);
            number.Value = Math.Min(Math.Max(currentLine, 1), Math.Max(1, linesCount));
            number.SetBounds(10, 32, 240, 20);
            Controls.Add(number);

            var ok = new Button { Text = "OK", DialogResult = DialogResult.OK, Bounds = new Rectangle(94, 62, 75, 25) };
            var cancel = new Button { Text = "Cancel", DialogResult = DialogResult.Cancel, Bounds = new Rectangle(175, 62, 75, 25) };
            Controls.Add(ok);
            Controls.Add(cancel);
            AcceptButton = ok;
            CancelButton = cancel;
        }

        public int SelectedLine => (int)number.Value;

        protected override void OnShown(EventArgs e)
        {
            base.OnShown(e);
            number.Select(0, number.Text.Length);
            number.Focus();
        }
    }
}
