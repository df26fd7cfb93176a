// Members 007's code calls that no file of the first commit defines, written from their callers (names, parameter
// and result types from the calling code; "sites" name the callers). Where the callers do not show the logic the
// member keeps a default body (auto-property, default result); resource texts go through ResourceText (the key).
// OWN:InventoryPlus.Views.WorkOrder.WorkOrderManagement   sites: 
namespace InventoryPlus.Views.WorkOrder {
partial class WorkOrderManagement {
    internal dynamic RowDetailsButton_Click { get; set; }   // WorkOrderManagement.g.cs:657, WorkOrderManagement.g.cs:673
    internal dynamic SourceRowButton_Click { get; set; }   // WorkOrderManagement.g.cs:649
    internal dynamic TargetRowButton_Click { get; set; }   // WorkOrderManagement.g.cs:665
}
}
