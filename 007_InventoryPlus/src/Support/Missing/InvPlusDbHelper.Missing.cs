// Members 007's code calls that no file of the first commit defines, written from their callers (names, parameter
// and result types from the calling code; "sites" name the callers). Where the callers do not show the logic the
// member keeps a default body (auto-property, default result); resource texts go through ResourceText (the key).
// OWN:InvPlusDbHelper   sites: 
partial class InvPlusDbHelper {
    public object COMPANY_SETTINGS { get; set; }   // MainViewModel.cs:282, MainViewModel.cs:289
    // exists? CreateConnection
    public dynamic CreateConnection(string masterConnectionString) => default;   // FinancialYearWizard.xaml.cs:521
    public void SetConnectionString(string connStr, bool arg1) { }   // Home.xaml.cs:70
}
