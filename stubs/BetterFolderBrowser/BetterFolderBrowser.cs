// Stand-in for WK.Libraries.BetterFolderBrowser (a folder picker dialog component): Title, RootFolder,
// Multiselect, ShowDialog and SelectedPath, handing on to the Windows Forms FolderBrowserDialog.
using System.ComponentModel;
using System.IO;
using System.Windows.Forms;

namespace WK.Libraries.BetterFolderBrowserNS
{
    public class BetterFolderBrowser : Component
    {
        public BetterFolderBrowser()
        {
        }

        public BetterFolderBrowser(IContainer container)
        {
            container?.Add(this);
        }

        public string Title { get; set; } = "";

        // The folder the dialog opens in.
        public string RootFolder { get; set; } = "";

        public bool Multiselect { get; set; }

        public string SelectedPath { get; private set; } = "";

        public DialogResult ShowDialog()
        {
            using (var dialog = new FolderBrowserDialog())
            {
                dialog.Description = Title;
                dialog.ShowNewFolderButton = true;
                if (!string.IsNullOrEmpty(RootFolder) && Directory.Exists(RootFolder))
                    dialog.SelectedPath = RootFolder;
                var result = dialog.ShowDialog();
                if (result == DialogResult.OK)
                    SelectedPath = dialog.SelectedPath;
                return result;
            }
        }
    }
}
