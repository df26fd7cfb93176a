// Members 007's code calls that no file of the first commit defines, written from their callers (names, parameter
// and result types from the calling code; "sites" name the callers). Where the callers do not show the logic the
// member keeps a default body (auto-property, default result); resource texts go through ResourceText (the key).
// OWN:InventoryPlus.View.SendEmailDlg   sites: 
namespace InventoryPlus.View {
partial class SendEmailDlg {
    internal System.Threading.Tasks.Task<bool> CheckRegistrationAsync() => System.Threading.Tasks.Task.FromResult<bool>(default);   // SendEmailDlg.6.xaml.cs:84
    internal System.Threading.Tasks.Task<string> CreateEnhancedMessageWithDataAsync(dynamic messageData) => System.Threading.Tasks.Task.FromResult<string>(default);   // SendEmailDlg.5.xaml.cs:74
    internal System.Threading.Tasks.Task ExportAttachmentsAsync() => System.Threading.Tasks.Task.CompletedTask;   // SendEmailDlg.6.xaml.cs:54
}
}
