// Members 007's code calls that no file of the first commit defines, written from their callers (names, parameter
// and result types from the calling code; "sites" name the callers). Where the callers do not show the logic the
// member keeps a default body (auto-property, default result); resource texts go through ResourceText (the key).
// OWN:InventoryPlus.Library.WhatsAppUtility   sites: 
namespace InventoryPlus.Library {
partial class WhatsAppUtility {
    internal static dynamic cyf { get; set; }   // WhatsAppUtility.cs:330
    internal static dynamic epr { get; set; }   // WhatsAppUtility.cs:205
    internal static dynamic ept { get; set; }   // WhatsAppUtility.cs:206
}
}
