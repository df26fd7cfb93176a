namespace InventoryPlus
{
    /// <summary>
    /// The names of the main window's menu items that MenuBarItem_PreviewMouseDown routes by name
    /// (the x:Name of each item in MainWindow.xaml).
    /// </summary>
    internal static class Text
    {
        public const string AUDIT_TRIAL_SYSTEM = "mnuAuditTrialSystem";
        public const string PURCHASE_ORDER = "mnuPurchaseOrder";
        public const string AUTO_GENERATE_PURCHASE_ORDER = "mnuAutoGeneratePurchaseOrder";
        public const string NOTIFICATION_CUSTOMER = "mnuNotificationCustomer";
        public const string GST_EXTRACT = "mnuGstExtract";
        public const string PROCESSOR = "mnuProcessor";
        public const string SALES_REGISTER_BY_CASHIER = "mnuSalesRegisterByCashier";
        public const string ESTIMATIONREPORT = "mnuEstimationReport";
    }
}
