using CommonServiceLocator;
using GalaSoft.MvvmLight;
using GalaSoft.MvvmLight.Ioc;
namespace InventoryPlus.ViewModel
{
    /// <summary>
    /// This class contains static references to all the view models in the
    /// application and provides an entry point for the bindings.
    /// </summary>
    public partial class ViewModelLocator
    {
        /// <summary>
        /// Initializes a new instance of the ViewModelLocator class.
        /// </summary>
        public ViewModelLocator()
        {
            // Points ServiceLocator.Current at the SimpleIoc container. This must run before any
            // property getter below, because every getter resolves through ServiceLocator.Current.
            ServiceLocator.SetLocatorProvider(() => SimpleIoc.Default);

            // The screens are only registered here. SimpleIoc builds each one lazily, on the first
            // GetInstance call for its type.
            RegisterVM();
        }

        /// <summary>
        /// Gets the Main property.
        /// </summary>
        /// <value>
        /// The Main property value.
        /// </value>
        /// <remarks>
        /// Use this for Binding to the main screen.
        /// </remarks>
        public MainViewModel Main
        {
            get
            {
                // SimpleIoc caches the default instance, so every binding to Main shares one
                // object until Cleanup unregisters the type.
                return ServiceLocator.Current.GetInstance<MainViewModel>();
            }
        }

        /// <summary>
        /// Gets the Purchase property.
        /// </summary>
        /// <value>
        /// The Purchase property value.
        /// </value>
        /// <remarks>
        /// Purchase Voucher View Model
        /// </remarks>
        public PurchaseViewModel Purchase
        {
            get
            {
                // Purchase and Sales each keep one shared instance. Any state a user leaves on the
                // screen stays until Cleanup replaces it.
                return ServiceLocator.Current.GetInstance<PurchaseViewModel>();
            }
        }

        /// <summary>
        /// Gets the Sales property.
        /// </summary>
        /// <value>
        /// The Sales property value.
        /// </value>
        /// <remarks>
        /// Sales Voucher View Model
        /// </remarks>
        public SalesViewModel Sales
        {
            get
            {
                return ServiceLocator.Current.GetInstance<SalesViewModel>();
            }
        }   

        /// <summary>
        /// Gets the Voucher property.
        /// </summary>
        /// <value>
        /// The Voucher property value.
        /// </value>
        /// <remarks>
        /// Journal Voucher View Model
        /// </remarks>
        public VoucherViewModel Voucher
        {
            get
            {
                return ServiceLocator.Current.GetInstance<VoucherViewModel>();
            }
        }

        /// <summary>
        /// Gets the ItemsDetails property.
        /// </summary>
        /// <value>
        /// The ItemsDetails property value.
        /// </value>
        /// <remarks>
        /// Item View Model
        /// </remarks>
        public ItemDetailsViewModel ItemsDetails
        {
            get
            {
                // ItemsDetails and the other item screens share the lazy-singleton rule. A type
                // that is not registered here cannot be resolved, and the getter will fail.
                return ServiceLocator.Current.GetInstance<ItemDetailsViewModel>();
            }
        }

        /// <summary>
        /// Gets the ItemsGroupsUnits property.
        /// </summary>
        /// <value>
        /// The ItemsGroupsUnits property value.
        /// </value>
        /// <remarks>
        /// Item Group View Model
        /// </remarks>
        public ItemsGroupsViewModel ItemsGroupsUnits
        {
            get
            {
                return ServiceLocator.Current.GetInstance<ItemsGroupsViewModel>();
            }
        }

        /// <summary>
        /// Gets the Traders property.
        /// </summary>
        /// <value>
        /// The Traders property value.
        /// </value>
        /// <remarks>
        /// Trader View Model
        /// </remarks>
        public TradersViewModel Traders
        {
            get
            {
                return ServiceLocator.Current.GetInstance<TradersViewModel>();
            }
        }

        /// <summary>
        /// Gets the Users property.
        /// </summary>
        /// <value>
        /// The Users property value.
        /// </value>
        /// <remarks>
        /// User View Model
        /// </remarks>
        public UsersViewModel Users
        {
            get
            {
                return ServiceLocator.Current.GetInstance<UsersViewModel>();
            }
        }

        /// <summary>
        /// Gets the SalesQuickLink property.
        /// </summary>
        /// <value>
        /// The SalesQuickLink property value.
        /// </value>
        /// <remarks>
        /// SalesQuickLink View Model
        /// </remarks>
        public SalesQuickLinkModel SalesQuickLink
        {
            get
            {
                // The type name ends in Model rather than ViewModel, and the register and
                // unregister calls below use that exact name. All three places must change
                // together if the type is renamed.
                return ServiceLocator.Current.GetInstance<SalesQuickLinkModel>();
            }
        }

        /// <summary>
        /// Gets the Settings property.
        /// </summary>
        /// <value>
        /// The Settings property value.
        /// </value>
        /// <remarks>
        /// Settings Model
        /// </remarks>
        public SettingsViewModel Settings
        {
            get
            {
                return ServiceLocator.Current.GetInstance<SettingsViewModel>();
            }
        }

        /// <summary>
        /// Gets the Stockbook property.
        /// </summary>
        /// <value>
        /// The Stockbook property value.
        /// </value>
        /// <remarks>
        /// Stockbook Model
        /// </remarks>
        public StockbookViewModel Stockbook
        {
            get
            {
                return ServiceLocator.Current.GetInstance<StockbookViewModel>();
            }
        }

        /// <summary>
        /// Gets the GeneralLedger property.
        /// </summary>
        /// <value>
        /// The GeneralLedger property value.
        /// </value>
        /// <remarks>
        /// GeneralLedger Model
        /// </remarks>
        public GeneralLedgerViewModel GeneralLedger
        {
            get
            {
                return ServiceLocator.Current.GetInstance<GeneralLedgerViewModel>();
            }
        }

        /// <summary>
        /// Gets the AccountInfo property.
        /// </summary>
        /// <value>
        /// The AccountInfo property value.
        /// </value>
        /// <remarks>
        /// AccountInfo Model
        /// </remarks>
        public AccountInfoViewModel AccountInfo
        {
            get
            {
                return ServiceLocator.Current.GetInstance<AccountInfoViewModel>();
            }
        }

        /// <summary>
        /// Gets the Brokerage property.
        /// </summary>
        /// <value>
        /// The Brokerage property value.
        /// </value>
        /// <remarks>
        /// Brokerage Model
        /// </remarks>
        public BrokerageViewModel Brokerage
        {
            get
            {
                return ServiceLocator.Current.GetInstance<BrokerageViewModel>();
            }
        }

        /// <summary>
        /// Gets the UnitOfMeasures property.
        /// </summary>  
        public UnitViewModel UnitOfMeasures
        {
            get
            {
                // UnitOfMeasures resolves UnitViewModel. The property name and the type name
                // differ, so XAML bindings must use the property name.
                return ServiceLocator.Current.GetInstance<UnitViewModel>();
            }
        }

        /// <summary>
        /// Gets the DiscountVm property.
        /// </summary>
        /// <value>
        /// The DiscountVm property value.
        /// </value>
        /// <remarks>
        /// Discount Model
        /// </remarks>
        public DiscountViewModel DiscountVm
        {
            get
            {
                return ServiceLocator.Current.GetInstance<DiscountViewModel>();
            }
        }

        /// <summary>
        /// Gets the ReportsVm property.
        /// </summary>
        /// <value>
        /// The ReportsVm property value.
        /// </value>
        /// <remarks>
        /// Reports Model
        /// </remarks>
        public ReportsViewModel ReportsVm
        {
            get
            {
                return ServiceLocator.Current.GetInstance<ReportsViewModel>();
            }
        }
        
        /// <summary>
        /// Gets the StockJournalVm property.
        /// </summary>
        /// <value>
        /// The StockJournalVm property value.
        /// </value>
        /// <remarks>
        /// Stock Journal Model
        /// </remarks>
        public StockJournalViewModel StockJournalVm
        {
            get
            {
                return ServiceLocator.Current.GetInstance<StockJournalViewModel>();
            }
        }

        /// <summary>
        /// Gets the StockVerificationVm property.
        /// </summary>
        /// <value>
        /// The StockVerificationVm property value.
        /// </value>
        /// <remarks>
        /// Stock Verification Model
        /// </remarks>
        public StockVerificationViewModel StockVerificationVm
        {
            get
            {
                return ServiceLocator.Current.GetInstance<StockVerificationViewModel>();
            }
        }
        
        /// <summary>
        /// Gets the ReportConfigVm property.
        /// </summary>
        /// <value>
        /// The ReportConfigVm property value.
        /// </value>
        /// <remarks>
        /// Reports Configuration Model
        /// </remarks>
        public ReportConfigViewModel ReportConfigVm
        {
            get
            {
                return ServiceLocator.Current.GetInstance<ReportConfigViewModel>();
            }
        }

        /// <summary>
        /// Gets the FinancialReportVm property.
        /// </summary>
        /// <value>
        /// The FinancialReportVm property value.
        /// </value>
        /// <remarks>
        /// FinancialReportVm Model
        /// </remarks>
        public FinancialReportViewModel FinancialReportVm
        {
            get
            {
                return ServiceLocator.Current.GetInstance<FinancialReportViewModel>();
            }
        }

        /// <summary>
        /// Gets the SchedulingVm property.
        /// </summary>
        /// <value>
        /// The SchedulingVm property value.
        /// </value>
        /// <remarks>
        /// SchedulingVm Model
        /// </remarks>
        public SchedulingViewModel SchedulingVm
        {
            get
            {
                return ServiceLocator.Current.GetInstance<SchedulingViewModel>();
            }
        }

        /// <summary>
        /// Gets the BOMItemsVm property.
        /// </summary>
        /// <value>
        /// The BOMItemsVm property value.
        /// </value>
        /// <remarks>
        /// BOMItemsVm Model
        /// </remarks>
        public BOMItemsViewModel BOMItemsVm
        {
            get
            {
                return ServiceLocator.Current.GetInstance<BOMItemsViewModel>();
            }
        }

        /// <summary>
        /// Gets the EstimationVm property.
        /// </summary>
        /// <value>
        /// The EstimationVm property value.
        /// </value>
        /// <remarks>
        /// EstimationVm Model
        /// </remarks>
        public EstimationViewModel EstimationVm
        {
            get
            {
                return ServiceLocator.Current.GetInstance<EstimationViewModel>();
            }
        }

        /// <summary>
        /// Gets the LocationsVm property.
        /// </summary>
        /// <value>
        /// The LocationsVm property value.
        /// </value>
        /// <remarks>
        /// LocationsVm Model
        /// </remarks>
        public LocationsViewModel LocationsVm
        {
            get
            {
                return ServiceLocator.Current.GetInstance<LocationsViewModel>();
            }
        }

        /// <summary>
        /// Gets the ItemsCategoryVM property.
        /// </summary>
        /// <value>
        /// The ItemsCategoryVM property value.
        /// </value>
        /// <remarks>
        /// Item Category View Model
        /// </remarks>
        public ItemsCategoryViewModel ItemsCategoryVM
        {
            get
            {
                return ServiceLocator.Current.GetInstance<ItemsCategoryViewModel>();
            }
        }

        /// <summary>
        /// Gets the AnalysisVM property.
        /// </summary>
        /// <value>
        /// The AnalysisVM property value.
        /// </value>
        /// <remarks>
        /// Analysis View Model
        /// </remarks>
        public AnalysisViewModel AnalysisVM
        {
            get
            {
                return ServiceLocator.Current.GetInstance<AnalysisViewModel>();
            }
        }

        /// <summary>
        /// Gets the WorkOrderVM property.
        /// </summary>
        /// <value>
        /// The WorkOrderVM property value.
        /// </value>
        /// <remarks>
        /// WorkOrder View Model
        /// </remarks>
        public WorkOrderViewModel WorkOrderVM
        {
            get
            {
                return ServiceLocator.Current.GetInstance<WorkOrderViewModel>();
            }
        }

        /// <summary>
        /// Gets the MaterialMovementVM property.
        /// </summary>
        /// <value>
        /// The MaterialMovementVM property value.
        /// </value>
        /// <remarks>
        /// MaterialMovement View Model
        /// </remarks>
        public MaterialMovementViewModel MaterialMovementVM
        {
            get
            {
                return ServiceLocator.Current.GetInstance<MaterialMovementViewModel>();
            }
        }

        /// <summary>
        /// Gets the PurchaseOrderVM property.
        /// </summary>
        /// <value>
        /// The PurchaseOrderVM property value.
        /// </value>
        /// <remarks>
        /// Purchase Order View Model
        /// </remarks>
        public PurchaseOrderViewModel PurchaseOrderVM
        {
            get
            {
                return ServiceLocator.Current.GetInstance<PurchaseOrderViewModel>();
            }
        }

        /// <summary>
        /// Cleans up this instance.
        /// </summary>
        public static void Cleanup()
        {
            // Clear the ViewModels
            global::AppState.Current = null;

            // Clears the shared ItemsSearch instance first. Otherwise it would keep holding lists
            // and screens from before the reset.
            Views.ItemsSearch.Instance = null;
            // Nulls the cached item, group, head, trader, customer and unit lists. Screens built
            // after the reset then have to reload these lists rather than reuse the old ones.
            Library.Utility.Instance.ItemsColl = null;
            Library.Utility.Instance.GroupsColl = null;
            Library.Utility.Instance.HeadsColl = null;
            Library.Utility.Instance.TranderColl = null;
            Library.Utility.Instance.CustomerColl = null;
            Library.Utility.Instance.UnitsColl = null;
            // Unregistering drops the cached instances along with their registrations. The next
            // GetInstance after RegisterVM then constructs fresh objects instead of returning the
            // old ones.
            UnRegisterVM();
            // Registers the types again without creating any instances. The new screens are built
            // on first access, which happens after the caches above were cleared. Running this
            // before the lines that null the caches would not change that, because construction
            // stays lazy.
            RegisterVM();
        }

        /// <summary>
        /// Register View Models
        /// </summary>
        public static void RegisterVM()
        {
            // Each Register call must have a matching getter above and a matching Unregister call
            // below. A type registered here but missing from UnRegisterVM would keep its old
            // instance across Cleanup.
            SimpleIoc.Default.Register<ViewModel.MainViewModel>();

            // Registration order does not decide construction order, because every instance is
            // created on demand when a binding first reads its property.
            SimpleIoc.Default.Register<ViewModel.PurchaseViewModel>();
            SimpleIoc.Default.Register<ViewModel.SalesViewModel>();

            SimpleIoc.Default.Register<ViewModel.VoucherViewModel>();
            SimpleIoc.Default.Register<ViewModel.ItemDetailsViewModel>();

            SimpleIoc.Default.Register<ViewModel.ItemsGroupsViewModel>();
            SimpleIoc.Default.Register<ViewModel.TradersViewModel>();

            SimpleIoc.Default.Register<ViewModel.UsersViewModel>();
            SimpleIoc.Default.Register<ViewModel.SalesQuickLinkModel>();

            SimpleIoc.Default.Register<ViewModel.SettingsViewModel>();
            SimpleIoc.Default.Register<ViewModel.StockbookViewModel>();

            SimpleIoc.Default.Register<ViewModel.GeneralLedgerViewModel>();
            SimpleIoc.Default.Register<ViewModel.AccountInfoViewModel>();

            SimpleIoc.Default.Register<ViewModel.BrokerageViewModel>();
            SimpleIoc.Default.Register<ViewModel.UnitViewModel>();

            SimpleIoc.Default.Register<ViewModel.DiscountViewModel>();

            SimpleIoc.Default.Register<ViewModel.ReportsViewModel>();

            SimpleIoc.Default.Register<ViewModel.StockJournalViewModel>();
            SimpleIoc.Default.Register<ViewModel.StockVerificationViewModel>();

            SimpleIoc.Default.Register<ViewModel.ReportConfigViewModel>();
            SimpleIoc.Default.Register<ViewModel.FinancialReportViewModel>();

            SimpleIoc.Default.Register<ViewModel.SchedulingViewModel>();
            SimpleIoc.Default.Register<ViewModel.BOMItemsViewModel>();

            SimpleIoc.Default.Register<ViewModel.EstimationViewModel>();
            SimpleIoc.Default.Register<ViewModel.LocationsViewModel>();

            SimpleIoc.Default.Register<ViewModel.ItemsCategoryViewModel>();
            SimpleIoc.Default.Register<ViewModel.AnalysisViewModel>();

            SimpleIoc.Default.Register<ViewModel.WorkOrderViewModel>();
            SimpleIoc.Default.Register<ViewModel.MaterialMovementViewModel>();

            // The last registration. A new screen type needs a line here, a line in UnRegisterVM
            // and a property getter, or its binding cannot resolve or its state will survive a
            // reset.
            SimpleIoc.Default.Register<ViewModel.PurchaseOrderViewModel>();
        }       

        /// <summary>
        /// Un-Register View Models
        /// </summary>
        public static void UnRegisterVM()
        {
            // Mirrors RegisterVM type by type. Keep the two lists identical so that Cleanup
            // replaces every screen.
            SimpleIoc.Default.Unregister<ViewModel.MainViewModel>();

            SimpleIoc.Default.Unregister<ViewModel.PurchaseViewModel>();
            SimpleIoc.Default.Unregister<ViewModel.SalesViewModel>();

            SimpleIoc.Default.Unregister<ViewModel.VoucherViewModel>();
            SimpleIoc.Default.Unregister<ViewModel.ItemDetailsViewModel>();

            SimpleIoc.Default.Unregister<ViewModel.ItemsGroupsViewModel>();
            SimpleIoc.Default.Unregister<ViewModel.TradersViewModel>();

            SimpleIoc.Default.Unregister<ViewModel.UsersViewModel>();
            // Uses the same SalesQuickLinkModel name as the registration. A mismatch here would
            // leave that instance cached after a reset.
            SimpleIoc.Default.Unregister<ViewModel.SalesQuickLinkModel>();

            SimpleIoc.Default.Unregister<ViewModel.SettingsViewModel>();
            SimpleIoc.Default.Unregister<ViewModel.StockbookViewModel>();

            SimpleIoc.Default.Unregister<ViewModel.GeneralLedgerViewModel>();
            SimpleIoc.Default.Unregister<ViewModel.AccountInfoViewModel>();

            SimpleIoc.Default.Unregister<ViewModel.BrokerageViewModel>();
            SimpleIoc.Default.Unregister<ViewModel.UnitViewModel>();

            SimpleIoc.Default.Unregister<ViewModel.DiscountViewModel>();

            SimpleIoc.Default.Unregister<ViewModel.ReportsViewModel>();

            SimpleIoc.Default.Unregister<ViewModel.StockJournalViewModel>();
            SimpleIoc.Default.Unregister<ViewModel.StockVerificationViewModel>();

            SimpleIoc.Default.Unregister<ViewModel.ReportConfigViewModel>();
            SimpleIoc.Default.Unregister<ViewModel.FinancialReportViewModel>();

            SimpleIoc.Default.Unregister<ViewModel.SchedulingViewModel>();
            SimpleIoc.Default.Unregister<ViewModel.BOMItemsViewModel>();

            SimpleIoc.Default.Unregister<ViewModel.EstimationViewModel>();
            SimpleIoc.Default.Unregister<ViewModel.LocationsViewModel>();

            SimpleIoc.Default.Unregister<ViewModel.ItemsCategoryViewModel>();
            SimpleIoc.Default.Unregister<ViewModel.AnalysisViewModel>();

            SimpleIoc.Default.Unregister<ViewModel.WorkOrderViewModel>();
            SimpleIoc.Default.Unregister<ViewModel.MaterialMovementViewModel>();

            // After this call, no type is registered until RegisterVM runs again. Any getter read
            // in between cannot resolve its type, which is why Cleanup calls RegisterVM
            // immediately afterwards.
            SimpleIoc.Default.Unregister<ViewModel.PurchaseOrderViewModel>();
        }    
    }
}
