// Members 007's code calls that no file of the first commit defines, written from their callers (names, parameter
// and result types from the calling code; "sites" name the callers). Where the callers do not show the logic the
// member keeps a default body (auto-property, default result); resource texts go through ResourceText (the key).
// OWN:BranchKeyExtractor   sites: 
partial class BranchKeyExtractor {
    // a name without the spaces around it
    public static string Normalize(string name) => name?.Trim();   // PurchaseViewModel.Predicates.cs:132, PurchaseViewModel.Predicates.cs:139, PurchaseViewModel.Predicates.cs:146
}
