// Members 007's code calls that no file of the first commit defines, written from their callers (names, parameter
// and result types from the calling code; "sites" name the callers). Where the callers do not show the logic the
// member keeps a default body (auto-property, default result); resource texts go through ResourceText (the key).
// OWN:Item_Type   sites: 
partial class Item_Type {
    public static dynamic Merchandise { get; set; }   // MaterialOutRegister.xaml.cs:180
    public static dynamic Normal_Inventory { get; set; }   // MaterialOutRegister.xaml.cs:131
}
