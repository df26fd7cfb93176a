// Members 007's code calls that no file of the first commit defines, written from their callers (names, parameter
// and result types from the calling code; "sites" name the callers). Where the callers do not show the logic the
// member keeps a default body (auto-property, default result); resource texts go through ResourceText (the key).
// OWN:InventoryPlus.Library.ServiceManager   sites: 
namespace InventoryPlus.Library {
partial class ServiceManager {
    internal System.Threading.TimerCallback SelfHealingCallback { get; set; }   // ServiceManager.cs:287
    internal System.Threading.Tasks.Task<bool> StartAndTestWCFConnection() => System.Threading.Tasks.Task.FromResult<bool>(default);   // ServiceManager.cs:148
}
}
