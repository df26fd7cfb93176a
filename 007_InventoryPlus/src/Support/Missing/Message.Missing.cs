// Members 007's code calls that no file of the first commit defines, written from their callers (names, parameter
// and result types from the calling code; "sites" name the callers). Where the callers do not show the logic the
// member keeps a default body (auto-property, default result); resource texts go through ResourceText (the key).
// OWN:InventoryPlus.LocalResources.Message   sites: 
namespace InventoryPlus {
partial class LocalResources {
partial class Message {
    public static string ADuplicateRecordFound => ResourceText.Get("Message.ADuplicateRecordFound");   // PriceInformationDlg.xaml.cs:130
    public static string ALL_FILES_TYPE => ResourceText.Get("Message.ALL_FILES_TYPE");   // Home.xaml.cs:56
    public static string Del_Mode => ResourceText.Get("Message.Del_Mode");   // PaymentTypes.xaml.cs:56
    public static string ErrorCaption => ResourceText.Get("Message.ErrorCaption");   // PriceInformationDlg.xaml.cs:130
    public static string InformationCaption => ResourceText.Get("Message.InformationCaption");   // PriceInformationDlg.xaml.cs:93, PriceInformationDlg.xaml.cs:121, PriceInformationDlg.xaml.cs:136
    public static string ItemPriceInformationWillNotAssigned => ResourceText.Get("Message.ItemPriceInformationWillNotAssigned");   // PriceInformationDlg.xaml.cs:89
    public static string Msg_RightsNotGranted => ResourceText.Get("Message.Msg_RightsNotGranted");   // PaymentTypes.xaml.cs:52, PaymentTypes.xaml.cs:70
    public static string Msg_Save => ResourceText.Get("Message.Msg_Save");   // PaymentTypes.xaml.cs:76
    public static string OPEN_SELECT_DATABASE_FILE => ResourceText.Get("Message.OPEN_SELECT_DATABASE_FILE");   // Home.xaml.cs:55
    public static string PriceInformationDeleteConfirm => ResourceText.Get("Message.PriceInformationDeleteConfirm");   // PriceInformationDlg.xaml.cs:91
    public static string PriceInformationDeleted => ResourceText.Get("Message.PriceInformationDeleted");   // PriceInformationDlg.xaml.cs:93
    public static string PriceInformationInsertConfirm => ResourceText.Get("Message.PriceInformationInsertConfirm");   // PriceInformationDlg.xaml.cs:134
    public static string PriceInformationSaved => ResourceText.Get("Message.PriceInformationSaved");   // PriceInformationDlg.xaml.cs:136
    public static string PriceInformationUpdated => ResourceText.Get("Message.PriceInformationUpdated");   // PriceInformationDlg.xaml.cs:121
    public static string PriceInformationUpdationConfirm => ResourceText.Get("Message.PriceInformationUpdationConfirm");   // PriceInformationDlg.xaml.cs:119
    public static string Title_AccessRestricted => ResourceText.Get("Message.Title_AccessRestricted");   // PaymentTypes.xaml.cs:52, PaymentTypes.xaml.cs:70
    public static string Title_Delete => ResourceText.Get("Message.Title_Delete");   // PaymentTypes.xaml.cs:56
    public static string Title_Save => ResourceText.Get("Message.Title_Save");   // PaymentTypes.xaml.cs:76
    public static string Warning => ResourceText.Get("Message.Warning");   // PriceInformationDlg.xaml.cs:81, PriceInformationDlg.xaml.cs:111
}
}
}
