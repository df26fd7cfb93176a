/*
 * Handles Tab or Enter in the sales entry item search box by resolving the typed text to an
 * inventory item and adding it to the invoice grid. The search-type button selects one of three
 * lookups: an exact item code with fallbacks for weighing-scale barcodes, unit-of-measure barcodes
 * and QR-code matches; an exact barcode; or an item-name lookup that also fills custom fields from
 * a stored query. Each path hands the found item, or null, to ProcessSelectedItem. Its result
 * decides whether a quantity is written into the grid's current row, a row is added and the box
 * cleared, or an error is shown and the text selected again. ResetSalesInput runs last, except on
 * the early returns.
 */
using System;
using System.Linq;
using System.Windows.Controls;
using Business.Data;

namespace InventoryPlus.Views
{
  /// <summary>
  /// Interaction logic for SalesEntry.xaml
  /// </summary>
  public partial class SalesEntry : Page, IDisposable
  {
    private void HandleSearchKeyDown(object sender, System.Windows.Input.KeyEventArgs e)
    {
      if(e.Key == System.Windows.Input.Key.Tab || e.Key == System.Windows.Input.Key.Enter)
      {
        // Blank text ends the handler before the key is marked handled, so Tab still moves focus
        // and Enter keeps its normal action.
        if ((txtItemSearch.Text ?? "").Length <= 0)
          return;
        var searchData = new
        {
          ItemName = txtItemSearch.Text,
        };
        // Marking the event handled stops Tab from moving focus and Enter from its default action
        // while the search runs.
        e.Handled = true;
        bool IsValidSearch = false;

        // Index 2 is the item-code search; its result can also carry a weighed quantity or a
        // unit-of-measure quantity into the current row.
        if (btnChangeSearchType.GetEnumIndex().Equals(2))
        {
          Items selectedItem = null;
          var membershipType = LicenseManager.GetMembershipType();

          // Under the BarCode membership this search is blocked: the text is cleared and the
          // handler returns before ResetSalesInput.
          if (membershipType == Constants.MembershipType.BarCode)
          {
            txtItemSearch.Text = "";
            return;
          }

          decimal inlineUomQty = 0;
          decimal inlineItemQty = 0;
          // Save the caller's new-line setting, because a weighing-scale match forces
          // InsertNewlineProduct to true; it is restored once the selected item has been processed.
          var insertNewlineProductFlag = InsertNewlineProduct;
          // .Result waits synchronously on the search; only the first exact item-code match is
          // used.
          selectedItem = Service.ServiceFactory.Inventory.SearchItemsAsync(searchData.ItemName
            , 1
            , Constants.ItemSearchField.ITEM_CODE
            , exactMatch: true).Result.FirstOrDefault();
          if (selectedItem == null)
          {
            // For a weighing-scale barcode, the text must be longer than the configured prefix and
            // start with it.
            if(Vm.EnableWeighingMachineBarcodeScanning && txtItemSearch.Text.Length > Vm.WeighingScaleCheckSum.Length )
            {
              if(txtItemSearch.Text.Substring(0, Vm.WeighingScaleCheckSum.Length) == Vm.WeighingScaleCheckSum)
              {
                var barcode = txtItemSearch.Text;
                // Example with prefix length 2, PLU width 5 and weight width 5: a 12-character
                // code loses its 2-character prefix, leaving 10 characters that pass the next
                // check. A code that is already 10 characters long is parsed as it is, prefix
                // included.
                if (barcode.Length == (Vm.WeighingScaleCheckSum.Length + Vm.WeighingScalePLUCodeWidth + Vm.WeighingScaleWeightWidth))
                {
                  barcode = barcode.Substring(Vm.WeighingScaleCheckSum.Length, barcode.Length - Vm.WeighingScaleCheckSum.Length);
                }
                if(barcode.Length == (Vm.WeighingScalePLUCodeWidth + Vm.WeighingScaleWeightWidth))
                {
                  // The first PLU-width characters are the item code; the next weight-width
                  // characters are the weight.
                  var itemCode = barcode.Substring(0, Vm.WeighingScalePLUCodeWidth);
                  selectedItem = Service.ServiceFactory.Inventory.SearchItemsAsync(itemCode, 1, Constants.ItemSearchField.ITEM_CODE, exactMatch: true).Result.FirstOrDefault();
                  if (selectedItem != null)
                  {
                    inlineItemQty = Convert.ToDecimal(barcode.Substring(Vm.WeighingScalePLUCodeWidth, Vm.WeighingScaleWeightWidth));

                    var uomQtyList = Service.ServiceFactory.Inventory.GetUnitType(forceReload: false).Where(x => x.id == selectedItem.UnitId);
                    // When the item's unit type is not found, a unit quantity of 1 leaves the
                    // weight undivided.
                    var uomQty = uomQtyList.DefaultIfEmpty(new Unit_type
                    {
                      unit_qty = 1,
                    }).Select(x => x.unit_qty).FirstOrDefault();

                    // The scale value is divided by the item's unit quantity. For example, 1250
                    // read from the code with a unit quantity of 1000 gives 1.25.
                    inlineItemQty = inlineItemQty / uomQty;

                    // Set to true for ProcessSelectedItem on a weighed item; the saved value is
                    // restored below.
                    InsertNewlineProduct = true;

                  }
                }
              }
            }
            // Next fallback: a barcode registered on a unit of measure in the cached ItemUoms
            // list, where the first entry whose bar_code equals the text is used.
            if (selectedItem == null)
            {
              if (InventoryPlus.Library.Utility.Instance.HasUnitsOfMeasure == true)
              {
                if (InventoryPlus.Library.Utility.Instance.ItemUoms != null)
                {
                  var uomList = InventoryPlus.Library.Utility.Instance.ItemUoms.Where(c => c.bar_code == searchData.ItemName).FirstOrDefault();
                  if (uomList != null)
                  {
                    if (uomList.uom_id != default(long))
                    {
                      selectedItem = InventoryPlus.Service.ServiceFactory.Inventory.GetItemById(uomList.uom_id);
                      // The quantity depends on which unit matches the item's own UnitId: item_qty
                      // for item_UOM, uom_qty for uom_item_uom. With neither, the item is still
                      // selected but inlineUomQty stays 0.
                      if (selectedItem != null && uomList.item_UOM == selectedItem.UnitId)
                      {
                        inlineUomQty = uomList.item_qty;
                      }
                      else if (selectedItem != null && uomList.uom_item_uom == selectedItem.UnitId)
                      {

                        inlineUomQty = uomList.uom_qty;
                      }
                    }
                  }
                }
              }
            }
            if (selectedItem == null)
            {
              // Last fallback, only when QR scanning is enabled: the same item-code search with
              // exactMatch turned off.
              if (Vm.EnableQRCodeScanning)
              {
                selectedItem = Service.ServiceFactory.Inventory.SearchItemsAsync(searchData.ItemName
                  , 1
                  , Constants.ItemSearchField.ITEM_CODE
                  , exactMatch: false).Result.FirstOrDefault();
              }
            }
          }
          // ProcessSelectedItem receives null when every lookup failed; its result drives the row
          // updates and the error below.
          IsValidSearch = ProcessSelectedItem(selectedItem);

          if(IsValidSearch)
          {
            // For a weighed item, the current grid row gets one piece with the scale quantity,
            // then the line and invoice totals are recalculated.
            if(inlineItemQty!=0 && Vm.SalesInvoice.Count()>0)
            {
              var detailRow = grdSales.CurrentItem as Sales_Ledger;
              detailRow.noofitem = 1;
              detailRow.qty = inlineItemQty;
              Vm.CalculateItemAmount(detailRow);
              Vm.CalcualteTotalAmount();
              InsertNewlineProduct = insertNewlineProductFlag;
            }
          }
          // Restoring here as well covers the paths where the weighed-item branch did not run,
          // including a failed search.
          InsertNewlineProduct = insertNewlineProductFlag;
          if (IsValidSearch)
          {
            if(inlineUomQty!=0 && Vm.SalesInvoice.Count()>0)
            {
              var detailRow = grdSales.CurrentItem as Sales_Ledger;
              var detailRowQty = detailRow.qty;
              // Either branch leaves qty equal to inlineUomQty; the row and invoice amounts are
              // then recalculated.
              if((detailRowQty ?? 0) != inlineUomQty)
              { 
                detailRow.qty = inlineUomQty; 
              }
              else { detailRow.qty = detailRowQty ?? 0; }
              Vm.CalculateItemAmount(detailRow);
              Vm.CalcualteTotalAmount();
            }
          }

          if (!IsValidSearch)
          {
            Utilities.MessageBox.ShowError(Languages.NoItemFound, Languages.Message);
          }
        }
        // Index 3 searches the barcode field for an exact match; on failure the text is selected
        // for retyping.
        if (btnChangeSearchType.GetEnumIndex().Equals(3))
        {
          var item = new
          {
            selectedItem = Service.ServiceFactory.Inventory.SearchItemsAsync(searchData.ItemName
            , 1, Constants.ItemSearchField.BARCODE
            , exactMatch: true).Result.FirstOrDefault()
          };

          IsValidSearch = ProcessSelectedItem(item.selectedItem);

          if (!IsValidSearch)
          {
            Utilities.MessageBox.ShowError(Languages.NoItemFound, Languages.Message);
            txtItemSearch.FocusAndSelectAll();
            focusSearch = true;
          }
        }
        if (btnChangeSearchType.GetEnumIndex().Equals(4))
        {
          // Index 4 gets an item id for the typed name from a configured query;
          // BizLogicUtils.IntValue must give a positive id for the item to be loaded.
          var itemId = dbProviderFactory.MethodByName("GetSingleFiledValue", Config.DsnItemId, new { item_name = searchData.ItemName });

          if (BizLogicUtils.IntValue(itemId) > 0)
          {
            var item = InventoryPlus.Service.ServiceFactory.Inventory.GetItemById(BizLogicUtils.IntValue(itemId));
            IsValidSearch = ProcessSelectedItem(item);
            if (IsValidSearch)
            {
              if (!string.IsNullOrEmpty(txtItemSearch.Text))
              {
                // Any exception inside, whether from the queries, the decimal conversion or the
                // field updates, is discarded, and the item already processed stays in the grid.
                try
                {
                  var detailRow = grdSales.CurrentItem as Sales_Ledger;
                  // A second configured query takes the item id and the search text; only a result
                  // of 0 starts the custom-field copying.
                  dynamic query = dbProviderFactory.MethodByName("GetSelectParameter", Config.DsnItemSearch,
                    item.item_id,
                    txtItemSearch.Text);
                  if (Convert.ToDecimal(query) == 0)
                  {
                    // Each of the three passes matches the sales custom fields by name, ignoring
                    // case, against the purchase, journal and sales field lists in turn. It writes
                    // the query result into the current row under the matching field's cf_no.
                    if ((Vm.CustomfieldSalesDetailsColl.Any()))
                    {
                      foreach (Custom_field_master cust in Vm.CustomfieldSalesDetailsColl)
                      {
                        if (Vm.CustomfieldPurchaseDetailsColl.Count(m => string.Equals(m.cf_name, cust.cf_name, StringComparison.CurrentCultureIgnoreCase)) > 0)
                        {
                          Vm.UpdateCustomFieldDataFromTempModel(detailRow, Vm.CustomfieldPurchaseDetailsColl.Where(m => m.cf_name == cust.cf_name).FirstOrDefault().cf_no, query);
                        }
                      }
                    }
                  }
                  if (Convert.ToDecimal(query) == 0)
                  {
                    if ((Vm.CustomfieldSalesDetailsColl.Any()))
                    {
                      foreach (Custom_field_master cust in Vm.CustomfieldSalesDetailsColl)
                      {
                        if (Vm.CustomfieldJournalDetailsColl.Count(m => string.Equals(m.cf_name, cust.cf_name, StringComparison.CurrentCultureIgnoreCase)) > 0)
                        {
                          Vm.UpdateCustomFieldDataFromTempModel(detailRow, Vm.CustomfieldJournalDetailsColl.Where(m => m.cf_name == cust.cf_name).FirstOrDefault().cf_no, query);
                        }
                      }
                    }
                  }
                  if (Convert.ToDecimal(query) == 0)
                  {
                    if ((Vm.CustomfieldSalesDetailsColl.Any()))
                    {
                      foreach (Custom_field_master cust in Vm.CustomfieldSalesDetailsColl)
                      {
                        if (Vm.CustomfieldSalesDetailsColl.Count(m => string.Equals(m.cf_name, cust.cf_name, StringComparison.CurrentCultureIgnoreCase)) > 0)
                        {
                          Vm.UpdateCustomFieldDataFromTempModel(detailRow, Vm.CustomfieldSalesDetailsColl.Where(m => m.cf_name == cust.cf_name).FirstOrDefault().cf_no, query);
                        }
                      }
                    }
                  }
                }
                catch { }
              }
            }
            else
            {
              // Shown only when no positive id came back; a failed ProcessSelectedItem falls
              // through to the focus handling at the end.
              Utilities.MessageBox.ShowError(Languages.NoItemFound, Languages.Message);
              txtItemSearch.FocusAndSelectAll();
              focusSearch = true;
            }
          }
        }
        // IsValidSearch stays false for any other search-type index, which leads to the focus
        // branch.
        if (IsValidSearch)
        {
          if (Vm.SalesInvoice.Count()>0)
          {
            // When the current row's net amount is above 0, that row is deleted and the handler
            // returns early, skipping ResetSalesInput; otherwise a new invoice row is added.
            if(Vm.CalculateNetAmount(grdSales.CurrentItem as Sales_Ledger) > 0)
            {
              DeleteInvoiceRow();

              e.Handled = true;
              txtItemSearchCombo.Text = "";
              return;
            }
            Vm.AddInvoiceRow(grdSales);
          }      
          // Clearing the text and setting focusSearch ready the box for the next entry.
          txtItemSearch.Text = "";
          focusSearch = true;
        }
        else
        {
          txtItemSearch.FocusAndSelectAll();
          focusSearch = true;
        }
        // Runs after every path except the early returns above.
        ResetSalesInput();
      }
    }
  }
}
