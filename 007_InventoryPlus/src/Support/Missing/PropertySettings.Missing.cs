// Members 007's code calls that no file of the first commit defines, written from their callers (names, parameter
// and result types from the calling code; "sites" name the callers). Where the callers do not show the logic the
// member keeps a default body (auto-property, default result); resource texts go through ResourceText (the key).
// OWN:InventoryPlus.GeneralSettings.PropertySettings   sites: 
namespace InventoryPlus.GeneralSettings {
partial class PropertySettings {
    public bool AllowNegativeStock { get; set; }   // SessionUser.cs:49
    public bool AllowUpdatingPurchaseRate { get; set; }   // Purchase.ItemLookup.xaml.cs:161
    // the open company's id (as Activation.ICompany reads it)
    public long CompanyId => Business.Data.Common.GlobalProperty.CompanyId;   // ItemDetailsViewModel.cs:208, ItemDetailsViewModel.cs:276, ItemDetailsViewModel.cs:357
    public long CurrentBranchID { get; set; }   // RepositoryService.WorkOrdersAndBrokerage.cs:43, RepositoryService.WorkOrdersAndBrokerage.cs:44, RepositoryService.WorkOrdersAndBrokerage.cs:51
    public dynamic DefaultDiscountType { get; set; }   // SalesItem.xaml.cs:57
    public Employee_Master_UserGroup Employee_Master_User { get; set; } = new Employee_Master_UserGroup();   // TradersViewModel.cs:333, TradersViewModel.cs:381
    public partial class Employee_Master_UserGroup {
        public string UserName { get; set; }
    }
    public string Employee_Multiuser_Name { get; set; }   // TradersViewModel.cs:439
    public Employee_Single_UserGroup Employee_Single_User { get; set; } = new Employee_Single_UserGroup();   // TradersViewModel.cs:333, TradersViewModel.cs:381
    public partial class Employee_Single_UserGroup {
        public string UserName { get; set; }
    }
    public bool Employee_Single_User_Login { get; set; }   // TradersViewModel.cs:333, TradersViewModel.cs:381
    public dynamic EnableDefaultStore { get; set; }   // PurchaseViewModel.PrintAndRenumber.cs:150
    public ItemDiscountType EnableEditingDiscountFor { get; set; }   // SalesEntry.LayoutAndRoles.xaml.cs:86
    public bool EnableKFCCess { get; set; }   // SalesSettingsProxies.cs:354
    public dynamic EnableMRP { get; set; }   // ItemDetailsViewModel.cs:41
    public bool EnableSchedulingJob { get; set; }   // InventoryPlusJobs.cs:41
    // a date and time as the audit notes write it
    public static string FormatDateTime(System.DateTime now) => now.ToString("yyyy-MM-dd HH:mm:ss", System.Globalization.CultureInfo.InvariantCulture);   // ItemsGroupsViewModel.cs:251, ItemsGroupsViewModel.cs:299
    public static GetInstanceGroup GetInstance(dynamic arg0) => new GetInstanceGroup();   // MainWindow.MenuValidation.xaml.cs:87, MainWindow.MenuValidation.xaml.cs:113, MainWindow.MenuValidation.xaml.cs:118
    public partial class GetInstanceGroup {
        public bool EnableBranch { get; set; }
        public bool EnableBrokerage { get; set; }
        public bool EnableCouponCode { get; set; }
        public bool EnableEstimation { get; set; }
        public bool EnableStockAdjustment { get; set; }
        public bool EnableStockJournal { get; set; }
    }
    public static bool IsClientInfoActive(Business.Data.InvPlusClientsInfo s) => s.IsActive;   // AppStartup.RunSplashAndNetwork.cs:160, AppStartup.RunSplashAndNetwork.cs:299
    // the item groups the item screens offer (the inventory service's collection, a copy of its list: the list is read
    // first, as the groups window reads it, so it is there after a new start), unless a list was set
    public System.Collections.ObjectModel.ObservableCollection<Business.Data.Item_groups> ItemsGroups {
        get { if (itemsGroups != null) return itemsGroups; InventoryPlus.Service.ServiceFactory.Inventory.GetItemsGroups(); return InventoryPlus.Service.ServiceFactory.Inventory.GetItemsGroupsCollection(); }
        set => itemsGroups = value; }
    private System.Collections.ObjectModel.ObservableCollection<Business.Data.Item_groups> itemsGroups;   // ItemDetailsViewModel.cs:47, ItemDetailsViewModel.cs:71
    public bool Parse_enableMRP(dynamic enableMRP) => default;   // ItemDetailsViewModel.cs:41
    public object PriceFromStockLevel { get; set; }   // ItemDetailsViewModel.cs:705, ItemDetailsViewModel.cs:709
    public long RefItemId { get; set; }   // SalesViewModel.FromEstimateOrWorkOrder.cs:65, SalesViewModel.FromEstimateOrWorkOrder.cs:179
    public long RefLocationID { get; set; }   // SalesViewModel.FromEstimateOrWorkOrder.cs:86
    // the units the item screens offer (the inventory service's list), unless a list was set
    public System.Collections.Generic.List<Business.Data.Unit_type> UnitType { get => unitType ?? InventoryPlus.Service.ServiceFactory.Inventory.GetUnitType(); set => unitType = value; }
    private System.Collections.Generic.List<Business.Data.Unit_type> unitType;   // ItemDetailsViewModel.cs:84, ItemDetailsViewModel.cs:87
    public UserInformationGroup UserInformation { get; set; } = new UserInformationGroup();   // TradersViewModel.cs:338, TradersViewModel.cs:386, TradersViewModel.cs:433
    public partial class UserInformationGroup {
        public string EntName { get; set; }
        public string Login { get; set; }
    }
}
}
