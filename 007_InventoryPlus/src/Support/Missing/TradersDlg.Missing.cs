// Members 007's code calls that no file of the first commit defines, written from their callers (names, parameter
// and result types from the calling code; "sites" name the callers). Where the callers do not show the logic the
// member keeps a default body (auto-property, default result); resource texts go through ResourceText (the key).
// OWN:InventoryPlus.Views.TradersDlg   sites: 
namespace InventoryPlus.Views {
partial class TradersDlg {
    // the button of SelectImageButtonTemplate (TradersDlg.xaml, a Click despite the name): hides the picture editor again
    void btnHideImage_Loaded(object sender, System.Windows.RoutedEventArgs e) => btnSelectImage.Visibility = System.Windows.Visibility.Collapsed;   // TradersDlg.g.cs:453
}
}
