// Members 007's code calls that no file of the first commit defines, written from their callers (names, parameter
// and result types from the calling code; "sites" name the callers). Where the callers do not show the logic the
// member keeps a default body (auto-property, default result); resource texts go through ResourceText (the key).
// OWN:InventoryPlus.ViewModel.SchedulingViewModel   sites: 
namespace InventoryPlus.ViewModel {
partial class SchedulingViewModel {
    internal System.Transactions.TransactionScope GetTransactionScope() => default;   // SchedulingViewModel.cs:242, SchedulingViewModel.cs:313, SchedulingViewModel.cs:385
}
}
