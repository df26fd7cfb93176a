// Members 007's code calls that no file of the first commit defines, written from their callers (names, parameter
// and result types from the calling code; "sites" name the callers). Where the callers do not show the logic the
// member keeps a default body (auto-property, default result); resource texts go through ResourceText (the key).
// OWN:InventoryPlus.Views.CustomControl.UCCustomFields   sites: 
namespace InventoryPlus.Views.CustomControl {
partial class UCCustomFields {
    internal enumCustomFieldTypeGroup enumCustomFieldType { get; set; } = new enumCustomFieldTypeGroup();   // UCCustomFields.xaml.cs:48, UCCustomFields.xaml.cs:48, UCCustomFields.xaml.cs:49
    public partial class enumCustomFieldTypeGroup {
        public dynamic CompanyMaster { get; set; }
        public dynamic CompanyMaster_OtherProperties { get; set; }
        public dynamic Customer_Master_ContactDetails { get; set; }
        public dynamic Customer_MasterDetails { get; set; }
        public dynamic EstimationDetails { get; set; }
        public dynamic EstimationDetails_OtherProperties { get; set; }
        public dynamic EstimationHeader { get; set; }
        public dynamic EstimationHeader_OtherProperties { get; set; }
        public dynamic ItemMaster { get; set; }
        public dynamic ItemMaster_OtherProperties { get; set; }
        public dynamic MaterialMovementDetails { get; set; }
        public dynamic MaterialMovementDetails_OtherProperties { get; set; }
        public dynamic MaterialMovementMaster { get; set; }
        public dynamic MaterialMovementMaster_OtherProperties { get; set; }
        public dynamic PurchaseDetails { get; set; }
        public dynamic PurchaseDetails_OtherProperties { get; set; }
        public dynamic PurchaseHeader { get; set; }
        public dynamic PurchaseHeader_OtherProperties { get; set; }
        public dynamic SalesDetails { get; set; }
        public dynamic SalesDetails_OtherProperties { get; set; }
        public dynamic SalesHeader { get; set; }
        public dynamic SalesHeader_Extra1 { get; set; }
        public dynamic SalesHeader_Extra3 { get; set; }
        public dynamic SalesHeader_OtherProperties { get; set; }
        public dynamic StockJournalDetails { get; set; }
        public dynamic StockJournalDetails_OtherProperties { get; set; }
        public dynamic StockJournalHeader { get; set; }
        public dynamic StockJournalHeader_OtherProperties { get; set; }
        public dynamic SuppliersMaster { get; set; }
        public dynamic SuppliersMaster_OtherProperties { get; set; }
        public dynamic Voucher { get; set; }
        public dynamic Voucher_OtherProperties { get; set; }
        public dynamic WorkOrderDetails { get; set; }
        public dynamic WorkOrderDetails_OtherProperties { get; set; }
        public dynamic WorkOrderHeader { get; set; }
        public dynamic WorkOrderHeader_OtherProperties { get; set; }
    }
}
}
