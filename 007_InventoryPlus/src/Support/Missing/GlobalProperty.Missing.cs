// Members 007's code calls that no file of the first commit defines, written from their callers (names, parameter
// and result types from the calling code; "sites" name the callers). Where the callers do not show the logic the
// member keeps a default body (auto-property, default result); resource texts go through ResourceText (the key).
// OWN:GlobalProperty   sites: 
partial class GlobalProperty {
    internal CompanySettingsGroup CompanySettings { get; set; } = new CompanySettingsGroup();   // ReportBuilderDataSource.cs:86, ReportBuilderDataSource.cs:87, Telemetry.cs:40
    public partial class CompanySettingsGroup {
        public string email { get; set; }
        public string name { get; set; }
        public string phone { get; set; }
        public dynamic TrialFromDate { get; set; }
    }
    // the open company's key under the name stock verification's statements and the company's defaults row (currency_id) give it, as CompanyCode
    internal long CurrencyID => CompanyId;   // StockVerificationViewModel.cs:113, StockVerificationViewModel.cs:126, StockVerificationViewModel.cs:147
    internal dynamic CurrentCompany { get; set; }   // CrashReporter.cs:117
    internal dynamic ListStockValueTypes { get; set; }   // ItemsOptions.xaml.cs:45, ItemsOptions.xaml.cs:47
}
