// Members 007's code calls that no file of the first commit defines, written from their callers (names, parameter
// and result types from the calling code; "sites" name the callers). Where the callers do not show the logic the
// member keeps a default body (auto-property, default result); resource texts go through ResourceText (the key).
// OWN:InventoryPlus.LocalResources   sites: 
namespace InventoryPlus {
partial class LocalResources {
    public static string ACCESS_RIGHTS_ERROR => ResourceText.Get("LocalResources.ACCESS_RIGHTS_ERROR");   // ManageCashCustomerDlg.cs:645, ManageCashCustomerDlg.cs:651, ManageCashCustomerDlg.cs:703
    public static string AMOUNT => ResourceText.Get("LocalResources.AMOUNT");   // ManageCashCustomerDlg.cs:584
    public static string APPLICATION_TITLE => ResourceText.Get("LocalResources.APPLICATION_TITLE");   // ManageCashCustomerDlg.cs:420, ManageCashCustomerDlg.cs:637, ManageCashCustomerDlg.cs:661
    public static string BTN_RESET_PERMISSION => ResourceText.Get("LocalResources.BTN_RESET_PERMISSION");   // SalesEntry.MenuButtons.xaml.cs:240
    public static string CASH_CUSTOMER => ResourceText.Get("LocalResources.CASH_CUSTOMER");   // ManageCashCustomerDlg.cs:293
    public static string cesCustomerBillingExist => ResourceText.Get("LocalResources.cesCustomerBillingExist");   // ManageCashCustomerDlg.cs:721
    public static string cesCustomerExist => ResourceText.Get("LocalResources.cesCustomerExist");   // ManageCashCustomerDlg.cs:715
    public static string cesCustomerReceiptExist => ResourceText.Get("LocalResources.cesCustomerReceiptExist");   // ManageCashCustomerDlg.cs:727
    public static string cesDeleteCustomerWarning => ResourceText.Get("LocalResources.cesDeleteCustomerWarning");   // ManageCashCustomerDlg.cs:732
    public static string CONFIRMATION => ResourceText.Get("LocalResources.CONFIRMATION");   // ManageCashCustomerDlg.cs:732, ManageCashCustomerDlg.cs:764
    public static string ConvertToDebtorConfirmation => ResourceText.Get("LocalResources.ConvertToDebtorConfirmation");   // ManageCashCustomerDlg.cs:764
    public static string CREDIT_CUSTOMER => ResourceText.Get("LocalResources.CREDIT_CUSTOMER");   // ManageCashCustomerDlg.cs:298
    public static string CustomerNameRequired => ResourceText.Get("LocalResources.CustomerNameRequired");   // ManageCashCustomerDlg.cs:637
    public static string DISCOUNT_LOYALTYPOINT => ResourceText.Get("LocalResources.DISCOUNT_LOYALTYPOINT");   // ManageCashCustomerDlg.cs:589
    public static string ERROR => ResourceText.Get("LocalResources.ERROR");   // ManageCashCustomerDlg.cs:715, ManageCashCustomerDlg.cs:721, ManageCashCustomerDlg.cs:727
    public static string FileHaveDifferentDefaultColumn => ResourceText.Get("LocalResources.FileHaveDifferentDefaultColumn");   // FileUploadUtil.cs:63
    internal static char MSG_DELETE_ITEM_TITLE { get; set; }   // SalesEntry.MenuButtons.xaml.cs:270
    public static string msg12 => ResourceText.Get("LocalResources.msg12");   // SendEmailDlg.StatusAndValidation.xaml.cs:91
    public static string msg13 => ResourceText.Get("LocalResources.msg13");   // SendEmailDlg.StatusAndValidation.xaml.cs:120, SendEmailDlg.StatusAndValidation.xaml.cs:134
    public static string msg14 => ResourceText.Get("LocalResources.msg14");   // SendEmailDlg.StatusAndValidation.xaml.cs:166
    public static string msg15 => ResourceText.Get("LocalResources.msg15");   // SendEmailDlg.StatusAndValidation.xaml.cs:178
    public static string msg17 => ResourceText.Get("LocalResources.msg17");   // SendEmailDlg.StatusAndValidation.xaml.cs:222
    public static string msg18 => ResourceText.Get("LocalResources.msg18");   // SendEmailDlg.StatusAndValidation.xaml.cs:222, SendEmailDlg.StatusAndValidation.xaml.cs:256
    public static string msg19 => ResourceText.Get("LocalResources.msg19");   // SendEmailDlg.StatusAndValidation.xaml.cs:231
    public static string msg20 => ResourceText.Get("LocalResources.msg20");   // SendEmailDlg.StatusAndValidation.xaml.cs:231, SendEmailDlg.StatusAndValidation.xaml.cs:263
    public static string msg21 => ResourceText.Get("LocalResources.msg21");   // SendEmailDlg.StatusAndValidation.xaml.cs:240
    public static string msg22 => ResourceText.Get("LocalResources.msg22");   // SendEmailDlg.StatusAndValidation.xaml.cs:240
    public static string msg23 => ResourceText.Get("LocalResources.msg23");   // SendEmailDlg.StatusAndValidation.xaml.cs:256
    public static string msg24 => ResourceText.Get("LocalResources.msg24");   // SendEmailDlg.StatusAndValidation.xaml.cs:263
    public static string msg25 => ResourceText.Get("LocalResources.msg25");   // SendEmailDlg.StatusAndValidation.xaml.cs:271
    public static string msg26 => ResourceText.Get("LocalResources.msg26");   // SendEmailDlg.StatusAndValidation.xaml.cs:271
    public static string SaveCustomerConfirmation => ResourceText.Get("LocalResources.SaveCustomerConfirmation");   // ManageCashCustomerDlg.cs:661
    public static string TIMES => ResourceText.Get("LocalResources.TIMES");   // ManageCashCustomerDlg.cs:596
    public static string TITLE_DELETE => ResourceText.Get("LocalResources.TITLE_DELETE");   // SalesEntry.MenuButtons.xaml.cs:271
    public static string tlt14 => ResourceText.Get("LocalResources.tlt14");   // SendEmailDlg.StatusAndValidation.xaml.cs:120, SendEmailDlg.StatusAndValidation.xaml.cs:134
    public static string UpdateCustomerConfirmation => ResourceText.Get("LocalResources.UpdateCustomerConfirmation");   // ManageCashCustomerDlg.cs:668
    public static string YouDoNotHaveAccessRightsForThisModule => ResourceText.Get("LocalResources.YouDoNotHaveAccessRightsForThisModule");   // ManageCashCustomerDlg.cs:645, ManageCashCustomerDlg.cs:651, ManageCashCustomerDlg.cs:703
}
}
