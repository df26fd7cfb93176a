// Members 007's code calls that no file of the first commit defines, written from their callers (names, parameter
// and result types from the calling code; "sites" name the callers). Where the callers do not show the logic the
// member keeps a default body (auto-property, default result); resource texts go through ResourceText (the key).
// OWN:InventoryPlus.ViewModel.SchedulingViewModel   sites: 
namespace InventoryPlus.ViewModel {
partial class SchedulingViewModel {
    // a transaction around one schedule's database work
    internal System.Transactions.TransactionScope GetTransactionScope() => new System.Transactions.TransactionScope();   // SchedulingViewModel.cs:242, SchedulingViewModel.cs:313, SchedulingViewModel.cs:385
    // Common.GetDefaultDate() in the schedule queries: the date a schedule that never ran counts as last run on
    internal static class Common {
        public static System.DateTime GetDefaultDate() => new System.DateTime(1900, 1, 1);   // SchedulingViewModel.cs:223-231
    }
}
}
