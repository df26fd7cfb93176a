// Members 007's code calls that no file of the first commit defines, written from their callers (names, parameter
// and result types from the calling code; "sites" name the callers). Where the callers do not show the logic the
// member keeps a default body (auto-property, default result); resource texts go through ResourceText (the key).
// OWN:InventoryPlus.ViewModel.VoucherViewModel   sites: 
namespace InventoryPlus.ViewModel {
partial class VoucherViewModel {
    internal System.Action<Business.Data.General_Ledger> AssignHeadName { get; set; }   // VoucherViewModel.cs:382
    internal string JV { get; set; }   // VoucherViewModel.AddNew.cs:26
    // raises PropertyChanged for the property (BindableBase)
    internal void OnPropertyChanged(string propertyName) => RaisePropertyChanged(propertyName);   // VoucherViewModel.Load.cs:168, VoucherViewModel.Load.cs:169, VoucherViewModel.Load.cs:175
    internal string PV { get; set; }   // VoucherViewModel.AddNew.cs:17
    internal string RV { get; set; }   // VoucherViewModel.AddNew.cs:17
}
}
