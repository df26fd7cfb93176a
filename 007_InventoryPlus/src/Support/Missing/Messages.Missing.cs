// Members 007's code calls that no file of the first commit defines, written from their callers (names, parameter
// and result types from the calling code; "sites" name the callers). Where the callers do not show the logic the
// member keeps a default body (auto-property, default result); resource texts go through ResourceText (the key).
// OWN:InventoryPlus.LocalResources.Messages   sites: 
namespace InventoryPlus {
partial class LocalResources {
partial class Messages {
    public static string ACCESS_DENIED => ResourceText.Get("Messages.ACCESS_DENIED");   // BranchInfoDlg.xaml.cs:106, BranchInfoDlg.xaml.cs:138
    public static string AccessDenied => ResourceText.Get("Messages.AccessDenied");   // BranchInfoDlg.xaml.cs:106, BranchInfoDlg.xaml.cs:138
    public static string BRANCH_DELETED_SUCCESSFULLY => ResourceText.Get("Messages.BRANCH_DELETED_SUCCESSFULLY");   // BranchInfoDlg.xaml.cs:118
    public static string BRANCH_SAVED_SUCCESSFULLY => ResourceText.Get("Messages.BRANCH_SAVED_SUCCESSFULLY");   // BranchInfoDlg.xaml.cs:182
    public static string CONFIRM_BEFORE_REMOVE => ResourceText.Get("Messages.CONFIRM_BEFORE_REMOVE");   // BranchInfoDlg.xaml.cs:111
    public static string CONFIRM_BEFORE_REMOVE_ => ResourceText.Get("Messages.CONFIRM_BEFORE_REMOVE_");   // BranchInfoDlg.xaml.cs:111
    public static string CONFIRM_BEFORE_SAVE => ResourceText.Get("Messages.CONFIRM_BEFORE_SAVE");   // BranchInfoDlg.xaml.cs:157, BranchInfoDlg.xaml.cs:178
    public static string DeletedSuccessfully => ResourceText.Get("Messages.DeletedSuccessfully");   // ItemBundleDlg.xaml.cs:140
    public static string DisplayTitle_Information => ResourceText.Get("Messages.DisplayTitle_Information");   // PhysicalStock.xaml.cs:280, PhysicalStock.xaml.cs:293, PhysicalStock.xaml.cs:311
    public static string DoYouWantToDelete => ResourceText.Get("Messages.DoYouWantToDelete");   // ItemBundleDlg.xaml.cs:133
    public static string DoYouWantToSave => ResourceText.Get("Messages.DoYouWantToSave");   // ItemBundleDlg.xaml.cs:109
    public static string DoYouWantToSaveChanges => ResourceText.Get("Messages.DoYouWantToSaveChanges");   // ItemBundleDlg.xaml.cs:86
    public static string Enter_the_VODB_Branch_to_whom_you_want_to_sync => ResourceText.Get("Messages.Enter_the_VODB_Branch_to_whom_you_want_to_sync");   // BranchInfoDlg.xaml.cs:172
    public static string NameAlreadyExist => ResourceText.Get("Messages.NameAlreadyExist");   // ItemBundleDlg.xaml.cs:104
    public static string PROVIDE_SYNC_FOLDER_PATH => ResourceText.Get("Messages.PROVIDE_SYNC_FOLDER_PATH");   // BranchInfoDlg.xaml.cs:205
    public static string PROVIDE_VODB_CODE => ResourceText.Get("Messages.PROVIDE_VODB_CODE");   // BranchInfoDlg.xaml.cs:148
    public static string SalesCommissionNotAllowed => ResourceText.Get("Messages.SalesCommissionNotAllowed");   // ItemBundleDlg.xaml.cs:75, ItemBundleDlg.xaml.cs:127
    public static string SAVE_CONFIRMATION => ResourceText.Get("Messages.SAVE_CONFIRMATION");   // BranchInfoDlg.xaml.cs:161, BranchInfoDlg.xaml.cs:182, BranchInfoDlg.xaml.cs:196
    public static string Save_the_details_of_ => ResourceText.Get("Messages.Save_the_details_of_");   // BranchInfoDlg.xaml.cs:157, BranchInfoDlg.xaml.cs:178
    public static string SavedSuccessfully => ResourceText.Get("Messages.SavedSuccessfully");   // ItemBundleDlg.xaml.cs:116
    public static string SRN_ALREADY_EXISTS => ResourceText.Get("Messages.SRN_ALREADY_EXISTS");   // BranchInfoDlg.xaml.cs:148, BranchInfoDlg.xaml.cs:172
    public static string SUCCESSFULLY_UPDATED => ResourceText.Get("Messages.SUCCESSFULLY_UPDATED");   // BranchInfoDlg.xaml.cs:118, BranchInfoDlg.xaml.cs:161, BranchInfoDlg.xaml.cs:196
    public static string SYNC_FOLDER_NOT_SPECIFIED => ResourceText.Get("Messages.SYNC_FOLDER_NOT_SPECIFIED");   // BranchInfoDlg.xaml.cs:205, BranchInfoDlg.xaml.cs:261
    public static string SYNC_MODULES_SAVE__ => ResourceText.Get("Messages.SYNC_MODULES_SAVE__");   // BranchInfoDlg.xaml.cs:208
    public static string UpdatedSuccessfully => ResourceText.Get("Messages.UpdatedSuccessfully");   // ItemBundleDlg.xaml.cs:93
}
}
}
