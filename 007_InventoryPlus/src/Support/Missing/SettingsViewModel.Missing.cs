// Members 007's code calls that no file of the first commit defines, written from their callers (names, parameter
// and result types from the calling code; "sites" name the callers). Where the callers do not show the logic the
// member keeps a default body (auto-property, default result); resource texts go through ResourceText (the key).
// OWN:InventoryPlus.ViewModel.SettingsViewModel   sites: 
namespace InventoryPlus.ViewModel {
partial class SettingsViewModel {
    internal dynamic DateFrom { get; set; }   // UCFinancialYear.xaml.cs:243
    internal dynamic DateTo { get; set; }   // UCFinancialYear.xaml.cs:243
    internal System.Collections.Generic.List<dynamic> PaymentModeColl { get; set; }   // PaymentTypes.xaml.cs:61
    // saves the backup details as they stand (an update, as the backup page's own save: UCBackup.xaml.cs:300)
    internal void SaveBackupDetails() => SaveBackupDetails(4);   // LoginWindow.xaml.cs:259
    internal SettingsGroups Settings { get; set; } = new SettingsGroups();   // LabelInfoDlg.xaml.cs:62
    public partial class SettingsGroups {
        public dynamic GetLabelInfo(long p0) => default;
    }
}
}
