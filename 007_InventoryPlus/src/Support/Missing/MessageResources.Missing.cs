// Members 007's code calls that no file of the first commit defines, written from their callers (names, parameter
// and result types from the calling code; "sites" name the callers). Where the callers do not show the logic the
// member keeps a default body (auto-property, default result); resource texts go through ResourceText (the key).
// OWN:InventoryPlus.LocalResources.MessageResources   sites: 
namespace InventoryPlus {
partial class LocalResources {
partial class MessageResources {
    public static string DB_Opened_in_OlderVersion => ResourceText.Get("MessageResources.DB_Opened_in_OlderVersion");   // MigrateDB.cs:100
    public static string Warning => ResourceText.Get("MessageResources.Warning");   // MigrateDB.cs:102
}
}
}
