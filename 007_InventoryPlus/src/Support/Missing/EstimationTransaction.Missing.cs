// Members 007's code calls that no file of the first commit defines, written from their callers (names, parameter
// and result types from the calling code; "sites" name the callers). Where the callers do not show the logic the
// member keeps a default body (auto-property, default result); resource texts go through ResourceText (the key).
// OWN:InventoryPlus.Views.Sales.EstimationTransaction   sites: 
namespace InventoryPlus.Views.Sales {
partial class EstimationTransaction {
    // the buttons of the estimation list (EstimationTransaction.xaml), told apart by their text: Search runs the search, a row's
    // Open picks that estimation (Estimation.BtnTransaction_Click loads it when IsSelected) and closes; the view model has no
    // print or delete of listed estimations, so Print and Delete do nothing here
    void Button_Click(object sender, System.Windows.RoutedEventArgs e) {   // EstimationTransaction.g.cs:220, EstimationTransaction.g.cs:229, EstimationTransaction.g.cs:240
        string action = System.Convert.ToString((sender as System.Windows.Controls.Button)?.Content);
        if (action == "Search") { SearchEstimation(); return; }
        if (action != "Open" || !(sender.RowOf() is Business.Data.InvoiceSummaryReport row)) return;
        Vm.SelectedEstimationHeader.Estimation_header_id = row.InvoiceId;
        IsSelected = true;
        Close();
    }
}
}
