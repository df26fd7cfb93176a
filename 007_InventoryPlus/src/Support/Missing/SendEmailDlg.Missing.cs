// Members 007's code calls that no file of the first commit defines, written from their callers (names, parameter
// and result types from the calling code; "sites" name the callers). Where the callers do not show the logic the
// member keeps a default body (auto-property, default result); resource texts go through ResourceText (the key).
// OWN:InventoryPlus.View.SendEmailDlg   sites: 
namespace InventoryPlus.View {
partial class SendEmailDlg {
    internal System.Threading.Tasks.Task<bool> CheckRegistrationAsync() => System.Threading.Tasks.Task.FromResult<bool>(default);   // SendEmailDlg.Send.xaml.cs:84
    internal System.Threading.Tasks.Task<string> CreateEnhancedMessageWithDataAsync(dynamic messageData) => System.Threading.Tasks.Task.FromResult<string>(default);   // SendEmailDlg.ResponseAndScreenshot.xaml.cs:74
    // the package the send mails (the attachments and the recent logs, zipped), saved where the user picks
    internal async System.Threading.Tasks.Task ExportAttachmentsAsync() {   // SendEmailDlg.Send.xaml.cs:54
        var dialog = new Microsoft.Win32.SaveFileDialog { Filter = "Zip files (*.zip)|*.zip", FileName = string.Concat("Support_", SystemInfo, ".zip") };
        if (dialog.ShowDialog(this) != true) return;
        this.AddRecentFileAttachments();
        await this.ZipAttachmentsAsync(dialog.FileName);
    }
}
}
