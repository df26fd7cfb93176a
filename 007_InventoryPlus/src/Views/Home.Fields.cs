namespace InventoryPlus.Views
{
    /// <summary>The named elements of Home.xaml that Home.ConnectAndBackupStatus.xaml.cs connects (its Connect assigns them).</summary>
    public partial class Home
    {
        internal System.Windows.Controls.RowDefinition rowStatusBar;
        internal DevExpress.Xpf.Accordion.AccordionItem singleItem;
        internal System.Windows.Controls.Grid internalGrid;
        internal System.Windows.Controls.Button btnNotification;
        internal DevExpress.Xpf.Core.Badge notificationBadge;
        internal DevExpress.Xpf.LayoutControl.LayoutGroup grpLogin;
        internal DevExpress.Xpf.Editors.DateEdit txtLoginDate;
        internal System.Windows.Controls.Grid grdMainContent;
        internal DevExpress.Xpf.Core.WaitIndicator dxWait;
        internal System.Windows.Controls.Grid TileControl;
        internal DevExpress.Xpf.Charts.ChartControl ChartDailyProfit;
        internal System.Windows.Controls.Border tileBackupStatus;
        internal System.Windows.Controls.TextBlock txtBackupStatus;
        internal System.Windows.Controls.TextBlock txtLastBackup;
        internal System.Windows.Controls.TextBlock txtNextBackup;
        internal System.Windows.Controls.TextBlock txtAutoBackupStatus;
        internal System.Windows.Controls.TextBlock txtCloudBackupStatus;
        internal System.Windows.Controls.TextBlock txtBackupLocation;
        internal System.Windows.Controls.TextBlock txtBackupFilesHeader;
        internal System.Windows.Controls.TextBlock txtBackupFileCount;
        internal System.Windows.Controls.TextBlock txtBackupTotalSize;
        internal System.Windows.Controls.ItemsControl lstDailyCollections;
        internal System.Windows.Controls.TextBlock txtExpensePaid;
        internal System.Windows.Controls.TextBlock txtAmountReceived;
        internal System.Windows.Controls.TextBlock txtDueInvoceCount;
        internal System.Windows.Controls.TextBlock txtTodaySalesProfit;
        internal System.Windows.Controls.TextBlock txtMonthlyProfit;
        internal System.Windows.Controls.TextBlock txtSalesInvoceCount;
        internal System.Windows.Controls.TextBlock txtSalesThisMonthInvoceCount;
        internal System.Windows.Controls.TextBlock txtSalesInvioceAmount;
        internal System.Windows.Controls.TextBlock txtSalesThisMonthInvoiceAmount;
        internal System.Windows.Controls.Grid grdFreeWare;
        internal System.Windows.Controls.TextBlock lblCompanyName;
        internal System.Windows.Controls.TextBlock lblHelpText;
        internal System.Windows.Controls.Grid grdCompanyDetails;
        internal System.Windows.Controls.TextBlock lblCompanyNameRegistered;
        internal System.Windows.Controls.Image imgCompanyLogo;
        internal System.Windows.Controls.TextBlock txtCompanyInfo;
        internal System.Windows.Controls.TextBlock AppVersion;
        internal System.Windows.Controls.TextBlock lblLicenseValidity;
        internal System.Windows.Controls.TextBlock lblLoginUser;
        internal System.Windows.Controls.TextBlock lblStatusBarDate;
        internal System.Windows.Controls.TextBlock lblStatusFileLocation;
        internal System.Windows.Controls.TextBlock lblStatusDescription;
    }
}
