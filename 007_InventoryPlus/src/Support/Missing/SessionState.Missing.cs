// Members 007's code calls that no file of the first commit defines, written from their callers (names, parameter
// and result types from the calling code; "sites" name the callers). Where the callers do not show the logic the
// member keeps a default body (auto-property, default result); resource texts go through ResourceText (the key).
// OWN:SessionState   sites: 
partial class SessionState {
    public long LoginEmployeeCode { get; set; }   // StockJournal.xaml.cs:199, StockJournal.xaml.cs:276
}
