// Members 007's code calls that no file of the first commit defines, written from their callers (names, parameter
// and result types from the calling code; "sites" name the callers). Where the callers do not show the logic the
// member keeps a default body (auto-property, default result); resource texts go through ResourceText (the key).
// OWN:ItemNameFormatter   sites: 
partial class ItemNameFormatter {
    // the item's name
    public static string GetName(Business.Data.Items i) => i?.ItemName;   // InventoryService.LoadersAndMatchers.cs:104, PurchaseViewModel.Predicates.cs:132
}
