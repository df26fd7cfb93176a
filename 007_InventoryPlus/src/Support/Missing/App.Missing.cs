// Members 007's code calls that no file of the first commit defines, written from their callers (names, parameter
// and result types from the calling code; "sites" name the callers). Where the callers do not show the logic the
// member keeps a default body (auto-property, default result); resource texts go through ResourceText (the key).
// OWN:InventoryPlus.App   sites: 
namespace InventoryPlus {
partial class App {
    internal static CurrentSessionGroup CurrentSession { get; set; } = new CurrentSessionGroup();   // SalesViewModel.ShareInvoice.cs:61, SalesViewModel.ShareInvoice.cs:86, SalesViewModel.ShareInvoice.cs:98
    public partial class CurrentSessionGroup {
        public CompanyGroup Company { get; set; } = new CompanyGroup();
        public partial class CompanyGroup {
            public long CompanyId { get; set; }
        }
        public UserGroup User { get; set; } = new UserGroup();
        public partial class UserGroup {
            public BranchGroup Branch { get; set; } = new BranchGroup();
            public partial class BranchGroup {
                public string BranchName { get; set; }
            }
            public string UserName { get; set; }
        }
    }
    // App.xaml holds nothing to load (no StartupUri, empty resources), so WPF generates no InitializeComponent for it
    internal void InitializeComponent() { }   // Program.cs:31
    internal static MessageBoxGroup MessageBox { get; set; } = new MessageBoxGroup();   // MainWindow.StartupAndLogin.cs:233
    public partial class MessageBoxGroup {
        public void ShowWarning(string message, string title) => System.Windows.MessageBox.Show(message, title, System.Windows.MessageBoxButton.OK, System.Windows.MessageBoxImage.Warning);
    }
    internal static void MsgBox(string message, string title, System.Windows.MessageBoxButton oK, System.Windows.MessageBoxImage information) => System.Windows.MessageBox.Show(message, title, oK, information);   // SendEmailDlg.ResponseAndScreenshot.xaml.cs:34, SendEmailDlg.ResponseAndScreenshot.xaml.cs:50, SendEmailDlg.ResponseAndScreenshot.xaml.cs:56
    internal static string ResourceNameSpace { get; set; }   // CompanyOpenFromServer.xaml.cs:187, CompanyOpenFromServer.xaml.cs:194, CompanyOpenFromServer.xaml.cs:234
    // the text in the user's language; no translation table is in the repository, so the text stands as written
    internal static string Tr(string text) => text;   // ReportScheduling.xaml.cs:70, ReportScheduling.xaml.cs:73, ReportScheduling.xaml.cs:113
}
}
