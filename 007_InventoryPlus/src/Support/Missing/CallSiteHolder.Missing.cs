// Members 007's code calls that no file of the first commit defines, written from their callers (names, parameter
// and result types from the calling code; "sites" name the callers). Where the callers do not show the logic the
// member keeps a default body (auto-property, default result); resource texts go through ResourceText (the key).
// OWN:CallSiteHolder   sites: 
partial class CallSiteHolder {
    public void ExportServerSyncData(string id, System.DateTime? date, InventoryPlus.Sync.SyncObject syncObj, int syncModule, int syncOperations, string path) { }   // SyncService.cs:212
    public object GetObjectSyncModel(string id, dynamic arg1, Business.Data.Constants.SyncModule module, Business.Data.Constants.SyncOperations operations, string sQL) => default;   // SyncService.cs:190
}
