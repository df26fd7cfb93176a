// InventoryPlus constants and enumerations, written from their callers (001, 007, 008).
using System;
using System.Collections.Generic;
using System.Collections.ObjectModel;

namespace Business.Data
{
    public static partial class Constants
    {
        public static string ACCESS_DENY_MSG { get; set; }
        public static string APP_TITLE { get; set; }
        /// <summary>The backup-schedule service (a setting; this machine unless the program's config names another).</summary>
        public static string BackupScheduleBaseUrl { get; set; } = System.Configuration.ConfigurationManager.AppSettings["BackupScheduleBaseUrl"] ?? "http://127.0.0.1/backupschedule";
        public static string AUDIT_TRIAL_EDIT_ROW { get; set; }
        public static string ClientCode { get; set; } = System.Configuration.ConfigurationManager.AppSettings["ClientCode"] ?? "";
        public static decimal? CREDIT_PAYMENT_MODE { get; set; }
        public static string CURRENCY_SYMBOL { get; set; }
        public static int CheckIntervalInMinutes { get; set; }
        public static int DELETE { get; set; }
        public static string DELETE_CONFIRM_MSG { get; set; }
        public static decimal? Dbdefaultnull { get; set; }
        // the save kinds LocationsDlg and BranchInfoDlg pass: new 1, edit 2, delete 3
        public static int FORM_DELETE { get; set; } = 3;
        public static int FORM_EDIT { get; set; } = 2;
        public static int FORM_NEW { get; set; } = 1;
        public static string INVALID_ITEM_MSG { get; set; }
        public static string INVALID_QTY_MSG { get; set; }
        public static string INVALID_UNIT_MSG { get; set; }
        public static string INVENTORY_DATE_FORMAT { get; set; }
        public static string InvPlusWeb { get; set; }
        public static Business.Data.Constants.MembershipType LoginUserMembership { get; set; }
        public static string ModuleType_SaleEntry { get; set; }
        public static string MSG_CONFIRM_SAVE_LAYOUT { get; set; }
        public static string NEW_DOCUMENT_SNO { get; set; }
        public static string PERMISSION_MESSAGE { get; set; }
        public static string PURCHASE_INVOICE_TYPE { get; set; }
        public static string PURCHASE_RETURN_INVOICE_TYPE { get; set; }
        public static string PaymentScreen_CashTransaction { get; set; }
        public static string SALES_INVOICE_TYPE { get; set; }
        public static string SALES_RETURN_AUDIT { get; set; }
        public static string SALES_RETURN_INVOICE_TYPE { get; set; }
        public static string SAVE_CONFIRM_MSG { get; set; }
        public static string SAVE_LAYOUT_CONFIRM_MSG { get; set; }
        public static int ServiceItemType { get; set; }
        public static string SQLDateTimeFormat { get; set; }
        public static string StockOffStatus { get; set; }
        public static string StockOnStatus { get; set; }
        public static string TABLE_LOG_AUDIT_TRIAL { get; set; }
        public static string TAB_LOCATIONS { get; set; }
        public static string TRANSACTION_TYPE_LOCATION { get; set; }
        public static bool TRANS_UPDATE { get; set; } = true;
        // BOM save kinds: ItemsBOM passes CHAR_D / CHAR_S / CHAR_E ('D', 'S', 'E') and BOMItemsViewModel.SaveBOM compares them with these.
        public const int _DELETE_ = 'D';
        public const int _INSERT_ = 'S';
        public const int _UPDATE_ = 'E';
        public static int printMode_BlackAndWHite { get; set; }
        public enum ItemSearchField { All, BARCODE, Barcode, Code, Description, ExpirationDays, ITEM_CODE, Name, SpecialCode }
        public enum DataBaseType { CSV, LocalDataBase, LocalNetworkDataBase, LocalServerDataBase, MSACCESS, PostgreSql, SQL_Server, SQLite }
        public enum SyncModule { Adjustment, Bank, Barcode, Brokerage, Bundle, Cash, Contra, CreditNoteHeader, CustomerMaster, Damage, Dealers, DebitNoteHeader, DiscountCoupon, Discount_Setup, Employees, Estimation, Expense, GST, Heads, Incoming_StockTransfer, Inventory_Module, ItemCategory, ItemGroup, Item_Group, Items, JV, LOCATIONS, Locations, MaterialIn, MaterialOut, OnAccount, Outgoing_StockTransfer, PORequest, POS, POSOrder, Payment, PaymentMode, Paymentmode, PosInvoiceHeader, PosStockHeader, PriceInformations, PriceList, Purchase, PurchaseInvoiceHeader, Purchase_Debit_Credit_Note, SRV_UnitType, STOCK_JOURNAL, SaleInvoiceHeader, Sales, SalesReturn, ServiceSchedule, Services_Module, StockAdjustment, StockTransfer, StockVerification, Suppliers, TaxInformations, Taxinformation, Traders, UnitTypes, Unit_type, User, Users, VoucherEntry, WorkOrder }
        public enum SyncOperations { Add, C, Create, D, DELETE, Delete, EDIT, Edit, INSERT, Insert, Modify, NEW, New, Save, U, UPDATE, Update, Upsert }
        public enum StockType { AdditionalCost }
        public enum ServiceScheduleType { RECURRING }
        // LicenseManager.GetMembershipType gives 0 for an unregistered copy and 1…3 for the tiers CanUseFeature ranks
        // upwards (Basic, Standard, Premium); the other names its callers compare with follow.
        public enum MembershipType { None, Basic, Standard, Premium, BarCode, Community, Free, Full, Month, MultiTenant, NonBlades, Pro, Quavelor, ServiceCalendarAndSmartClient, Trial, User }
        public enum AccessRights { ADD_ESTIMATION, ADMIN, AccessRight, AccountDetails, AccountEdit, Accounting, Add, AddInventory, AddNewEdit, AddNewItem, AddReport, AddTransaction, Admin, Administrator, AllowEditSellingPriceInSalesWithoutRole, BackUp, BranchInfo, CanAdd, CanAdminEntity, CanAdminEntityOnly, CanCancelAuditLog, CanCancelCountryOriginLog, CanCompleteAuditLog, CanCompleteCountryOriginLog, CanConfigure, CanCreateVoucher, CanDownload, CanEditAcceptedStatus, CanImportInventory, CanImportInventoryCounts, CanImportOrderProducts, CanInventoryCounts, CanModify, CanModifySetting, CanModifyVoucher, CanReportLate, CanTakePicturesFromCamera, CanTransferDocument, CanTransferOut, CanUpload, CanView3PLExchange, CanViewAdministration, CanViewAllEntities, CanViewAuditLog, CanViewCheckInOuts, CanViewCountryOriginLog, CanViewMissingPO, CanViewProductQuantity, CanViewPurchaseTransferInventory, CanViewVoucher, CashCustomerRestricted, CheckAll, CheckLocal, ClearTransaction, CreateBOM, CurrentUser, CustomerAndSupplier, DELETE, DESIGN_A4_REPORT, Dashboard, Delete, DeleteBOMItem, DeleteItems, DesignerFunction, EDIT, EDIT_ESTIMATION, ENABLE_SALEPRICE_FIELDS, Edit, EditInventory, EditItems, EnableBatchSelection, Estimations, ForceLocation, Full, HeadCreation, Insert, Inventory, InventoryConfirm, InventoryUpdate, InvoiceDelete, InvoiceReport, IsAdmin, IssueItems, ItemBulkDelete, ItemGroupsAdd, ItemGroupsEdit, Items, ItemsDelete, ItemsQuickLinkAccess, ItemsSave, LimitedStockValueView, LimitedStockbookView, ManageCashCustomer, ManageCashCustomerAdd, ManageCashCustomerDelete, ManageCashCustomerEdit, ManageDatabase, ManagePurchase, MaterialIn, MaterialIssue, Modify, ModifyJournal, NoAcceess, Notes, OrderManagement, PRICE_INFORMATION, PRINT, Payments, Print, PrintSales, PrintWorkOrder, Purchase, PurchaseControlAll, PurchaseControlLocal, PurchaseOrderAdd, PurchaseOrderList, PurchaseOrderModify, PurchaseOrderView, PurchaseOrder_AllowAdd, PurchaseOrder_AllowEdit, PurchaseOrder_AllowView, Purchase_EditExistingRecord, Purchase_NewRecord, ReportGroups, Reports, Restore, SALESPRICE_UPDATE, SALES_COMMISSION, SALE_ADMIN, Sales, SalesContributorUpdateAccess, SalesEntry, SalesViewAccess, SaveApproved, SaveJournal, Scheduler, Servicing, SetStockVerified, Settings, StockAdjustments, StockJournal, StockManagement, TableManagement, Traders, TransferItems, TransferPlusAdd, TransferPlusEdit, UPDATE_SYSTEM_INFORMATION, USERS_ADMIN, Update, UpdateInventory, UserModule, Users, VIEW_ESTIMATION, VIEW_SALES, View, ViewAllLocations, ViewStockVerified, WorkOrders, YouCantCheckOutIfNoApplicabilityAvailable }
        public enum AuditOperations { Add, Delete, Insert, Update, UpdateRecord }
        public enum TransactionType { Settings }
        public enum Active { Yes }
        public static partial class TransactionAdditional
        {
            public static int None { get; set; }
        }
        public enum StockRegisterType { CASH, MATERIAL_MOVEMENT, MaterialIn, Material_transfer_in, PhysicalStock, RAW_MATERIAL, STOCK_OUT, STOCK_VERIFICATION }
        public static partial class PredefinedLedger
        {
        }
        public enum RecordState { Delete, Edit, New }
        public enum CustomFieldMasterFieldNumbers { AccountsGeneral }
        public enum CustomFieldMasterType { Object }
        public enum FieldMask { Date, Decimal, None, Text, TextList }
        public static partial class ColumnNames
        {
            public static string Barcode { get; set; }
            public static string BatchNumber { get; set; }
            public static string IsAutoGenerate { get; set; }
            public static string IsCostUpdate { get; set; }
            public static string IsLowestCost { get; set; }
            public static string IsSupplierExpired { get; set; }
            public static string ItemCode { get; set; }
            public static string ItemName { get; set; }
            public static string Quantity { get; set; }
            public static string Unit { get; set; }
        }
        public static partial class Strings
        {
            public static string ADD_CONFIRM_BRO { get; set; }
            public static string AccessDenied { get; set; }
            public static string BatchSeparator { get; set; }
            public static string BrokerAlreadyExist { get; set; }
            public static string BrokerAssociationMessage { get; set; }
            public static string BrokerEditWarning { get; set; }
            public static string BrokerTypeMessage { get; set; }
            public static string BrokerValidation { get; set; }
            public static string CONFIRM_ADD { get; set; }
            public static string CONFIRM_DELETE { get; set; }
            public static string CONFIRM_DELETE_BRO { get; set; }
            public static string CONFIRM_UPDATE_BRO { get; set; }
            public static string ClearBatchPrompt { get; set; }
            public static string Connector { get; set; }
            public static string MessageBoxTitle { get; set; }
            public static string Purchase { get; set; }
            public static string PurchaseReturn { get; set; }
            public static string ReloadAccountsConfirm { get; set; }
        }
        public static partial class Errors
        {
            public static string BatchExists { get; set; }
            public static string BatchNumberExists { get; set; }
            public static string BatchNumberExistsForRow { get; set; }
            public static string SameBatchNumberAlreadyExists { get; set; }
        }
        public static partial class Resource
        {
            public static long ExceededAllowedBatchNumberCount { get; set; }
            public static string Prompt { get; set; }
            public static string SystemInformation { get; set; }
        }
        public enum PurchaseType { PURCHASE, PURCHASE_RETURN }
        public enum DisplayCustomer { Clients, Contacts, None, Sundry }
        public static partial class PrintLayout
        {
            public static long MaterialTransferIn { get; set; }
            public static long MaterialTransferOut { get; set; }
        }
        public enum UserTypes { Authenticated_Users, Customers, Developer, Employee, Supplier, Suppliers }
        public static string USR__REPORT_STOCK_SUMMARY { get; set; }
        public static string USR_ADDITIONAL_STOCK_SUMMARY__HIDE_LOCATION_COL { get; set; }
        public static string USR_ADDITIONAL_STOCK_SUMMARY__HIDE_VALUE_IN_REPORT { get; set; }
        public enum VoucherType { PURCHASE_DEBIT, Sales_Invoice }
        public enum ModuleTypes { Enquiry, Estimation, SaleEntry, Sales, SalesOrder, _WorkOrder }
        public enum ImportLog { Error, Exception, Exceptions, Info, Information, Informations, NotValid, Warnigs, Warning }
        public enum ItemGroupType { ITEM }
        // a group's stock type: the groups window's Stock Type list (Item_groups.sgi_stock_type), numbered from 1, 0 being none chosen
        public enum InventoryType { Goods = 1, Inventory, NonBlades, NonBladesService, Quantity, Service }
        public enum Reference_Type { Product }
        // a schedule's frequency, numbered as ScheduledReports.ScheduleFrequency and the ScheduleFrequency rows
        public enum ScheduleFrequency { OneTime, Hourly, Daily, Weekly, Monthly }
        public enum ScheduleStatus { Active }
        // the tables the scheduling statements name by a member's own name (TableNames.ScheduledReports.ToString())
        public enum TableNames { ScheduledReports }
        public enum ReportStatus { Running }
        public static partial class BusinessSettings
        {
        }
        public static partial class GrantDeleteMessages
        {
            public static string InstanceDelete { get; set; }
        }
        public enum LayoutScreen { Sales }
        // ItemsCategoryViewModel.SaveCategory reads 1 as a new category, 4 as an edit and 7 as a delete.
        public enum DbOprType { DELETE = 7, INSERT = 1, UPDATE = 4 }
        public static partial class Module
        {
            public static long OnlineReportAppId { get; set; }
            public static string OnlineReportHub { get; set; }
            public static string OnlineReportSubDir { get; set; }
            public static long OnlineReportUserId { get; set; }
        }
        public static partial class Behaviour
        {
            public static string OperationSuccessfull { get; set; }
        }
        public enum GroupType { DIRECT_INCOME, FIXED_ASSET, PURCHASE }
        public enum ProductBatchAutoGenerateFormat { UserDefinedType }
        public enum WorkOrderStatus {  }
        public enum BOM_Type {  }
        public enum CostingMethod {  }
        public static partial class ItemBundleGridViewResourceKeys
        {
            public static string DISCOUNT_AMOUNT { get; set; }
            public static string DISCOUNT_PERCENTAGE { get; set; }
            public static string QTY { get; set; }
        }
        public static partial class SalesJournalType
        {
            public const string CSH = nameof(CSH);
        }
        public enum BrokerageType {  }
    }
}
