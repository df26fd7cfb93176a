// Members 007's code calls that no file of the first commit defines, written from their callers (names, parameter
// and result types from the calling code; "sites" name the callers). Where the callers do not show the logic the
// member keeps a default body (auto-property, default result); resource texts go through ResourceText (the key).
// OWN:InventoryPlus.Views.WorkOrder.WorkOrderManagement   sites: 
namespace InventoryPlus.Views.WorkOrder {
partial class WorkOrderManagement {
    // the row buttons of the source and target grids (WorkOrderManagement.xaml):
    // a source line's "..." picks another batch of its item, taken over as when the item is added
    void SourceRowButton_Click(object sender, System.Windows.RoutedEventArgs e) {   // WorkOrderManagement.g.cs:649
        if (!(sender.RowOf() is Business.Data.Stock_Register_Ledger line)) return;
        var item = line.Item ?? InventoryPlus.Service.ServiceFactory.Inventory.GetItemById(line.Item_Id);
        if (item == null) return;
        var itemGroup = InventoryPlus.Service.ServiceFactory.Inventory.GetItemsGroupById(item.Item_Group_Id);
        var stockSelected = SelectItemFromStockByBatch(item, itemGroup?.Has_Expirables ?? false);
        if (stockSelected == null) return;
        line.Inventory_Ledger_Id = stockSelected.Id;
        line.Batch_No = stockSelected.Batch_No;
        line.Expire_Date = stockSelected.Expire_Date;
        line.Serial_No = stockSelected.Serial_No;
        line.Quantity = stockSelected.Quantity;
        line.Stock = stockSelected.Quantity;
        line.Retail_Rate = stockSelected.Retail_Rate;
        line.Purchase_Rate = stockSelected.Wac_Rate;
        line.Avg_Cost = stockSelected.Avg_Cost ?? 0;
        grdSource.RefreshData();
    }
    // a target line's "..." opens its batch number (the attributes dialog of GenerateBatchNumber)
    void TargetRowButton_Click(object sender, System.Windows.RoutedEventArgs e) {   // WorkOrderManagement.g.cs:665
        if (!(sender.RowOf() is Business.Data.Stock_Register_Ledger line)) return;
        GenerateBatchNumber(line);
        grdTarget.RefreshData();
    }
    // a line's "i" tells the line's item, stock and remarks
    void RowDetailsButton_Click(object sender, System.Windows.RoutedEventArgs e) {   // WorkOrderManagement.g.cs:657, WorkOrderManagement.g.cs:673
        if (!(sender.RowOf() is Business.Data.Stock_Register_Ledger line)) return;
        System.Windows.MessageBox.Show(string.Join(System.Environment.NewLine, line.Item_Name, line.Item_Code, System.Convert.ToString(line.Stock), line.Remarks),
            line.Item_Name, System.Windows.MessageBoxButton.OK, System.Windows.MessageBoxImage.Information);
    }
}
}
