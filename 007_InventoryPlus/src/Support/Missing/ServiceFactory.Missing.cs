// Members 007's code calls that no file of the first commit defines, written from their callers (names, parameter
// and result types from the calling code; "sites" name the callers). Where the callers do not show the logic the
// member keeps a default body (auto-property, default result); resource texts go through ResourceText (the key).
// OWN:InventoryPlus.Service.ServiceFactory   sites: 
namespace InventoryPlus.Service {
partial class ServiceFactory {
    internal static AppSettingsServiceGroup AppSettingsService { get; set; } = new AppSettingsServiceGroup();   // RepositoryServiceRouter.cs:446
    public partial class AppSettingsServiceGroup {
        public long CurrentBranchId { get; set; }
    }
    internal static BatchGroup Batch { get; set; } = new BatchGroup();   // PurchaseViewModel.LineItemAndSave.cs:249, PurchaseViewModel.LineItemAndSave.cs:263, PurchaseViewModel.LineItemAndSave.cs:327
    public partial class BatchGroup {
        public int Getbrn_no(string p0) => default;
    }
    internal static CommonServiceGroup CommonService { get; set; } = new CommonServiceGroup();   // PurchaseViewModel.CsvImportAndBillRows.cs:31
    public partial class CommonServiceGroup {
        // the columns of import templates, by a condition on FileTemplateDetails
        public System.Collections.Generic.List<Business.Data.FileTemplateDetails> GetFileTemplateDetails(string condition) =>
            System.Linq.Enumerable.ToList(RepositoryServiceRouter.Instance.GetFileTemplateDetails("select * from FileTemplateDetails " + condition));
    }
    internal static CompaniesGroup Companies { get; set; } = new CompaniesGroup();   // RepositoryService.LabelsAndFinancialYear.cs:100
    public partial class CompaniesGroup {
        public System.Collections.Generic.List<dynamic> Getcompany(long p0) => default;
    }
    internal static CompanyLocationSrvGroup CompanyLocationSrv { get; set; } = new CompanyLocationSrvGroup();   // SalesViewModel.BillPrintRows.cs:58, SalesViewModel.BillPrintRows.cs:59
    public partial class CompanyLocationSrvGroup {
        public string GetCompanyGSTByCompanyLocationId(long p0) => default;
        public string GetRetinnoByCompanyLocationId(long p0) => default;
    }
    internal static CoreGroup Core { get; set; } = new CoreGroup();   // PurchaseViewModel.LineItemAndSave.cs:433
    public partial class CoreGroup {
        public dynamic GetVoucherNo(int p0, long p1, dynamic p2) => default;
    }
    internal static CurrentUserInfoGroup CurrentUserInfo { get; set; } = new CurrentUserInfoGroup();   // CallSiteHolder.SyncData.cs:199, CallSiteHolder.SyncData.cs:199, CallSiteHolder.SyncData.cs:202
    public partial class CurrentUserInfoGroup {
        public dynamic Guid { get; set; }
        public dynamic UserCompanyGuid { get; set; }
    }
    internal static CustomerMasterGroup CustomerMaster { get; set; } = new CustomerMasterGroup();   // ManageCashCustomerDlg.cs:655, ManageCashCustomerDlg.cs:738
    public partial class CustomerMasterGroup {
        public Business.Data.Customer_Master ToCustomerMaster(Business.Data.Heads p0) => default;
    }
    internal static DapperConnGroup DapperConn { get; set; } = new DapperConnGroup();   // FinancialReportViewModel.cs:76, FinancialReportViewModel.cs:77, FinancialReportViewModel.cs:581
    public partial class DapperConnGroup {
        // the open company database
        public System.Data.IDbConnection Conn => InvPlusDbHelper.Instance.connection;
    }
    internal static DataManagerGroup DataManager { get; set; } = new DataManagerGroup();   // SalesViewModel.PaymentButtonsAndEstimate.cs:190
    public partial class DataManagerGroup {
        public dynamic UpdateMasterCollection(dynamic p0) => default;
    }
    internal static DBFactoryGroup DBFactory { get; set; } = new DBFactoryGroup();   // CallSiteHolder.SyncData.cs:31, CallSiteHolder.SyncData.cs:41, CallSiteHolder.SyncData.cs:71
    public partial class DBFactoryGroup {
        // the open company database, shared (the callers query it and leave it open)
        public System.Data.IDbConnection Connection => InvPlusDbHelper.Instance.Connection;
    }
    internal static DeleteGroup Delete { get; set; } = new DeleteGroup();   // CallSiteHolder.SyncData.cs:36, CallSiteHolder.SyncData.cs:66, CallSiteHolder.SyncData.cs:78
    public partial class DeleteGroup {
        public object BranchById(string p0) => default;
        public object BrokerageById(string p0) => default;
        public object BundleById(string p0) => default;
        public object DiscountCouponById(string p0) => default;
        public object EmployeeById(string p0) => default;
        public object EstimationById(string p0) => default;
        public object ItemById(string p0) => default;
        public object ItemCategoryById(string p0) => default;
        public object ItemGroupById(string p0) => default;
        public object PaymentModeById(string p0) => default;
        public object PriceListById(string p0) => default;
        public object SaleInvoiceHeaderById(string p0) => default;
        public object StockHeaderById(string p0) => default;
        public object TaxInformationById(string p0) => default;
        public object UomById(string p0) => default;
        public object WorkOrderById(string p0) => default;
    }
    internal static object Environment { get; set; }   // BrokerageViewModel.cs:148, BrokerageViewModel.cs:148
    internal static General_LedgerGroup General_Ledger { get; set; } = new General_LedgerGroup();   // FinancialReportViewModel.cs:91, FinancialReportViewModel.cs:97, FinancialReportViewModel.cs:580
    // the accounts' ledger: a head's balance over all branches and its transactions in a period (the provider's SQL helper
    // of the branch), and statements on the company database
    public partial class General_LedgerGroup {
        public Business.Data.General_Ledger GetLedgerBalanceForAllBranches(Business.Data.Heads head) => RepositoryServiceRouter.Instance.GetLedgerBalanceForAllBranches(head);
        public System.Collections.Generic.List<Business.Data.General_Ledger> GetGeneralledger(System.DateTime fromDate, Business.Data.Heads head, long branchId, System.DateTime toDate) => new BranchSqlHelper(branchId).getLedgerTransactions(head, fromDate, toDate);
        public bool Execute(string query) => RepositoryServiceRouter.Instance.Execute(query);
    }
    internal static GeneralManagerGroup GeneralManager { get; set; } = new GeneralManagerGroup();   // SalesViewModel.BillPrintRows.cs:207, SalesViewModel.BillPrintRows.cs:207, SalesViewModel.BillPrintRows.cs:208
    public partial class GeneralManagerGroup {
        public UserRightProfileSrvGroup UserRightProfileSrv { get; set; } = new UserRightProfileSrvGroup();
        public partial class UserRightProfileSrvGroup {
            public GetUserRightByIdGroup GetUserRightById(long p0) => new GetUserRightByIdGroup();
            public partial class GetUserRightByIdGroup {
                public PersonGroup Person { get; set; } = new PersonGroup();
                public partial class PersonGroup {
                    public dynamic Name { get; set; }
                    public string NamePrefix { get; set; }
                }
            }
        }
    }
    internal static dynamic GetHealthStatus() => default;   // RepositoryService.MasterDataAndFactory.cs:310
    internal static object GetWindowViewPointSettings(InventoryPlus.Views.Inventory.StockJournal arg0, object dataContext) => default;   // StockJournal.xaml.cs:43
    internal static GlobalServiceGroup GlobalService { get; set; } = new GlobalServiceGroup();   // RepositoryService.CompanySettings.cs:248, RepositoryService.CompanySettings.cs:262
    public partial class GlobalServiceGroup {
        public string CompName { get; set; }
    }
    internal static HeadsServiceGroup HeadsService { get; set; } = new HeadsServiceGroup();   // RepositoryServiceRouter.cs:428, RepositoryServiceRouter.cs:429, RepositoryServiceRouter.cs:430
    public partial class HeadsServiceGroup {
        public Indirect_Expense_AccountGroup Indirect_Expense_Account() => new Indirect_Expense_AccountGroup();
        public partial class Indirect_Expense_AccountGroup {
            public string HeadType { get; set; }
        }
        public Indirect_Income_AccountGroup Indirect_Income_Account() => new Indirect_Income_AccountGroup();
        public partial class Indirect_Income_AccountGroup {
            public string HeadType { get; set; }
        }
        public Purchase_AccountGroup Purchase_Account() => new Purchase_AccountGroup();
        public partial class Purchase_AccountGroup {
            public string HeadType { get; set; }
        }
        public Sales_AccountGroup Sales_Account() => new Sales_AccountGroup();
        public partial class Sales_AccountGroup {
            public string HeadType { get; set; }
        }
    }
    internal static InventoryPlusGroup InventoryPlus { get; set; } = new InventoryPlusGroup();   // MaterialInRegister.xaml.cs:38, MaterialInRegister.xaml.cs:42, MaterialInRegister.xaml.cs:161
    public partial class InventoryPlusGroup {
        public long BranchId { get; set; }
        public dynamic InventoryPlusID { get; set; }
        public bool IsMultipleLocationApplicable() => default;
    }
    internal static ItemDataGroup ItemData { get; set; } = new ItemDataGroup();   // SalesViewModel.FindSale.cs:127
    public partial class ItemDataGroup {
        // the items of those ids
        public System.Collections.Generic.List<Business.Data.Items> GetItemByIds(System.Collections.Generic.IEnumerable<long?> ids) => System.Linq.Enumerable.ToList(RepositoryServiceRouter.Instance.GetItemByIds(System.Linq.Enumerable.Select(System.Linq.Enumerable.Where(ids, i => i.HasValue), i => i.Value)));
    }
    internal static ItemServicesGroup ItemServices { get; set; } = new ItemServicesGroup();   // PurchaseViewModel.LineItemAndSave.cs:458
    public partial class ItemServicesGroup {
        // saves the purchase, its header and lines, through the repository's PurchaseSave: a new purchase (h_id 0) takes
        // the next h_id, a stored one is written anew in place of its old rows; each line stands under the header's h_id
        // (PurchaseInvoiceID). (true, null) when saved, else (false, the error).
        public System.Threading.Tasks.Task<System.Tuple<bool, string>> insertOrUpdatePurchaseTransactions(Business.Data.Purchase_header header, System.Collections.ObjectModel.ObservableCollection<Business.Data.Purchase_invoice> lines, int saveType, bool p3) => System.Threading.Tasks.Task.Run(() => {
            try {
                string deleteQuery = "";
                if (header.h_id == 0)
                    header.h_id = System.Linq.Enumerable.First(RepositoryServiceRouter.Instance.QueryLong("select coalesce(max(h_id), 0) + 1 from Purchase_header"));
                else
                    deleteQuery = $"delete from Purchase_invoice where PurchaseInvoiceID = {header.h_id}; delete from Purchase_header where h_id = {header.h_id}";
                foreach (var line in lines)
                    line.PurchaseInvoiceID = header.h_id;
                header.purchase_invoice = System.Linq.Enumerable.ToList(lines);
                return System.Tuple.Create(RepositoryServiceRouter.Instance.PurchaseSave(deleteQuery, header, ""), (string)null);
            } catch (System.Exception ex) {
                return System.Tuple.Create(false, ex.Message);
            }
        });
    }
    internal static QueryShopServiceGroup QueryShopService { get; set; } = new QueryShopServiceGroup();   // SalesViewModel.FindSale.cs:205
    public partial class QueryShopServiceGroup {
        public dynamic GetServiceScheduleAsync(dynamic p0) => default;
    }
    internal static SalesGroup Sales { get; set; } = new SalesGroup();   // PurchaseViewModel.LineItemAndSave.cs:379, PurchaseViewModel.LineItemAndSave.cs:428, PurchaseViewModel.LineItemAndSave.cs:480
    public partial class SalesGroup {
        public dynamic Continue_session() => default;
        public void updateImageFile(dynamic p0, string p1) { }
    }
    internal static SalesServiceGroup SalesService { get; set; } = new SalesServiceGroup();   // SalesViewModel.FindSale.cs:35, SalesViewModel.FindSale.cs:54, SalesViewModel.FindSale.cs:73
    public partial class SalesServiceGroup {
        public System.Collections.Generic.List<dynamic> GetSales_Header(dynamic p0) => default;
        public System.Collections.Generic.List<Business.Data.Sales_Ledger> GetSales_Ledger(object p0) => new System.Collections.Generic.List<Business.Data.Sales_Ledger>();
        public System.Collections.Generic.List<Business.Data.Sales_payment> GetSales_Payment(object p0) => new System.Collections.Generic.List<Business.Data.Sales_payment>();
    }
    internal static SettingsGroup Settings { get; set; } = new SettingsGroup();   // VoucherViewModel.cs:302
    public partial class SettingsGroup {
        public System.Collections.Generic.List<dynamic> Getdefaults(dynamic p0) => default;
    }
    internal static TransactionGroup Transaction { get; set; } = new TransactionGroup();   // PurchaseViewModel.LineItemAndSave.cs:223, PurchaseViewModel.LineItemAndSave.cs:226, StockbookViewModel.StockSummary.cs:95
    public partial class TransactionGroup {
        public System.Collections.Generic.IEnumerable<Business.Data.stUnits> GetIssueVoucher_issue(long p0, dynamic p1, dynamic p2, int p3, int p4) => default;
        // the item's stock per batch for the period at the location of that name (locationName; "ALL" for every location)
        public dynamic StockReport(dynamic p0, dynamic item, System.DateTime fromDate, System.DateTime toDate, string locationName) => BranchSqlHelper.Instance.GetStockReports(item, fromDate, toDate, locationName);
    }
    internal static WcfClientGroup WcfClient { get; set; } = new WcfClientGroup();   // SalesViewModel.PaymentButtonsAndEstimate.cs:94, SalesViewModel.PaymentButtonsAndEstimate.cs:173, SalesViewModel.PaymentButtonsAndEstimate.cs:189
    public partial class WcfClientGroup {
        // the account head of that id
        public System.Threading.Tasks.Task<Business.Data.Heads> GetHeadsByIdAsync(long headId) => System.Threading.Tasks.Task.Run(() => RepositoryServiceRouter.Instance.GetHeadById(headId));
        public GetTraysGroup GetTrays() => new GetTraysGroup();
        public partial class GetTraysGroup {
            public System.Threading.Tasks.Task ContinueWith(System.Func<dynamic,dynamic> p0) => System.Threading.Tasks.Task.CompletedTask;
        }
        public void UploadEstimationHistory(dynamic p0) { }
    }
}
}
