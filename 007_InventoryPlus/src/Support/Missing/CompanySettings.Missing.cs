// Members 007's code calls that no file of the first commit defines, written from their callers (names, parameter
// and result types from the calling code; "sites" name the callers). Where the callers do not show the logic the
// member keeps a default body (auto-property, default result); resource texts go through ResourceText (the key).
// OWN:CompanySettings   sites: 
partial class CompanySettings {
    public bool allow_minus_stock_in_sales { get; set; }   // SalesViewModel.NewLineAndPricing.cs:182
    public bool EnableMultiLocation { get; set; }   // SalesEntry.MenuButtons.xaml.cs:218
    public dynamic Name { get; set; }   // SalesViewModel.PrintMaster.cs:384
    public dynamic TaxNumber { get; set; }   // SalesViewModel.PrintMaster.cs:385
}
