// Stand-in for DevExpress.Xpf.Dialogs (DXOpenFileDialog, DXSaveFileDialog, DXFolderBrowserDialog), written from the calls
// in 007_InventoryPlus and 012_ObroBexWpf: the standard open/save/folder dialogs.
using System;
using System.Windows;

namespace DevExpress.Xpf.Dialogs
{
    public enum OpenFileDialogMode { Open, Files, DirectoryExists }

    public class DXOpenFileDialog
    {
        public string Title { get; set; }
        public string Filter { get; set; }
        public int FilterIndex { get; set; } = 1;
        public string DefaultExt { get; set; }
        public string FileName { get; set; }
        public string[] FileNames { get; private set; } = new string[0];
        public string InitialDirectory { get; set; }
        public bool Multiselect { get; set; }
        public bool CheckFileExists { get; set; } = true;
        public bool ValidateNames { get; set; } = true;
        public bool ShowReadOnly { get; set; }
        public bool AllowReadOnly { get; set; }

        /// <summary>What the dialog picks (files). Mode, OpenFileDialogMode and DialogMode are one setting.</summary>
        public OpenFileDialogMode Mode { get; set; } = OpenFileDialogMode.Files;
        public OpenFileDialogMode OpenFileDialogMode { get => Mode; set => Mode = value; }
        public OpenFileDialogMode DialogMode { get => Mode; set => Mode = value; }

        public bool? ShowDialog() => ShowDialog(null);

        public bool? ShowDialog(Window owner)
        {
            var dialog = new Microsoft.Win32.OpenFileDialog
            {
                Title = Title,
                Filter = Filter,
                FilterIndex = FilterIndex,
                DefaultExt = DefaultExt,
                FileName = FileName,
                InitialDirectory = InitialDirectory,
                Multiselect = Multiselect,
                CheckFileExists = CheckFileExists,
                ValidateNames = ValidateNames,
                ShowReadOnly = ShowReadOnly,
            };
            bool? result = owner == null ? dialog.ShowDialog() : dialog.ShowDialog(owner);
            if (result == true)
            {
                FileName = dialog.FileName;
                FileNames = dialog.FileNames;
            }
            return result;
        }
    }

    public class DXSaveFileDialog
    {
        public string Title { get; set; }
        public string Filter { get; set; }
        public int FilterIndex { get; set; } = 1;
        public string DefaultExt { get; set; }
        public string FileName { get; set; }
        public string InitialDirectory { get; set; }

        public bool? ShowDialog() => ShowDialog(null);

        public bool? ShowDialog(Window owner)
        {
            var dialog = new Microsoft.Win32.SaveFileDialog
            {
                Title = Title,
                Filter = Filter,
                FilterIndex = FilterIndex,
                DefaultExt = DefaultExt,
                FileName = FileName,
                InitialDirectory = InitialDirectory,
            };
            bool? result = owner == null ? dialog.ShowDialog() : dialog.ShowDialog(owner);
            if (result == true) FileName = dialog.FileName;
            return result;
        }
    }

    public class DXFolderBrowserDialog : IDisposable
    {
        public string SelectedPath { get; set; }
        public string Description { get; set; }
        public bool ShowNewFolderButton { get; set; } = true;

        public bool? ShowDialog()
        {
            using (var dialog = new System.Windows.Forms.FolderBrowserDialog { SelectedPath = SelectedPath, Description = Description, ShowNewFolderButton = ShowNewFolderButton })
            {
                if (dialog.ShowDialog() != System.Windows.Forms.DialogResult.OK) return false;
                SelectedPath = dialog.SelectedPath;
                return true;
            }
        }

        public void Dispose() { }
    }
}
