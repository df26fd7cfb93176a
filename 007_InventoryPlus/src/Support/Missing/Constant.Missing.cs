// Members 007's code calls that no file of the first commit defines, written from their callers (names, parameter
// and result types from the calling code; "sites" name the callers). Where the callers do not show the logic the
// member keeps a default body (auto-property, default result); resource texts go through ResourceText (the key).
// OWN:InventoryPlus.LocalResources.Constant   sites: 
namespace InventoryPlus {
partial class LocalResources {
partial class Constant {
    public static string AppMessageBoxScaption => ResourceText.Get("Constant.AppMessageBoxScaption");   // PriceInformationDlg.xaml.cs:89, PriceInformationDlg.xaml.cs:91
    public static string FileBrowserFormatErrorWithExcelCsvMessage => ResourceText.Get("Constant.FileBrowserFormatErrorWithExcelCsvMessage");   // PurchaseViewModel.CsvImportAndBillRows.cs:23
    public static string FileIcon => ResourceText.Get("Constant.FileIcon");   // PurchaseViewModel.CsvImportAndBillRows.cs:23
    public static string Item => ResourceText.Get("Constant.Item");   // SalesEntry.ItemSearch.xaml.cs:55, SalesEntry.ItemSearch.xaml.cs:56, SalesEntry.ItemSearch.xaml.cs:57
    public static string NoAccessRight => ResourceText.Get("Constant.NoAccessRight");   // PriceInformationDlg.xaml.cs:81, PriceInformationDlg.xaml.cs:111
    public static string ProductName => ResourceText.Get("Constant.ProductName");   // SalesEntry.Toolbar.xaml.cs:221, SalesEntry.Toolbar.xaml.cs:244, SalesEntry.Toolbar.xaml.cs:256
    public static string SearchItemTag => ResourceText.Get("Constant.SearchItemTag");   // SalesEntry.ItemSearch.xaml.cs:66, SalesEntry.ItemSearch.xaml.cs:67, SalesEntry.ItemSearch.xaml.cs:68
    public static string WarningMessageBoxScaption => ResourceText.Get("Constant.WarningMessageBoxScaption");   // PriceInformationDlg.xaml.cs:119, PriceInformationDlg.xaml.cs:134
}
}
}
