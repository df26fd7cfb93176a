// Members 007's code calls that no file of the first commit defines, written from their callers (names, parameter
// and result types from the calling code; "sites" name the callers). Where the callers do not show the logic the
// member keeps a default body (auto-property, default result); resource texts go through ResourceText (the key).
// OWN:Globals   sites: 
partial class Globals {
    public static CompanyDetailsGroup CompanyDetails { get; set; } = new CompanyDetailsGroup();   // MainViewModel.cs:193, MainViewModel.cs:229, MainViewModel.cs:238
    public partial class CompanyDetailsGroup {
        // the open company's name, which the main window's title starts with
        public string CompanyName => Global.CurrentCompany.CompanyName;
        public string NextFYFile { get; set; }
        public string PreviousFYFile { get; set; }
    }
    public static dynamic companyid { get; set; }   // StockbookViewModel.cs:222, StockbookViewModel.cs:228, StockbookViewModel.cs:233
    public static ExclusiveDefaultDataCollectionGroup ExclusiveDefaultDataCollection { get; set; } = new ExclusiveDefaultDataCollectionGroup();   // MainViewModel.cs:168, MainViewModel.cs:169, MainViewModel.cs:196
    public partial class ExclusiveDefaultDataCollectionGroup {
        public string BROKERAGE_LABEL { get; set; }
        public string company_name { get; set; }
    }
    // the open company's financial year: its first day (the company's fiscal_year) and its last
    public static System.DateTime FYEndDate => Mtx.getLastFyDate();   // MainViewModel.cs:193, MainViewModel.cs:224, MainViewModel.cs:232
    public static System.DateTime FYStartDate => Global.CurrentCompany.FiscalYearStart;   // MainViewModel.cs:193, MainViewModel.cs:224, MainViewModel.cs:232
    public static string SelectedBranch { get; set; }   // MainViewModel.cs:180, MainViewModel.cs:208
    public static dynamic SelectedDbLibrary { get; set; }   // MainViewModel.cs:180, MainViewModel.cs:180
    public static dynamic StockBookUser { get; set; }   // StockbookViewModel.cs:53
}
