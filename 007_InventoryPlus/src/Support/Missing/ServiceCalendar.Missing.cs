// Members 007's code calls that no file of the first commit defines, written from their callers (names, parameter
// and result types from the calling code; "sites" name the callers). Where the callers do not show the logic the
// member keeps a default body (auto-property, default result); resource texts go through ResourceText (the key).
// OWN:InventoryPlus.Views.WorkOrder.ServiceCalendar   sites: 
namespace InventoryPlus.Views.WorkOrder {
partial class ServiceCalendar {
    internal System.Func<Business.Data.Service_Schedule, bool> MatchesFilters { get; set; }   // ServiceCalendar.xaml.cs:365
    internal void UpdateDateRangeFilterText() { }   // ServiceCalendar.xaml.cs:60, ServiceCalendar.xaml.cs:239, ServiceCalendar.xaml.cs:277
}
}
