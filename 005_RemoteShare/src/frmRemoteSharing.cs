/*
 * Manages the disk shares of a remote computer through WMI, from a borderless window that is
 * dragged by its top panel. The computer name comes from the last command-line argument or from
 * TextBox1, and when it is present at load the shares are listed at once. ShowShares fills
 * ListView1 from Win32_Share instances, CreateShare adds a share when no share of that name
 * exists, and RemoveShare deletes the shares matching a name; all three report errors in message
 * boxes instead of throwing. The public string fields mirror the four text boxes through
 * TextChanged handlers. The New and Save buttons switch the form between viewing and entering a
 * share, and Save passes the entered values to CreateShare before relisting.
 */
using System;
using Microsoft.VisualBasic;
using Microsoft.VisualBasic.CompilerServices;
using System.Windows.Forms;
using System.Diagnostics;
using System.Runtime.CompilerServices;

namespace RemoteShare
{
    public partial class frmRemoteSharing : System.Windows.Forms.Form
    {
        /// <summary>
        /// Pointer position inside Panel2 at the last mouse press, used as the grip point while
        /// dragging the window.
        /// </summary>
        private int storedx;
        private int storedy;
        /// <summary>
        /// These four fields are kept equal to TextBox1 to TextBox4 by the TextChanged handlers,
        /// and Button4_Click reads them instead of the boxes.
        /// </summary>
        public string ComputerName;
        public string ShareName;
        public string SharePath;
        public string ShareInfo;

        public frmRemoteSharing()
        {
            // Load is subscribed before InitializeComponent, so frmRemoteSharing_Load runs once
            // the controls and their handler wiring exist.
            Load += new EventHandler(frmRemoteSharing_Load);
            InitializeComponent();
        }

        private void Panel2_MouseDown(object sender, MouseEventArgs e)
        {
            // Coordinates are relative to Panel2, which moves with the form, so they stay valid as
            // a fixed grip point during the drag.
            storedx = e.X;
            storedy = e.Y;
        }

        private void Panel2_MouseMove(object sender, MouseEventArgs e)
        {
            // Dragging moves the form by the pointer's offset from the grip point. Example:
            // pressed at X 40, the pointer is now at X 55, so Left grows by 15 and the panel,
            // moving with the form, brings the pointer back to X 40.
            if (e.Button == MouseButtons.Left)
            {
                Left = e.X - storedx + Left;
                Top = e.Y - storedy + Top;
            }
        }

        protected override CreateParams CreateParams
        {
            get
            {
                // The class style is changed here, before the window handle is created, so the
                // extra style bit applies to the form's window class.
                var param = base.CreateParams;
                param.ClassStyle |= 0x20000;
                return param;
            }
        }

        private void Button2_Click(object sender, EventArgs e)
        {
            // Without a computer name there is nothing to query, so the click does nothing.
            if (!string.IsNullOrEmpty(ComputerName))
                this.ShowShares(ComputerName);
        }

        public void CreateShare(string strShareName, string strPath, string computername, string shareinfo)
        {
            try
            {
                object Win32_Share;
                bool bFound = false;
                // The WMI moniker binds to the root/cimv2 namespace on the named computer; a
                // connection failure lands in the catch block below.
                var obj = Interaction.GetObject("winmgmts://" + computername + "/root/cimv2");
                object objShares = NewLateBinding.LateGet(obj, null, "InstancesOf", new object[] { "Win32_Share" }, null, null, null);
                foreach (var oShare in (System.Collections.IEnumerable)objShares)
                {
                    // The name test is a binary comparison, so "Docs" and "docs" differ and Create
                    // is still attempted for a name that differs only in case.
                    if (Operators.ConditionalCompareObjectEqual(NewLateBinding.LateGet(oShare, null, "name", new object[] { }, null, null, null), strShareName, false))
                    {
                        bFound = true;
                        break;
                    }

                    bFound = false;
                }

                if (!bFound)
                {
                    // Create is called on the Win32_Share class object with positional arguments:
                    // path, share name, share type 0, connection limit 25 and description.
                    Win32_Share = NewLateBinding.LateGet(obj, null, "Get", new object[] { "Win32_Share" }, null, null, null);
                    var parameters = new object[5] { strPath, strShareName, 0, 25, shareinfo };
                    object[] argsArray0 = parameters;
                    // The late-bound call may write the path, name and description arguments back
                    // into the local variables; the numeric arguments are not copied back.
                    bool[] copyBack = new[] { true, true, false, false, true };
                    object ret = NewLateBinding.LateGet(Win32_Share, null, "Create", argsArray0, null, null, copyBack);
                    if (copyBack[0])
                        strPath = (string)Conversions.ChangeType(RuntimeHelpers.GetObjectValue(argsArray0[0]), typeof(string));
                    if (copyBack[1])
                        strShareName = (string)Conversions.ChangeType(RuntimeHelpers.GetObjectValue(argsArray0[1]), typeof(string));
                    if (copyBack[4])
                        shareinfo = (string)Conversions.ChangeType(RuntimeHelpers.GetObjectValue(argsArray0[4]), typeof(string));
                    int retCode = Conversions.ToInteger(ret);
                    // WMI reports failure through the return value, not an exception, so a nonzero
                    // code is shown to the user and zero passes silently.
                    if (retCode != 0)
                        Interaction.MsgBox("Error occured while trying to create shares on remote pc.\r\nCheck if you have the necessary rights and/or that the path is valid.\r\nReturn code: " + retCode.ToString(), MsgBoxStyle.OkOnly, null);
                }
                else
                {
                    Interaction.MsgBox("Folder aready shared", MsgBoxStyle.OkOnly, null);
                }
            }
            catch (Exception ex)
            {
                ProjectData.SetProjectError(ex);
                var exception = ex;
                // All WMI exceptions end here, so CreateShare reports errors only through message
                // boxes and never throws to the caller.
                Interaction.MsgBox("Error occured while trying to create shares on remote pc.\r\nCheck if you have the necessary rights and/or that the pc is turned on.\r\n" + exception.ToString(), MsgBoxStyle.OkOnly, null);
                ProjectData.ClearProjectError();
            }
        }

        public bool ShowShares(object ComputerName)
        {
            var functionReturnValue = default(bool);
            try
            {
                // The list is cleared first, so after a failed query it stays empty or holds only
                // the rows read before the error.
                ListView1.Items.Clear();
                object objShares = NewLateBinding.LateGet(Interaction.GetObject(Conversions.ToString(Operators.AddObject(Operators.AddObject("winmgmts://", ComputerName), "/root/cimv2"))), null, "InstancesOf", new object[] { "Win32_Share" }, null, null, null);
                foreach (var oShare in (System.Collections.IEnumerable)objShares)
                {
                    object objtmp = RuntimeHelpers.GetObjectValue(oShare);
                    var lvwItem = new ListViewItem();
                    // Each share becomes one row with its name as item text and path and
                    // description as subitems, matching the Name, Path and Info columns; the
                    // Designer sorts rows ascending by name.
                    lvwItem.Text = Conversions.ToString(NewLateBinding.LateGet(objtmp, null, "name", new object[] { }, null, null, null));

                    object[] pathArgs = new object[] { NewLateBinding.LateGet(objtmp, null, "path", new object[] { }, null, null, null) };
                    bool[] pathCopyBack = new[] { true };
                    // After each Add, the late binder writes the argument value back to the same
                    // property on the WMI object, because copy-back is requested.
                    NewLateBinding.LateCall(lvwItem.SubItems, null, "Add", pathArgs, null, null, pathCopyBack, true);
                    if (pathCopyBack[0])
                        NewLateBinding.LateSetComplex(objtmp, null, "path", new object[] { pathArgs[0] }, null, null, true, false);

                    object[] descriptionArgs = new object[] { NewLateBinding.LateGet(objtmp, null, "description", new object[] { }, null, null, null) };
                    bool[] descriptionCopyBack = new[] { true };
                    NewLateBinding.LateCall(lvwItem.SubItems, null, "Add", descriptionArgs, null, null, descriptionCopyBack, true);
                    if (descriptionCopyBack[0])
                        NewLateBinding.LateSetComplex(objtmp, null, "description", new object[] { descriptionArgs[0] }, null, null, true, false);

                    ListView1.Items.Add(lvwItem);
                }
            }
            catch (Exception ex)
            {
                ProjectData.SetProjectError(ex);
                var exception = ex;
                Interaction.MsgBox("Error occured while trying to show shares on remote pc.\r\nCheck if you have the necessary rights and/or that the pc is turned on.\r\n" + exception.ToString(), MsgBoxStyle.OkOnly, null);
                ProjectData.ClearProjectError();
            }

            return functionReturnValue;
        }

        public bool RemoveShare(string shareName, string computername)
        {
            var functionReturnValue = default(bool);
            try
            {
                // Backslashes and single quotes are escaped for the WQL string literal, and null
                // becomes an empty name. Example: O'Brien becomes O\'Brien in the WHERE clause.
                string escapedName = (shareName ?? "").Replace("\\", "\\\\").Replace("'", "\\'");
                // This moniker asks for impersonation, so the remote deletion runs with the
                // caller's credentials.
                object Win32_Share = Interaction.GetObject("winmgmts:{impersonationLevel=impersonate}!\\\\" + computername + "\\root\\cimv2");
                object objShares = NewLateBinding.LateGet(Win32_Share, null, "ExecQuery", new object[] { "SELECT * FROM Win32_Share WHERE Name = '" + escapedName + "'" }, null, null, null);
                // Every instance returned by the query is deleted; an empty result deletes nothing
                // and shows no message.
                foreach (var objShare in (System.Collections.IEnumerable)objShares)
                    NewLateBinding.LateCall(objShare, null, "Delete", new object[] { }, null, null, null, true);
            }
            catch (Exception ex)
            {
                ProjectData.SetProjectError(ex);
                var exception = ex;
                Interaction.MsgBox("Error occured while trying to remove shares on remote pc.\r\nCheck if you have the necessary rights and/or that the pc is turned on.\r\n" + exception.ToString(), MsgBoxStyle.OkOnly, null);
                ProjectData.ClearProjectError();
            }

            return functionReturnValue;
        }

        private void Button1_Click(object sender, EventArgs e)
        {
            // A computer name is required before entering a new share.
            if (string.Equals(TextBox1.Text, "", StringComparison.Ordinal))
            {
                Interaction.MsgBox("Enter the remote device", MsgBoxStyle.OkOnly, null);
                TextBox1.Focus();
                return;
            }

            // Switches to entry mode: New is hidden, Save is shown, and the three share boxes are
            // cleared and made editable.
            Button1.Visible = false;
            Button4.Visible = true;
            TextBox2.Text = "";
            TextBox3.Text = "";
            TextBox4.Text = "";
            TextBox2.ReadOnly = false;
            TextBox3.ReadOnly = false;
            TextBox4.ReadOnly = false;
            ComputerName = TextBox1.Text;
            ShareName = TextBox2.Text;
            SharePath = TextBox3.Text;
            ShareInfo = TextBox4.Text;
            TextBox2.Focus();
        }

        private void TextBox1_TextChanged(object sender, EventArgs e)
        {
            // TextBox1_KeyUp repeats the same enabling rule, so New and Show follow both typed and
            // programmatic changes.
            ComputerName = TextBox1.Text;
            if (TextBox1.TextLength > 0)
            {
                Button1.Enabled = true;
                Button2.Enabled = true;
            }
            else
            {
                Button1.Enabled = false;
                Button2.Enabled = false;
            }
        }

        private void TextBox2_TextChanged(object sender, EventArgs e)
        {
            ShareName = TextBox2.Text;
        }

        private void TextBox3_TextChanged(object sender, EventArgs e)
        {
            SharePath = TextBox3.Text;
        }

        private void TextBox4_TextChanged(object sender, EventArgs e)
        {
            ShareInfo = TextBox4.Text;
        }

        private void frmRemoteSharing_Load(object sender, EventArgs e)
        {
            var commandLineArgs = RemoteShare.My.MyProject.Application.CommandLineArgs;
            // Each argument overwrites the previous one, so only the last is kept. Example:
            // arguments PC01 PC02 leave PC02.
            foreach (string argument in commandLineArgs)
            {
                TextBox1.Text = argument;
            }

            // "-?" is treated as no computer name.
            TextBox1.Text = Conversions.ToString(Interaction.IIf(string.Equals(TextBox1.Text, "-?", StringComparison.Ordinal), "", TextBox1.Text));
            ComputerName = TextBox1.Text;
            ShareName = TextBox2.Text;
            SharePath = TextBox3.Text;
            ShareInfo = TextBox4.Text;
            // TextBox1 starts read-only in the Designer, so a name from the command line stays
            // locked, and only an empty name lets the user type one.
            if (string.Equals(TextBox1.Text, "", StringComparison.Ordinal))
            {
                TextBox1.ReadOnly = false;
            }
            else
            {
                // Listing starts automatically only when a computer name came from the command
                // line; Button2_Click is called directly and lists shares for ComputerName.
                Button2_Click(Button2, EventArgs.Empty);
            }

            TextBox1.Focus();
        }

        private void Button3_Click(object sender, EventArgs e)
        {
            if (!string.Equals(ListView1.SelectedItems[0].Text, "", StringComparison.Ordinal))
                this.RemoveShare(ListView1.SelectedItems[0].Text, ComputerName);
            // The list is reloaded after a removal attempt, including one that failed and showed
            // an error; the selection is gone with it.
            this.ShowShares(ComputerName);
            Button3.Enabled = false;
        }

        private void ListView1_DoubleClick(object sender, EventArgs e)
        {
            if (ListView1.Items.Count > 0)
            {
                // The UNC path is built as \\computer\share with double quotes stripped and then
                // quoted for explorer.exe. Example: computer PC01 and share Docs give
                // "\\PC01\Docs".
                string sharePath = ("\\\\" + ComputerName + @"\" + ListView1.SelectedItems[0].Text).Replace("\"", "");
                Process.Start("explorer.exe", "\"" + sharePath + "\"");
            }
        }

        private void Button4_Click(object sender, EventArgs e)
        {
            // Computer, share name and path must all be non-empty; the description may be empty.
            if (!string.IsNullOrEmpty(ComputerName) & !string.IsNullOrEmpty(ShareName) & !string.IsNullOrEmpty(SharePath))
            {
                // After the create attempt the form returns to view mode, whether or not
                // CreateShare reported an error.
                this.CreateShare(ShareName, SharePath, ComputerName, ShareInfo);
                TextBox2.Text = "";
                TextBox3.Text = "";
                TextBox4.Text = "";
                TextBox2.ReadOnly = true;
                TextBox3.ReadOnly = true;
                TextBox4.ReadOnly = true;
                ComputerName = TextBox1.Text;
                ShareName = TextBox2.Text;
                SharePath = TextBox3.Text;
                ShareInfo = TextBox4.Text;
                Button1.Visible = true;
                Button4.Visible = false;
                ListView1.Focus();
            }

            // The list is reloaded even when validation failed, in which case the form stays in
            // entry mode with the typed values kept.
            this.ShowShares(ComputerName);
        }

        private void ListView1_Click(object sender, EventArgs e)
        {
            // Remove is enabled only by a click on a row with non-empty text. LostFocus (unless
            // towards Remove) and a removal disable it again, so it cannot stay enabled for a
            // stale selection.
            if (ListView1.Items.Count > 0)
            {
                if (!string.Equals(ListView1.SelectedItems[0].Text, "", StringComparison.Ordinal))
                    Button3.Enabled = true;
                else
                    Button3.Enabled = false;
            }
            else
                Button3.Enabled = false;
        }

        private void ListView1_LostFocus(object sender, EventArgs e)
        {
            // A click on Remove takes the focus from the list before the click arrives, so Remove
            // stays enabled while the pointer is on it.
            if (!Button3.ClientRectangle.Contains(Button3.PointToClient(MousePosition)))
                Button3.Enabled = false;
        }

        private void TextBox1_KeyUp(object sender, KeyEventArgs e)
        {
            if (TextBox1.TextLength > 0)
            {
                Button1.Enabled = true;
                Button2.Enabled = true;
            }
            else
            {
                Button1.Enabled = false;
                Button2.Enabled = false;
            }
        }
    }
}
