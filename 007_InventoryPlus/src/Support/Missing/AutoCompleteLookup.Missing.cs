// Members 007's code calls that no file of the first commit defines, written from their callers (names, parameter
// and result types from the calling code; "sites" name the callers). Where the callers do not show the logic the
// member keeps a default body (auto-property, default result); resource texts go through ResourceText (the key).
// OWN:InventoryPlus.Library.AutoCompleteLookup   sites: 
namespace InventoryPlus.Library {
partial class AutoCompleteLookup {
    internal dynamic GetEditValue() => default;   // WorkOrderManagement.xaml.cs:139, WorkOrderManagement.xaml.cs:157
    internal System.Collections.ObjectModel.ObservableCollection<Business.Data.Heads> ItemSource { get; set; }   // UCItemDetailsExtra.xaml.cs:40
    internal string LookupType { get; set; }   // CustomerLookupUC.xaml.cs:156, CustomerLookupUC.xaml.cs:235, CustomerLookupUC.xaml.cs:253
    internal void SetTextWithoutEvent(Business.Data.Items arg0) { }   // WorkOrderManagement.xaml.cs:135, WorkOrderManagement.xaml.cs:143, WorkOrderManagement.xaml.cs:155
}
}
