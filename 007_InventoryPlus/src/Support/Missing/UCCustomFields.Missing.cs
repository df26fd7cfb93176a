// Members 007's code calls that no file of the first commit defines, written from their callers (names, parameter
// and result types from the calling code; "sites" name the callers). Where the callers do not show the logic the
// member keeps a default body (auto-property, default result); resource texts go through ResourceText (the key).
// OWN:InventoryPlus.Views.CustomControl.UCCustomFields   sites: 
namespace InventoryPlus.Views.CustomControl {
partial class UCCustomFields {
    // the custom fields' object types (Custom_field_master.ObjectType): each list of the screen takes one range, from a
    // base member to its last (UCCustomFields.xaml.cs:48-69), so a range's members follow each other
    internal enum enumCustomFieldType {
        ItemMaster = 1, ItemMaster_OtherProperties,
        SuppliersMaster, SuppliersMaster_OtherProperties,
        PurchaseHeader, PurchaseHeader_OtherProperties,
        PurchaseDetails, PurchaseDetails_OtherProperties,
        Customer_MasterDetails, Customer_Master_ContactDetails,
        CompanyMaster, CompanyMaster_OtherProperties,
        SalesHeader, SalesHeader_OtherProperties,
        SalesHeader_Extra1, SalesHeader_Extra3,
        SalesDetails, SalesDetails_OtherProperties,
        StockJournalHeader, StockJournalHeader_OtherProperties,
        StockJournalDetails, StockJournalDetails_OtherProperties,
        EstimationHeader, EstimationHeader_OtherProperties,
        EstimationDetails, EstimationDetails_OtherProperties,
        Voucher, Voucher_OtherProperties,
        WorkOrderHeader, WorkOrderHeader_OtherProperties,
        WorkOrderDetails, WorkOrderDetails_OtherProperties,
        MaterialMovementMaster, MaterialMovementMaster_OtherProperties,
        MaterialMovementDetails, MaterialMovementDetails_OtherProperties,
    }
}
}
