/*
 * Drives the share-management form through its controls as a user would, against a PC name unique
 * to each test instance, and checks the share list and any message boxes shown. Shares are created
 * either straight through the Wmi moniker or through the form's buttons. AnswerMessageBoxes runs a
 * timer that closes each message box as it appears and records its text in messages, so boxes
 * cannot block a test and their texts can be asserted. OpenForm shows the form, lets Load run,
 * clears messages and types the PC name. Dispose deletes that PC's .shares file from the local
 * application data Wmi folder.
 */
using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Reflection;
using System.Windows.Forms;
using RemoteShare;
using Xunit;

namespace RemoteShare.Tests
{
    public class RemoteShareTests : IDisposable
    {
        /// <summary>
        /// Random eight hex characters, so each test instance works with its own PC and its own
        /// shares file.
        /// </summary>
        private readonly string pc = "pc" + Guid.NewGuid().ToString("N").Substring(0, 8);
        private readonly List<string> messages = new List<string>();

        public void Dispose()
        {
            File.Delete(Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData), "Wmi", pc + ".shares"));
        }

        private static T Find<T>(Form form, string name) where T : Control
        {
            // Searches child controls recursively and demands exactly one match, so a renamed or
            // duplicated control fails the test.
            return (T)form.Controls.Find(name, true).Single();
        }

        // Answers every message box the code shows (MsgBox), keeping its text.
        private Timer AnswerMessageBoxes()
        {
            // A WinForms timer ticks on the UI thread, so it still fires while a modal box or
            // DoEvents pumps messages.
            var timer = new Timer { Interval = 50 };
            timer.Tick += (s, e) =>
            {
                // Boxes are recognised by type name and their text read from the private
                // msgbox_text field; ToList snapshots OpenForms before Close changes it.
                foreach (Form box in Application.OpenForms.Cast<Form>().Where(f => f.GetType().Name == "MessageBoxForm").ToList())
                {
                    messages.Add((string)box.GetType().GetField("msgbox_text", BindingFlags.NonPublic | BindingFlags.Instance).GetValue(box));
                    box.Close();
                }
            };
            timer.Start();
            // Callers wrap this in using, and disposing the timer stops it.
            return timer;
        }

        // The form as the user has it after typing the PC's name (what Load did with the test
        // runner's own command line is no part of the test).
        private frmRemoteSharing OpenForm()
        {
            var form = new frmRemoteSharing();
            form.Show();
            // DoEvents lets Load and any box it raises run; clearing messages afterwards keeps
            // only what the test itself triggers.
            Application.DoEvents();
            messages.Clear();
            Find<TextBox>(form, "TextBox1").Text = pc;
            return form;
        }

        private static string[] Names(Form form)
        {
            return Find<ListView>(form, "ListView1").Items.Cast<ListViewItem>().Select(i => i.Text).ToArray();
        }

        private void CreateShare(Form form, string name, string path, string info)
        {
            // Button1 starts a new entry and Button4 saves it; the three text boxes hold name,
            // path and description in between.
            Find<Button>(form, "Button1").PerformClick();
            Find<TextBox>(form, "TextBox2").Text = name;
            Find<TextBox>(form, "TextBox3").Text = path;
            Find<TextBox>(form, "TextBox4").Text = info;
            Find<Button>(form, "Button4").PerformClick();
        }

        [Fact]
        public void StartWithAddressShowsItAndItsShares()
        {
            // The share is put on the PC before the program starts, so the list can only come from
            // the PC.
            Wmi.WinMgmts.BindToMoniker("winmgmts://" + pc + "/root/cimv2").Get("Win32_Share").Create(@"C:\Docs", "Docs", 0, 25, "documents");
            string field = null;
            string[] shown = null;
            // The entry point blocks in its message loop, so this timer inspects the form from
            // inside that loop and closes it, which lets Invoke return.
            var timer = new Timer { Interval = 200 };
            timer.Tick += (s, e) =>
            {
                var form = Application.OpenForms.OfType<frmRemoteSharing>().FirstOrDefault();
                if (form == null)
                    return;
                timer.Stop();
                field = Find<TextBox>(form, "TextBox1").Text;
                shown = Names(form);
                form.Close();
            };
            timer.Start();
            using (AnswerMessageBoxes())
                typeof(frmRemoteSharing).Assembly.EntryPoint.Invoke(null, new object[] { new[] { pc } });
            Assert.Empty(messages);
            Assert.Equal(pc, field);
            Assert.Equal(new[] { "Docs" }, shown);
        }

        [Fact]
        public void ShowListsTheSharesOfThePc()
        {
            Wmi.WinMgmts.BindToMoniker("winmgmts://" + pc + "/root/cimv2").Get("Win32_Share").Create(@"D:\Music", "Music", 0, 25, "mp3");
            using (AnswerMessageBoxes())
            using (var form = OpenForm())
            {
                // Button2 lists the PC's shares.
                Find<Button>(form, "Button2").PerformClick();
                Assert.Empty(messages);
                var item = Find<ListView>(form, "ListView1").Items.Cast<ListViewItem>().Single();
                // Sub-items are name, path and description, in that order.
                Assert.Equal(new[] { "Music", @"D:\Music", "mp3" }, item.SubItems.Cast<ListViewItem.ListViewSubItem>().Select(s => s.Text).ToArray());
            }
        }

        [Fact]
        public void NewThenSaveCreatesAShareAndRefusesAnExistingName()
        {
            using (AnswerMessageBoxes())
            using (var form = OpenForm())
            {
                CreateShare(form, "Docs", @"C:\Docs", "documents");
                CreateShare(form, "Docs", @"C:\Other", "again");
                // The second save uses an identical name and is refused with this exact text; the
                // list keeps the first share only.
                Assert.Equal(new[] { "Folder aready shared" }, messages);
                var item = Find<ListView>(form, "ListView1").Items.Cast<ListViewItem>().Single();
                Assert.Equal(new[] { "Docs", @"C:\Docs", "documents" }, item.SubItems.Cast<ListViewItem.ListViewSubItem>().Select(s => s.Text).ToArray());
            }
        }

        [Fact]
        public void SaveReportsAShareThePcRefuses()
        {
            using (AnswerMessageBoxes())
            using (var form = OpenForm())
            {
                CreateShare(form, "Docs", @"C:\Docs", "documents");
                // The PC already has "Docs": names of shares are not case-sensitive there.
                CreateShare(form, "docs", @"C:\Other", "again");
                // A name differing only in case gets past the duplicate check seen in the previous
                // test, so the refusal comes from the PC and the single message carries its return
                // code.
                Assert.Contains("Return code: 22", Assert.Single(messages));
                Assert.Equal(new[] { "Docs" }, Names(form));
            }
        }

        [Fact]
        public void RemoveDeletesTheSelectedShare()
        {
            using (AnswerMessageBoxes())
            using (var form = OpenForm())
            {
                CreateShare(form, "Docs", @"C:\Docs", "");
                // The second share's name contains an apostrophe; removing it must succeed without
                // any message.
                CreateShare(form, "O'Brien", @"C:\Users\OBrien", "");
                var list = Find<ListView>(form, "ListView1");
                var remove = Find<Button>(form, "Button3");
                list.Focus();
                list.Items.Cast<ListViewItem>().Single(i => i.Text == "O'Brien").Selected = true;
                // OnClick is protected, so it is invoked by reflection to raise the list's Click
                // after the item is selected.
                typeof(Control).GetMethod("OnClick", BindingFlags.NonPublic | BindingFlags.Instance).Invoke(list, new object[] { EventArgs.Empty });
                // A click on Remove: the pointer is on it, the focus moves to it, then it clicks.
                Cursor.Position = remove.PointToScreen(new System.Drawing.Point(remove.Width / 2, remove.Height / 2));
                remove.Focus();
                // Lets the pointer move and the focus change be processed before the button is
                // clicked.
                Application.DoEvents();
                remove.PerformClick();
                Assert.Empty(messages);
                Assert.Equal(new[] { "Docs" }, Names(form));
            }
        }

        [Fact]
        public void DoubleClickOpensTheShare()
        {
            using (AnswerMessageBoxes())
            using (var form = OpenForm())
            {
                CreateShare(form, "Docs", @"C:\Docs", "");
                var list = Find<ListView>(form, "ListView1");
                list.Items[0].Selected = true;
                string previous = Environment.CurrentDirectory;
                // The double-click runs from the test's base directory, and the previous directory
                // comes back in finally.
                Environment.CurrentDirectory = AppDomain.CurrentDomain.BaseDirectory;
                try
                {
                    // Runs explorer.exe "\\pc\Docs"; throws when it can't start.
                    typeof(Control).GetMethod("OnDoubleClick", BindingFlags.NonPublic | BindingFlags.Instance).Invoke(list, new object[] { EventArgs.Empty });
                }
                finally
                {
                    Environment.CurrentDirectory = previous;
                }
                // No box may appear, so starting the process reported no problem.
                Assert.Empty(messages);
            }
        }
    }
}
