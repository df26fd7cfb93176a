/*
 * Keeps one lazily created instance of each screen view model in static fields, hands it out
 * through getters, and tears that cache down together with other app-wide resources. Each getter
 * builds its view model through DevExpress ViewModelSource on the first call and returns the same
 * object afterwards, so every caller of one getter shares that view model's state. UnRegisterVM
 * clears every cached reference, and the next getter call then creates a fresh instance. Cleanup
 * runs a wider shutdown: it releases the cached sales bill report under its lock, drops other
 * static instances and caches, calls UnRegisterVM, then stops the repository host and client.
 */
using DevExpress.Mvvm.POCO;
using DevExpress.XtraReports.UI;
using InventoryPlus.Library;
using InventoryPlus.Service;
using InventoryPlus.Views;

namespace InventoryPlus.ViewModel
{
    public static partial class ViewModelFactory
    {

        /// <summary>
        /// Each field holds the single instance returned by its matching getter below; null means
        /// it has not been created yet or was cleared by UnRegisterVM.
        /// </summary>
        static MainViewModel _mainVM;
        static ItemDetailsViewModel _itemVM;
        static UnitViewModel _unitVM;
        static LocationsViewModel _locVM;
        static ItemsCategoryViewModel _icVM;
        static ItemsGroupsViewModel _igVM;
        static AnalysisViewModel _inventoryAnalysisVM;
        static BOMItemsViewModel _bomVM;

        static BrokerageViewModel _BrokerageVM;
        static SalesQuickLinkModel _SalesQuickLinkVM;
        static UsersViewModel _UsersVM;
        static DiscountViewModel _DiscountVM;
        static AccountInfoViewModel _AccountInfoVM;
        static TradersViewModel _TradersVM;
        static PurchaseOrderViewModel _PoVM;
        static PurchaseViewModel _PurchaseVM;

        static WorkOrderViewModel _WorkOrderVM;
        static MaterialMovementViewModel _MaterialMovementVM;
        static SalesViewModel _salesVM;
        static CustomerMasterViewModel _CustomerMasterVM;

        static EstimationViewModel _EstimationVM;
        static StockJournalViewModel _StockJournalVM;
        static StockVerificationViewModel _StockVerificationVM;

        static VoucherViewModel _VoucherVM;
        static SchedulingViewModel _SchedulingVM;
        static ReportConfigViewModel _reportConfigVM;

        static FinancialReportViewModel _financialReportVM;
        static ReportsViewModel _reportsVM;
        static StockbookViewModel _stockbookVM;
        static SettingsViewModel _settingsVM;
        static GeneralLedgerViewModel _generalLedgerVM;



        /// <summary>
        /// ViewModelSource.Create returns a DevExpress POCO proxy generated at run time, which
        /// supplies property change notification and commands for the view model; an object built
        /// with plain new would not be that proxy, so screens get their instance here.
        /// </summary>
        public static MainViewModel GetMainViewModel()
        {
            // The loop repeats Create until the field holds a value, so the method does not return
            // null; once the field is set the condition fails at once and the cached object comes
            // back. If Create throws, the field stays null and the next call tries again.
            while (_mainVM == null)
                _mainVM = ViewModelSource.Create(() => new MainViewModel());
            return _mainVM;
        }
        /// <summary>
        /// Same lazy pattern as the getter above: first call creates and stores, every later call
        /// returns the stored object until UnRegisterVM runs.
        /// </summary>
        public static ItemDetailsViewModel GetItemDetailsViewModel()
        {
            while (_itemVM == null)
                _itemVM = ViewModelSource.Create(() => new ItemDetailsViewModel());
            return _itemVM;
        }

        public static UnitViewModel GetUnitViewModel()
        {
            while (_unitVM == null)
                _unitVM = ViewModelSource.Create(() => new UnitViewModel());
            return _unitVM;
        }

        public static LocationsViewModel GetLocationsViewModel()
        {
            while (_locVM == null)
                _locVM = ViewModelSource.Create(() => new LocationsViewModel());
            return _locVM;
        }

        public static ItemsCategoryViewModel GetItemsCategoryViewModel()
        {
            while (_icVM == null)
                _icVM = ViewModelSource.Create(() => new ItemsCategoryViewModel());
            return _icVM;
        }

        public static ItemsGroupsViewModel GetItemsGroupsViewModel()
        {
            while (_igVM == null)
                _igVM = ViewModelSource.Create(() => new ItemsGroupsViewModel());
            return _igVM;
        }

        public static AnalysisViewModel GetAnalysisViewModel()
        {
            while (_inventoryAnalysisVM == null)
                _inventoryAnalysisVM = ViewModelSource.Create(() => new AnalysisViewModel());
            return _inventoryAnalysisVM;
        }


        /// <summary>
        /// The bill of materials screen shares one view model, so any selection or edit state in it
        /// survives switching away and back until the cache is cleared.
        /// </summary>
        public static BOMItemsViewModel GetBOMItemsViewModel()
        {
            while (_bomVM == null)
                _bomVM = ViewModelSource.Create(() => new BOMItemsViewModel());
            return _bomVM;
        }

        public static BrokerageViewModel GetBrokerageViewModel()
        {
            while (_BrokerageVM == null)
                _BrokerageVM = ViewModelSource.Create(() => new BrokerageViewModel());
            return _BrokerageVM;
        }
        /// <summary>
        /// The returned type is a model class, but it is cached and created through ViewModelSource
        /// exactly like the view models.
        /// </summary>
        public static SalesQuickLinkModel GetSalesQuickLinkModel()
        {
            while (_SalesQuickLinkVM == null)
                _SalesQuickLinkVM = ViewModelSource.Create(() => new SalesQuickLinkModel());
            return _SalesQuickLinkVM;
        }
        public static UsersViewModel GetUsersViewModel()
        {
            while (_UsersVM == null)
                _UsersVM = ViewModelSource.Create(() => new UsersViewModel());
            return _UsersVM;
        }
        public static DiscountViewModel GetDiscountViewModel()
        {
            while (_DiscountVM == null)
                _DiscountVM = ViewModelSource.Create(() => new DiscountViewModel());
            return _DiscountVM;
        }
        public static AccountInfoViewModel GetAccountInfoViewModel()
        {
            while (_AccountInfoVM == null)
                _AccountInfoVM = ViewModelSource.Create(() => new AccountInfoViewModel());
            return _AccountInfoVM;
        }
        public static TradersViewModel GetTradersViewModel()
        {
            while (_TradersVM == null)
                _TradersVM = ViewModelSource.Create(() => new TradersViewModel());
            return _TradersVM;
        }
        public static PurchaseOrderViewModel GetPurchaseOrderViewModel()
        {
            while (_PoVM == null)
                _PoVM = ViewModelSource.Create(() => new PurchaseOrderViewModel());
            return _PoVM;
        }
        public static PurchaseViewModel GetPurchaseViewModel()
        {
            while (_PurchaseVM == null)
                _PurchaseVM = ViewModelSource.Create(() => new PurchaseViewModel());
            return _PurchaseVM;
        }

        /// <summary>
        /// Work order and material movement getters follow the same create-once rule; a caller that
        /// needs a reset must go through UnRegisterVM.
        /// </summary>
        public static WorkOrderViewModel GetWorkOrderViewModel()
        {
            while (_WorkOrderVM == null)
                _WorkOrderVM = ViewModelSource.Create(() => new WorkOrderViewModel());
            return _WorkOrderVM;
        }

        public static MaterialMovementViewModel GetMaterialMovementViewModel()
        {
            while (_MaterialMovementVM == null)
                _MaterialMovementVM = ViewModelSource.Create(() => new MaterialMovementViewModel());
            return _MaterialMovementVM;
        }

        public static EstimationViewModel GetEstimationViewModel()
        {
            while (_EstimationVM == null)
                _EstimationVM = ViewModelSource.Create(() => new EstimationViewModel());
            return _EstimationVM;
        }

        public static StockJournalViewModel GetStockJournalViewModel()
        {
            while (_StockJournalVM == null)
                _StockJournalVM = ViewModelSource.Create(() => new StockJournalViewModel());
            return _StockJournalVM;
        }

        public static StockVerificationViewModel GetStockVerificationViewModel()
        {
            while (_StockVerificationVM == null)
                _StockVerificationVM = ViewModelSource.Create(() => new StockVerificationViewModel());
            return _StockVerificationVM;
        }


        public static VoucherViewModel GetVoucherViewModel()
        {
            while (_VoucherVM == null)
                _VoucherVM = ViewModelSource.Create(() => new VoucherViewModel());
            return _VoucherVM;
        }
        public static SchedulingViewModel GetSchedulingViewModel()
        {
            while (_SchedulingVM == null)
                _SchedulingVM = ViewModelSource.Create(() => new SchedulingViewModel());
            return _SchedulingVM;
        }
        /// <summary>
        /// Report configuration, financial report and general reports each keep their own cached
        /// instance, so they do not share state with one another.
        /// </summary>
        public static ReportConfigViewModel GetReportConfigViewModel()
        {
            while (_reportConfigVM == null)
                _reportConfigVM = ViewModelSource.Create(() => new ReportConfigViewModel());
            return _reportConfigVM;
        }
        public static FinancialReportViewModel GetFinancialReportViewModel()
        {
            while (_financialReportVM == null)
                _financialReportVM = ViewModelSource.Create(() => new FinancialReportViewModel());
            return _financialReportVM;
        }
        public static ReportsViewModel GetReportsViewModel()
        {
            while (_reportsVM == null)
                _reportsVM = ViewModelSource.Create(() => new ReportsViewModel());
            return _reportsVM;
        }
        public static StockbookViewModel GetStockbookViewModel()
        {
            while (_stockbookVM == null)
                _stockbookVM = ViewModelSource.Create(() => new StockbookViewModel());
            return _stockbookVM;
        }
        public static SettingsViewModel GetSettingsViewModel()
        {
            while (_settingsVM == null)
                _settingsVM = ViewModelSource.Create(() => new SettingsViewModel());
            return _settingsVM;
        }
        public static GeneralLedgerViewModel GetGeneralLedgerViewModel()
        {
            while (_generalLedgerVM == null)
                _generalLedgerVM = ViewModelSource.Create(() => new GeneralLedgerViewModel());
            return _generalLedgerVM;
        }
        /// <summary>
        /// SalesViewModel also owns a static report cache that Cleanup disposes separately; because
        /// that cache is static on the class, clearing _salesVM alone does not release it.
        /// </summary>
        public static SalesViewModel GetSalesViewModel()
        {
            while (_salesVM == null)
                _salesVM = ViewModelSource.Create(() => new SalesViewModel());
            return _salesVM;
        }
        public static CustomerMasterViewModel GetCustomerMasterViewModel()
        {
            while (_CustomerMasterVM == null)
                _CustomerMasterVM = ViewModelSource.Create(() => new CustomerMasterViewModel());
            return _CustomerMasterVM;
        }

        /// <summary>
        /// Sets all thirty-one cached fields to null without disposing the objects they held, so
        /// the next call to any getter builds a new instance. Objects already handed out stay alive
        /// as long as something else refers to them.
        /// </summary>
        public static void UnRegisterVM()
        {
            // The main view model is cleared too, so a caller must fetch it again after this
            // method rather than keep using a stored reference.
            _mainVM = null;
            _itemVM = null;
            _unitVM = null;
            _locVM = null;
            _icVM = null;
            _igVM = null;
            _inventoryAnalysisVM = null;
            _bomVM = null;
          

            _BrokerageVM = null;
            _SalesQuickLinkVM = null;
            _UsersVM = null;
            _DiscountVM = null;
            _AccountInfoVM = null;
            _TradersVM = null;
            _PoVM = null;
            _PurchaseVM = null;

            _WorkOrderVM = null;
            _MaterialMovementVM = null;
            _salesVM = null;
            _CustomerMasterVM = null;

            _EstimationVM = null;
            _StockJournalVM = null;
            _StockVerificationVM = null;

            _VoucherVM = null;
            _SchedulingVM = null;
            _reportConfigVM = null;

            _financialReportVM = null;
            _reportsVM = null;
            _stockbookVM = null;
            _settingsVM = null;
            _generalLedgerVM = null;
        }

        public static void Cleanup()
        {
            #region Report
            // Any exception while releasing the report is swallowed, so the rest of the shutdown
            // steps below still run.
            try
            {
                // Taking the same static lock as SalesViewModel keeps the check, dispose and reset
                // from interleaving with other code that locks on it around the cached report.
                lock (SalesViewModel._staticReportLock)
                {
                    // The null check makes repeat calls harmless: after the first Cleanup the
                    // field is null and nothing is disposed twice.
                    if (SalesViewModel._cachedSalesBillReport != null)
                    {
                        // The report is disposed before its reference is dropped, so its resources
                        // are released now rather than left to the garbage collector.
                        SalesViewModel._cachedSalesBillReport.Dispose();
                        SalesViewModel._cachedSalesBillReport = null;
                    }
                }
            } catch { }
            #endregion
            // Dropping these static instances lets the objects they pointed to be collected once
            // nothing else refers to them.
            BranchSqlHelper.Instance = null;
            ItemsSearch.Instance = null;
            // ItemRates is disposed and then nulled only when present, so a second Cleanup call
            // skips this block.
            if (Utility.Instance.ItemRates != null)
            {
                Utility.Instance.ItemRates.Dispose();
                Utility.Instance.ItemRates = null;
            }

            // The view model cache is cleared after the shared helpers above are released and
            // before report and service caches are cleared.
            UnRegisterVM();

            // The loaded report is cleared through the current InvPlusDbHelper instance, which is
            // passed in as the argument.
            ReportLoader.ClearLoadedReport(InvPlusDbHelper.Instance);

            // Service-level caches are emptied so that data fetched before Cleanup is not served
            // to view models created afterwards.
            ServiceFactory.ClearAllCaches();

            // The dirty flag is reset so that no unsaved-changes state is left set after shutdown.
            Utility.Instance.IsDirty = false;
            AppStartup.DisposeAll();
            // The repository host is stopped first and the repository client is shut down in the
            // following call, both as the last steps of Cleanup.
            ServiceConnectionManager.Instance.StopRepositoryHost();
            ServiceConnectionManager.Instance.ShutdownRepositoryClient();
        }
    }
}
