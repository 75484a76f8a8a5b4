// Stand-in for the BetterFolderBrowser folder dialog library, because no NuGet package serves it.
// Written from the program's calls: a folder picker over FolderBrowserDialog. FolderBrowserDialog picks one folder,
// so with Multiselect on, the chosen folder is returned as the single element of SelectedFolders.
using System.Windows.Forms;

namespace WK.Libraries.BetterFolderBrowserNS
{
    public class BetterFolderBrowser
    {
        /// <summary>Text shown in the dialog.</summary>
        public string Title { get; set; } = "";

        /// <summary>Whether more than one folder may be chosen (FolderBrowserDialog allows one).</summary>
        public bool Multiselect { get; set; }

        /// <summary>Folder the dialog opens at.</summary>
        public string RootFolder { get; set; } = "";

        /// <summary>The chosen folders; empty until the dialog is closed with OK.</summary>
        public string[] SelectedFolders { get; private set; } = new string[0];

        public DialogResult ShowDialog()
        {
            using (var dialog = new FolderBrowserDialog())
            {
                dialog.Description = Title ?? "";
                dialog.ShowNewFolderButton = true;
                if (!string.IsNullOrEmpty(RootFolder))
                    dialog.SelectedPath = RootFolder;
                DialogResult result = dialog.ShowDialog();
                SelectedFolders = result == DialogResult.OK && !string.IsNullOrEmpty(dialog.SelectedPath)
                    ? new[] { dialog.SelectedPath }
                    : new string[0];
                return result;
            }
        }
    }
}
