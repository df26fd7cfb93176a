// Members 007's code calls that no file of the first commit defines, written from their callers (names, parameter
// and result types from the calling code; "sites" name the callers). Where the callers do not show the logic the
// member keeps a default body (auto-property, default result); resource texts go through ResourceText (the key).
// OWN:InventoryPlus.ViewModel.GeneralLedgerViewModel   sites: 
namespace InventoryPlus.ViewModel {
partial class GeneralLedgerViewModel {
    internal System.Data.IDbConnection CompanyDetails { get; set; }   // GSTExtract.xaml.cs:62
    internal loggerGroup logger { get; set; } = new loggerGroup();   // GeneralLedgerViewModel.GstExtract.cs:212
    public partial class loggerGroup {
        public void Error(System.Exception p0) { }
    }
}
}
