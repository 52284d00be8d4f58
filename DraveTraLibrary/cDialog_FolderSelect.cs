using System;
using System.Windows.Forms;

namespace DraveTraLibrary
{
    /// <summary>Folder picker: the chosen folder comes back in FileName (and FileNames).
    /// Multiselect is taken, but the picker chooses one folder, so FileNames holds that one.</summary>
    public class cDialog_FolderSelect
    {
        public string Title = "";
        public string InitialDirectory = "";
        public bool Multiselect;
        public string FileName = "";
        public string[] FileNames = new string[0];

        public bool ShowDialog()
        {
            return ShowDialog(IntPtr.Zero);
        }

        /// <summary>True when a folder was chosen; owner is the window handle the picker
        /// belongs to (IntPtr.Zero: none).</summary>
        public bool ShowDialog(IntPtr owner)
        {
            using (FolderBrowserDialog dialog = new FolderBrowserDialog())
            {
                dialog.Description = Title;
                dialog.SelectedPath = InitialDirectory ?? "";
                dialog.ShowNewFolderButton = true;
                DialogResult result = owner == IntPtr.Zero ? dialog.ShowDialog() : dialog.ShowDialog(new OwnerWindow(owner));
                if (result != DialogResult.OK || string.IsNullOrEmpty(dialog.SelectedPath))
                    return false;
                FileName = dialog.SelectedPath;
                FileNames = new[] { FileName };
                return true;
            }
        }

        private sealed class OwnerWindow : IWin32Window
        {
            public OwnerWindow(IntPtr handle)
            {
                Handle = handle;
            }

            public IntPtr Handle { get; private set; }
        }
    }
}
