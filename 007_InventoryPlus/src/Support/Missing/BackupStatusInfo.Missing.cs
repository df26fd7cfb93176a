// Members 007's code calls that no file of the first commit defines, written from their callers (names, parameter
// and result types from the calling code; "sites" name the callers). Where the callers do not show the logic the
// member keeps a default body (auto-property, default result); resource texts go through ResourceText (the key).
// OWN:InventoryPlus.Models.BackupStatusInfo   sites: 
namespace InventoryPlus.Models {
partial class BackupStatusInfo {
    internal bool Ok { get; set; }   // MainViewModel.RegistrationAndBackup.cs:214, MainViewModel.RegistrationAndBackup.cs:224
    internal string Value { get; set; }   // MainViewModel.RegistrationAndBackup.cs:215, MainViewModel.RegistrationAndBackup.cs:225
}
}
