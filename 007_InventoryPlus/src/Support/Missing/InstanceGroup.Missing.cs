// Members 007's code calls that no file of the first commit defines, written from their callers (names, parameter
// and result types from the calling code; "sites" name the callers). Where the callers do not show the logic the
// member keeps a default body (auto-property, default result); resource texts go through ResourceText (the key).
// OWN:InventoryPlus.Library.Literal.InstanceGroup   sites: 
namespace InventoryPlus.Library {
partial class Literal {
partial class InstanceGroup {
    internal dynamic Open { get; set; }   // RepositoryService.WorkOrdersAndBrokerage.cs:124
}
}
}
// OWN:InventoryPlus.Service.TCPComm.InstanceGroup   sites: 
namespace InventoryPlus.Service {
partial class TCPComm {
partial class InstanceGroup {
    internal void SaveConnectedClients(System.Collections.Generic.List<Business.Data.InvPlusClientsInfo> arg0) { }   // RepositoryService.cs:91, RepositoryService.cs:123, RepositoryService.cs:153
    internal void SendMessage(Business.Data.TCPMessage message, string iPaddress) { }   // RepositoryService.ItemsAndPurchases.cs:364
}
}
}
