namespace InventoryPlus
{
    /// <summary>
    /// The rest of the connector MainWindow.cs declares (IComponentConnector, IStyleConnector): the named elements of
    /// MainWindow.xaml and their events, by the connection ids the markup compiler gives them. MainWindow.cs loads the
    /// markup itself (InitializeComponent), so the compiler's generated MainWindow.g.cs stays out of the build.
    /// </summary>
    public partial class MainWindow
    {
        internal DevExpress.Mvvm.UI.NotificationService AppNotificationService;
        internal DevExpress.Xpf.Ribbon.RibbonControl ribbonMain;
        internal DevExpress.Xpf.Bars.BarButtonItem btnNavigateBack;
        internal DevExpress.Xpf.Bars.BarButtonItem btnNavigateForward;
        internal DevExpress.Xpf.Bars.BarButtonItem mnuNetwork;
        internal DevExpress.Xpf.Bars.BarButtonItem mnuCreateNewCompany;
        internal DevExpress.Xpf.Bars.BarButtonItem mnuOpenCompany;
        internal DevExpress.Xpf.Bars.BarButtonItem mnuOpenCompanyFromServer;
        internal DevExpress.Xpf.Bars.BarButtonItem mnuLogin;
        internal DevExpress.Xpf.Bars.BarButtonItem mnuHome;
        internal DevExpress.Xpf.Bars.BarButtonItem mnuBranch;
        internal DevExpress.Xpf.Bars.BarLinkContainerItem m_mnuBranchOptions;
        internal DevExpress.Xpf.Bars.BarButtonItem mnuSales;
        internal DevExpress.Xpf.Bars.BarButtonItem mnuPurchase;
        internal DevExpress.Xpf.Bars.BarButtonItem mnuPayment;
        internal DevExpress.Xpf.Bars.BarButtonItem mnuDiscountCoupon;
        internal DevExpress.Xpf.Ribbon.RibbonPageGroup mnuRPGOrder;
        internal DevExpress.Xpf.Bars.BarButtonItem mnuEstimations;
        internal DevExpress.Xpf.Bars.BarButtonItem mnuWorkOrderDetails;
        internal DevExpress.Xpf.Bars.BarButtonItem mnuServicing;
        internal DevExpress.Xpf.Bars.BarButtonItem mnuMaterialIn;
        internal DevExpress.Xpf.Bars.BarButtonItem mnuMaterialOut;
        internal DevExpress.Xpf.Bars.BarButtonItem mnuStockJournal;
        internal DevExpress.Xpf.Bars.BarButtonItem mnuStockVerification;
        internal DevExpress.Xpf.Bars.BarButtonItem btnItemDetails;
        internal DevExpress.Xpf.Bars.BarButtonItem mnuItemDetails;
        internal DevExpress.Xpf.Bars.BarButtonItem btnItemGroupDetails;
        internal DevExpress.Xpf.Bars.BarButtonItem btnUnitTypeDetails;
        internal DevExpress.Xpf.Bars.BarButtonItem mnuTrader;
        internal DevExpress.Xpf.Bars.BarButtonItem mnuCustomer;
        internal DevExpress.Xpf.Bars.BarButtonItem mnuAccountLedger;
        internal DevExpress.Xpf.Bars.BarButtonItem mnuBrokerage;
        internal DevExpress.Xpf.Ribbon.RibbonPageGroup mnuReportGroup;
        internal DevExpress.Xpf.Bars.BarButtonItem mnuTrialBalance;
        internal DevExpress.Xpf.Bars.BarButtonItem mnuProfitLoss;
        internal DevExpress.Xpf.Bars.BarButtonItem mnuBalanceSheet;
        internal DevExpress.Xpf.Bars.BarButtonItem rptBrokerage;
        internal DevExpress.Xpf.Ribbon.RibbonPageGroup mnuOtherScreens;
        internal DevExpress.Xpf.Bars.BarButtonItem mnuAnalyiseDashboard;
        internal DevExpress.Xpf.Bars.BarButtonItem mnuStockJournalReport;
        internal DevExpress.Xpf.Bars.BarButtonItem mnuStockVerificationReport;
        internal DevExpress.Xpf.Bars.BarButtonItem mnuMaterialMovementReport;
        internal DevExpress.Xpf.Bars.BarButtonItem mnuWorkOrderReport;
        internal DevExpress.Xpf.Bars.BarButtonItem mnuServiceReport;
        internal DevExpress.Xpf.Bars.BarButtonItem rptBarcodeLabelPrinting;
        internal DevExpress.Xpf.Bars.BarLinkContainerItem m_mnuReport1;
        internal DevExpress.Xpf.Bars.BarButtonItem mnuSalesRegisterByCashier;
        internal DevExpress.Xpf.Bars.BarButtonItem mnuEstimationReport;
        internal DevExpress.Xpf.Bars.BarButtonItem mnuScheduling;
        internal DevExpress.Xpf.Bars.BarLinkContainerItem mnuTools;
        internal DevExpress.Xpf.Bars.BarButtonItem mnuAuditTrialSystem;
        internal DevExpress.Xpf.Bars.BarButtonItem mnuPurchaseOrder;
        internal DevExpress.Xpf.Bars.BarButtonItem mnuAutoGeneratePurchaseOrder;
        internal DevExpress.Xpf.Bars.BarButtonItem mnuNotificationCustomer;
        internal DevExpress.Xpf.Bars.BarButtonItem mnuGstExtract;
        internal DevExpress.Xpf.Bars.BarButtonItem mnuProcessor;
        internal DevExpress.Xpf.Bars.BarButtonItem mnuSettings;
        internal DevExpress.Xpf.Bars.BarButtonItem mnuUsers;
        internal DevExpress.Xpf.Bars.BarButtonItem mnuPasswordChange;
        internal DevExpress.Xpf.Bars.BarLinkContainerItem mnuLanguage;
        internal DevExpress.Xpf.Bars.BarLinkContainerItem mnuTheme;
        internal DevExpress.Xpf.Bars.BarButtonItem Win10System;
        internal DevExpress.Xpf.Bars.BarButtonItem Win11System;
        internal DevExpress.Xpf.Bars.BarButtonItem mnuHelp;
        internal DevExpress.Xpf.Bars.BarButtonItem mnuAboutUs;
        internal DevExpress.Xpf.Bars.BarButtonItem mnuSendEmail;
        internal DevExpress.Xpf.Bars.BarButtonItem mnuRemtoeAccess;
        internal System.Windows.Controls.MenuItem mnuRestore;
        internal System.Windows.Controls.MenuItem mnuProperties;
        internal System.Windows.Controls.MenuItem mnuExist;
        internal System.Windows.Controls.StackPanel lcFyCollection;
        internal System.Windows.Controls.ComboBox cmbFinancialYear;
        internal System.Windows.Controls.ListBox lstRecentCompanies;
        internal System.Windows.Controls.Frame _mainFrame;
        void System.Windows.Markup.IComponentConnector.Connect(int connectionId, object target)
        {
            switch (connectionId)
            {
                case 1:
                    ((InventoryPlus.MainWindow)(target)).Closing += new System.ComponentModel.CancelEventHandler(this.MainWindow_Closing);
                    return;
                case 2:
                    this.AppNotificationService = ((DevExpress.Mvvm.UI.NotificationService)(target));
                    return;
                case 3:
                    this.ribbonMain = ((DevExpress.Xpf.Ribbon.RibbonControl)(target));
                    return;
                case 4:
                    this.btnNavigateBack = ((DevExpress.Xpf.Bars.BarButtonItem)(target));
                    return;
                case 5:
                    this.btnNavigateForward = ((DevExpress.Xpf.Bars.BarButtonItem)(target));
                    return;
                case 6:
                    this.mnuNetwork = ((DevExpress.Xpf.Bars.BarButtonItem)(target));
                    return;
                case 7:
                    this.mnuCreateNewCompany = ((DevExpress.Xpf.Bars.BarButtonItem)(target));
                    return;
                case 8:
                    this.mnuOpenCompany = ((DevExpress.Xpf.Bars.BarButtonItem)(target));
                    return;
                case 9:
                    this.mnuOpenCompanyFromServer = ((DevExpress.Xpf.Bars.BarButtonItem)(target));
                    return;
                case 10:
                    this.mnuLogin = ((DevExpress.Xpf.Bars.BarButtonItem)(target));
                    return;
                case 11:
                    this.mnuHome = ((DevExpress.Xpf.Bars.BarButtonItem)(target));
                    return;
                case 12:
                    this.mnuBranch = ((DevExpress.Xpf.Bars.BarButtonItem)(target));
                    return;
                case 13:
                    this.m_mnuBranchOptions = ((DevExpress.Xpf.Bars.BarLinkContainerItem)(target));
                    return;
                case 14:
                    this.mnuSales = ((DevExpress.Xpf.Bars.BarButtonItem)(target));
                    return;
                case 15:
                    this.mnuPurchase = ((DevExpress.Xpf.Bars.BarButtonItem)(target));
                    return;
                case 16:
                    this.mnuPayment = ((DevExpress.Xpf.Bars.BarButtonItem)(target));
                    return;
                case 17:
                    this.mnuDiscountCoupon = ((DevExpress.Xpf.Bars.BarButtonItem)(target));
                    return;
                case 18:
                    this.mnuRPGOrder = ((DevExpress.Xpf.Ribbon.RibbonPageGroup)(target));
                    return;
                case 19:
                    this.mnuEstimations = ((DevExpress.Xpf.Bars.BarButtonItem)(target));
                    return;
                case 20:
                    this.mnuWorkOrderDetails = ((DevExpress.Xpf.Bars.BarButtonItem)(target));
                    return;
                case 21:
                    this.mnuServicing = ((DevExpress.Xpf.Bars.BarButtonItem)(target));
                    return;
                case 22:
                    this.mnuMaterialIn = ((DevExpress.Xpf.Bars.BarButtonItem)(target));
                    return;
                case 23:
                    this.mnuMaterialOut = ((DevExpress.Xpf.Bars.BarButtonItem)(target));
                    return;
                case 24:
                    this.mnuStockJournal = ((DevExpress.Xpf.Bars.BarButtonItem)(target));
                    return;
                case 25:
                    this.mnuStockVerification = ((DevExpress.Xpf.Bars.BarButtonItem)(target));
                    return;
                case 26:
                    this.btnItemDetails = ((DevExpress.Xpf.Bars.BarButtonItem)(target));
                    return;
                case 27:
                    this.mnuItemDetails = ((DevExpress.Xpf.Bars.BarButtonItem)(target));
                    return;
                case 28:
                    this.btnItemGroupDetails = ((DevExpress.Xpf.Bars.BarButtonItem)(target));
                    return;
                case 29:
                    this.btnUnitTypeDetails = ((DevExpress.Xpf.Bars.BarButtonItem)(target));
                    return;
                case 30:
                    this.mnuTrader = ((DevExpress.Xpf.Bars.BarButtonItem)(target));
                    return;
                case 31:
                    this.mnuCustomer = ((DevExpress.Xpf.Bars.BarButtonItem)(target));
                    return;
                case 32:
                    this.mnuAccountLedger = ((DevExpress.Xpf.Bars.BarButtonItem)(target));
                    return;
                case 33:
                    this.mnuBrokerage = ((DevExpress.Xpf.Bars.BarButtonItem)(target));
                    return;
                case 34:
                    this.mnuReportGroup = ((DevExpress.Xpf.Ribbon.RibbonPageGroup)(target));
                    return;
                case 35:
                    this.mnuTrialBalance = ((DevExpress.Xpf.Bars.BarButtonItem)(target));
                    return;
                case 36:
                    this.mnuProfitLoss = ((DevExpress.Xpf.Bars.BarButtonItem)(target));
                    return;
                case 37:
                    this.mnuBalanceSheet = ((DevExpress.Xpf.Bars.BarButtonItem)(target));
                    return;
                case 38:
                    this.rptBrokerage = ((DevExpress.Xpf.Bars.BarButtonItem)(target));
                    return;
                case 39:
                    this.mnuOtherScreens = ((DevExpress.Xpf.Ribbon.RibbonPageGroup)(target));
                    return;
                case 40:
                    this.mnuAnalyiseDashboard = ((DevExpress.Xpf.Bars.BarButtonItem)(target));
                    return;
                case 41:
                    this.mnuStockJournalReport = ((DevExpress.Xpf.Bars.BarButtonItem)(target));
                    return;
                case 42:
                    this.mnuStockVerificationReport = ((DevExpress.Xpf.Bars.BarButtonItem)(target));
                    return;
                case 43:
                    this.mnuMaterialMovementReport = ((DevExpress.Xpf.Bars.BarButtonItem)(target));
                    return;
                case 44:
                    this.mnuWorkOrderReport = ((DevExpress.Xpf.Bars.BarButtonItem)(target));
                    return;
                case 45:
                    this.mnuServiceReport = ((DevExpress.Xpf.Bars.BarButtonItem)(target));
                    return;
                case 46:
                    this.rptBarcodeLabelPrinting = ((DevExpress.Xpf.Bars.BarButtonItem)(target));
                    return;
                case 47:
                    this.m_mnuReport1 = ((DevExpress.Xpf.Bars.BarLinkContainerItem)(target));
                    return;
                case 48:
                    this.mnuSalesRegisterByCashier = ((DevExpress.Xpf.Bars.BarButtonItem)(target));
                    ((DevExpress.Xpf.Bars.BarButtonItem)(target)).ItemClick += new DevExpress.Xpf.Bars.ItemClickEventHandler(this.MenuBarItem_PreviewMouseDown);
                    return;
                case 49:
                    this.mnuEstimationReport = ((DevExpress.Xpf.Bars.BarButtonItem)(target));
                    ((DevExpress.Xpf.Bars.BarButtonItem)(target)).ItemClick += new DevExpress.Xpf.Bars.ItemClickEventHandler(this.MenuBarItem_PreviewMouseDown);
                    return;
                case 50:
                    this.mnuScheduling = ((DevExpress.Xpf.Bars.BarButtonItem)(target));
                    return;
                case 51:
                    this.mnuTools = ((DevExpress.Xpf.Bars.BarLinkContainerItem)(target));
                    return;
                case 52:
                    this.mnuAuditTrialSystem = ((DevExpress.Xpf.Bars.BarButtonItem)(target));
                    ((DevExpress.Xpf.Bars.BarButtonItem)(target)).ItemClick += new DevExpress.Xpf.Bars.ItemClickEventHandler(this.MenuBarItem_PreviewMouseDown);
                    return;
                case 53:
                    this.mnuPurchaseOrder = ((DevExpress.Xpf.Bars.BarButtonItem)(target));
                    ((DevExpress.Xpf.Bars.BarButtonItem)(target)).ItemClick += new DevExpress.Xpf.Bars.ItemClickEventHandler(this.MenuBarItem_PreviewMouseDown);
                    return;
                case 54:
                    this.mnuAutoGeneratePurchaseOrder = ((DevExpress.Xpf.Bars.BarButtonItem)(target));
                    ((DevExpress.Xpf.Bars.BarButtonItem)(target)).ItemClick += new DevExpress.Xpf.Bars.ItemClickEventHandler(this.MenuBarItem_PreviewMouseDown);
                    return;
                case 55:
                    this.mnuNotificationCustomer = ((DevExpress.Xpf.Bars.BarButtonItem)(target));
                    ((DevExpress.Xpf.Bars.BarButtonItem)(target)).ItemClick += new DevExpress.Xpf.Bars.ItemClickEventHandler(this.MenuBarItem_PreviewMouseDown);
                    return;
                case 56:
                    this.mnuGstExtract = ((DevExpress.Xpf.Bars.BarButtonItem)(target));
                    ((DevExpress.Xpf.Bars.BarButtonItem)(target)).ItemClick += new DevExpress.Xpf.Bars.ItemClickEventHandler(this.MenuBarItem_PreviewMouseDown);
                    return;
                case 57:
                    this.mnuProcessor = ((DevExpress.Xpf.Bars.BarButtonItem)(target));
                    ((DevExpress.Xpf.Bars.BarButtonItem)(target)).ItemClick += new DevExpress.Xpf.Bars.ItemClickEventHandler(this.MenuBarItem_PreviewMouseDown);
                    return;
                case 58:
                    this.mnuSettings = ((DevExpress.Xpf.Bars.BarButtonItem)(target));
                    return;
                case 59:
                    this.mnuUsers = ((DevExpress.Xpf.Bars.BarButtonItem)(target));
                    return;
                case 60:
                    this.mnuPasswordChange = ((DevExpress.Xpf.Bars.BarButtonItem)(target));
                    return;
                case 61:
                    this.mnuLanguage = ((DevExpress.Xpf.Bars.BarLinkContainerItem)(target));
                    return;
                case 62:
                    this.mnuTheme = ((DevExpress.Xpf.Bars.BarLinkContainerItem)(target));
                    return;
                case 63:
                    this.Win10System = ((DevExpress.Xpf.Bars.BarButtonItem)(target));
                    ((DevExpress.Xpf.Bars.BarButtonItem)(target)).ItemClick += new DevExpress.Xpf.Bars.ItemClickEventHandler(this.MenuBarItem_PreviewMouseDown);
                    return;
                case 64:
                    this.Win11System = ((DevExpress.Xpf.Bars.BarButtonItem)(target));
                    ((DevExpress.Xpf.Bars.BarButtonItem)(target)).ItemClick += new DevExpress.Xpf.Bars.ItemClickEventHandler(this.MenuBarItem_PreviewMouseDown);
                    return;
                case 65:
                    this.mnuHelp = ((DevExpress.Xpf.Bars.BarButtonItem)(target));
                    return;
                case 66:
                    this.mnuAboutUs = ((DevExpress.Xpf.Bars.BarButtonItem)(target));
                    return;
                case 67:
                    this.mnuSendEmail = ((DevExpress.Xpf.Bars.BarButtonItem)(target));
                    return;
                case 68:
                    this.mnuRemtoeAccess = ((DevExpress.Xpf.Bars.BarButtonItem)(target));
                    return;
                case 69:
                    this.mnuRestore = ((System.Windows.Controls.MenuItem)(target));
                    return;
                case 70:
                    this.mnuProperties = ((System.Windows.Controls.MenuItem)(target));
                    return;
                case 71:
                    this.mnuExist = ((System.Windows.Controls.MenuItem)(target));
                    return;
                case 72:
                    this.lcFyCollection = ((System.Windows.Controls.StackPanel)(target));
                    return;
                case 73:
                    this.cmbFinancialYear = ((System.Windows.Controls.ComboBox)(target));
                    return;
                case 74:
                    this.lstRecentCompanies = ((System.Windows.Controls.ListBox)(target));
                    return;
                case 76:
                    this._mainFrame = ((System.Windows.Controls.Frame)(target));
                    return;
            }
            this.IsInitialized = true;
        }
        void System.Windows.Markup.IStyleConnector.Connect(int connectionId, object target)
        {
            switch (connectionId)
            {
                case 75:
                    ((System.Windows.Controls.Button)(target)).Click += new System.Windows.RoutedEventHandler(this.RemoveRecentCompany);
                    break;
            }
        }
    }
}
