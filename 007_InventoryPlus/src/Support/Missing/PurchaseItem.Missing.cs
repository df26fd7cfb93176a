// Members 007's code calls that no file of the first commit defines, written from their callers (names, parameter
// and result types from the calling code; "sites" name the callers). Where the callers do not show the logic the
// member keeps a default body (auto-property, default result); resource texts go through ResourceText (the key).
// OWN:InventoryPlus.Views.PurchaseItem   sites: 
namespace InventoryPlus.Views {
partial class PurchaseItem {
    // the OK button (PurchaseItem.xaml): the line's edits are already bound to it, the dialog closes
    void Button_Click(object sender, System.Windows.RoutedEventArgs e) => Close();   // PurchaseItem.g.cs:392
    // whether the dialog edits a purchase line (Purchase.ItemLookup sets SelectedPurchaseInvoice before ShowDialog)
    internal bool IsForm() => SelectedPurchaseInvoice != null;   // PurchaseItem.xaml.cs:159
    internal ucChallanNoGroup ucChallanNo { get; set; } = new ucChallanNoGroup();   // Purchase.ItemLookup.xaml.cs:71
    public partial class ucChallanNoGroup {
        public VmGroup Vm { get; set; } = new VmGroup();
        public partial class VmGroup {
            public Business.Data.Purchase_invoice SelectedPurchaseInvoice { get; set; }
        }
    }
}
}
