// Members 007's code calls that no file of the first commit defines, written from their callers (names, parameter
// and result types from the calling code; "sites" name the callers). Where the callers do not show the logic the
// member keeps a default body (auto-property, default result); resource texts go through ResourceText (the key).
// OWN:InventoryPlus.Service.InventoryService.AsyncLoaders   sites: 
namespace InventoryPlus.Service {
partial class InventoryService {
partial class AsyncLoaders {
    public dynamic _unittype { get; set; }   // InventoryService.LoadersAndMatchers.cs:79, InventoryService.LoadersAndMatchers.cs:81
    public System.Exception bundleException { get; set; }   // InventoryService.LoadersAndMatchers.cs:33
    public dynamic groups { get; set; }   // InventoryService.LoadersAndMatchers.cs:61, InventoryService.LoadersAndMatchers.cs:63
    public System.Exception groupsException { get; set; }   // InventoryService.LoadersAndMatchers.cs:67
    public dynamic itemBundle { get; set; }   // InventoryService.LoadersAndMatchers.cs:25, InventoryService.LoadersAndMatchers.cs:27
    public ownerGroup owner { get; set; } = new ownerGroup();   // InventoryService.LoadersAndMatchers.cs:21, InventoryService.LoadersAndMatchers.cs:27, InventoryService.LoadersAndMatchers.cs:34
    public partial class ownerGroup {
        public loggerGroup logger { get; set; } = new loggerGroup();
        public partial class loggerGroup {
            public void Debug(string p0) { }
            public void Error(System.Exception p0, string p1) { }
        }
    }
    public dynamic salesQuicklink { get; set; }   // InventoryService.LoadersAndMatchers.cs:43, InventoryService.LoadersAndMatchers.cs:44
    public System.Exception salesQuicklinkException { get; set; }   // InventoryService.LoadersAndMatchers.cs:48
    public long strSQL_Item_Bundle { get; set; }   // InventoryService.LoadersAndMatchers.cs:25
    public dynamic strSQL_Item_Bundle_End { get; set; }   // InventoryService.LoadersAndMatchers.cs:25
    public System.Exception unittypeException { get; set; }   // InventoryService.LoadersAndMatchers.cs:86
}
}
}
