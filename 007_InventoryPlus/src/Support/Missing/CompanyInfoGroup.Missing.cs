// Members 007's code calls that no file of the first commit defines, written from their callers (names, parameter
// and result types from the calling code; "sites" name the callers). Where the callers do not show the logic the
// member keeps a default body (auto-property, default result); resource texts go through ResourceText (the key).
// OWN:SharedData.CompanyInfoGroup   sites: 
partial class SharedData {
partial class CompanyInfoGroup {
    internal string Address1 { get; set; }   // EstimationViewModel.cs:1388
    internal string Address2 { get; set; }   // EstimationViewModel.cs:1389
    internal string Bank_Details { get; set; }   // EstimationViewModel.cs:1399
    internal string City { get; set; }   // EstimationViewModel.cs:1390
    internal string Country { get; set; }   // EstimationViewModel.cs:1397
    internal object Currency_Name { get; set; }   // EstimationViewModel.cs:1267
    internal string Currency_Symbol { get; set; }   // EstimationViewModel.cs:1405
    internal string Email { get; set; }   // EstimationViewModel.cs:1394
    internal long GST_No { get; set; }   // EstimationViewModel.cs:1393
    internal string Logo { get; set; }   // EstimationViewModel.cs:1398
    internal string Name { get; set; }   // EstimationViewModel.cs:1387
    internal dynamic Phone { get; set; }   // EstimationViewModel.cs:1391, EstimationViewModel.cs:1401
    internal string Pincode { get; set; }   // EstimationViewModel.cs:1396
    internal string State { get; set; }   // EstimationViewModel.cs:1392
    internal string Terms { get; set; }   // EstimationViewModel.cs:1400
    internal string Website { get; set; }   // EstimationViewModel.cs:1395
}
}
