/*
 * Shows and edits opening-balance batch rows for the item held by an item-details view model, in a
 * grid bound to that model. On load it fetches traders and sets which grid columns are visible or
 * read-only from mode settings, the item's group and the license. New rows, whether from the grid
 * or the add button, are prefilled from the selected item. Edits to the buy quantity of items in
 * group type 1 that have invoice history ask the user to confirm before the row's cost is set.
 */
using System;
using System.Collections.Generic;
using System.Windows.Controls;

using InventoryPlus.ViewModel;
using InventoryPlus.View;
using System.Windows;
using static Business.Data.Constants;
using Business.Data;
using InventoryPlus.Service;
using InventoryPlus.Library;

namespace InventoryPlus.Views.CustomControl
{
    public partial class UCItemDetailsStockOB : UserControl
    {
		public UCItemDetailsStockOB()
		{
			this.InitializeComponent();
			
			// Insert code required on object creation below this point.
			Loaded += UCItemDetailsStockOB_Loaded;
			// The view model comes from the factory and becomes the DataContext, so the grid's
			// bindings and every handler below work against the same Vm.
			Vm = ViewModelFactory.GetItemDetailsViewModel();
			DataContext = Vm;
		}

		public ItemDetailsViewModel Vm { get; private set; }

		private void UCItemDetailsStockOB_Loaded(object sender, RoutedEventArgs e)
		{
			Vm.GetAllTraders();
			if (!Utility.IsShowPaymentMode())
				grdBatch.Columns["bank_account"].Visible = false;
			if (Utility.IsPartyMode())
				grdBatch.Columns["trader_name"].Visible = true;
			if (Utility.IsBrandMode())
			{
				grdBatch.Columns["brand_name"].Visible = true;
				grdBatch.Columns["brand_name"].ReadOnly = true;
			}
			grdBatch.Columns["buy_qty"].Visible = true;
			grdBatch.Columns["mfg_dt"].Visible = false;
			grdBatch.Columns["batch_no"].Visible = false;
			// The group lookup can return null. In that case all the group-specific column rules
			// below are skipped.
			Item_groups lItemGroup = ServiceFactory.Inventory.GetItemsGroupById(Vm.SelectedItem.item_group_id);
			grdBatch.Columns["item_id"].Visible = true;
			grdBatch.Columns["expire_dt"].Visible = false;
			grdBatch.Columns["serial_no"].Visible = false;
			if (lItemGroup != null && lItemGroup.group_type == 4)
			{
				grdBatch.Columns["item_id"].Visible = true;
				// Batch and manufacture-date columns are shown only when the app is not both
				// registered and on a Full membership. Expiry date is shown only if the group also
				// has expiry dates.
				if (!(Utility.Instance.IsRegistered && LicenseManager.GetMembershipType() == MembershipType.Full))
				{
					grdBatch.Columns["batch_no"].Visible = true;
					grdBatch.Columns["mfg_dt"].Visible = true;
					if (lItemGroup.has_expiry_date.GetValueOrDefault(false))
						grdBatch.Columns["expire_dt"].Visible = true;
				}
				// A group with serial numbers gets a read-only serial column, but only when that
				// column is still hidden at this point.
				if (!grdBatch.Columns["serial_no"].Visible && lItemGroup.has_serial_no)
				{
					grdBatch.Columns["serial_no"].ReadOnly = true;
					grdBatch.Columns["serial_no"].Visible = true;
				}
			}
			// Runs after every visibility and read-only change above.
			UiHelper.ApplyColumnSettings(grdBatch);
		}

		private void gvBatch_InitNewRow(object sender, DevExpress.Xpf.Grid.InitNewRowEventArgs e)
		{
			grdBatch.SetCellValue(e.RowHandle, "cost", Vm.SelectedItem.det_avg_cost);
			grdBatch.SetCellValue(e.RowHandle, "brand_name", Vm.SelectedItem.brand_name);
			grdBatch.SetCellValue(e.RowHandle, "brand_id", Vm.SelectedItem.brand_id);
			grdBatch.SetCellValue(e.RowHandle, "trader_id", Vm.SelectedItem.trader_id);
			// A bank account id of 0 is replaced by 1, so each new row carries a nonzero account.
			grdBatch.SetCellValue(e.RowHandle, "bank_ac_id", (Vm.SelectedItem.bank_ac_id == 0) ? 1 : Vm.SelectedItem.bank_ac_id);
		}

		private void gvBatch_CellValueChanged(object sender, DevExpress.Xpf.Grid.CellValueChangedEventArgs e)
		{
			if (System.ComponentModel.DesignerProperties.GetIsInDesignMode(this))
				return;
			// An edit without a column or value, to a column other than buy quantity, or on an item without an id, is not checked.
			if (e.Column == null || e.Value == null || e.Column.FieldName != "buy_qty" || Vm.SelectedItem.item_id == 0)
				return;
			Purchase_invoice lPurchaseInvoice = e.Row as Purchase_invoice;
			Item_groups lItemGroup = ServiceFactory.Inventory.GetItemsGroupById(Vm.SelectedItem.item_group_id);
			// The check needs a Purchase_invoice row, a group of type 1, a positive average cost
			// and a typed quantity different from the closing quantity.
			if (lPurchaseInvoice != null && lItemGroup != null && lItemGroup.group_type == 1 && lPurchaseInvoice.det_avg_cost > 0 && Convert.ToDecimal(e.Value) != Vm.ClosingQty)
			{
				UiHelper.BeginBusyCheck();
				long lInvoiceCount, lMemberShipInvoiceCount, lInvoiceDetailCount;
				Vm.IsItemExistInInvoice(Vm.SelectedItem.item_id, out lInvoiceCount,
                    out lMemberShipInvoiceCount, out lInvoiceDetailCount);

                // Only membership-invoice and invoice-detail counts decide this. The plain invoice
                // count is not used, and with both at zero no prompt is shown.
                if (lMemberShipInvoiceCount + lInvoiceDetailCount == 0)
					return;

				decimal lClosingBalance = Vm.ClosingQty;
				decimal lBuyQty = Convert.ToDecimal(e.Value);
				// For example, closing quantity 10, buy quantity 2 and average cost 3 give 10 - 2
				// * 3 = 4.
				decimal lDifferenceAmount = lClosingBalance - (lBuyQty * lPurchaseInvoice.det_avg_cost.GetValueOrDefault(decimal.Zero));

                MessageBoxResult lMsgResult = Utility.MessageBoxShowWithYesNo(
                    "Cost -> " + lPurchaseInvoice.det_avg_cost.ToString() +
                    "\r\nBuy  -> " + e.Value +
                    "\r\nDifference Qty ->" + lDifferenceAmount +
                    "\r\nContinue ? Do you want to save ?"
                );
                switch (lMsgResult)
                {
                    case MessageBoxResult.Yes:
                        // On Yes the row's cost takes the average cost. Any other answer leaves
                        // cost unchanged.
                        lPurchaseInvoice.cost = lPurchaseInvoice.det_avg_cost;
                        e.Handled = false;
                        break;

                    case MessageBoxResult.No:
                    default:
                        return;
                }
            }
		}

		#region Private Methods

		private void btnAddOpeningBalance_Click(object sender, RoutedEventArgs e)
		{
			Purchase_invoice lNewItem = new Purchase_invoice();
			lNewItem.item_id = Vm.SelectedItem.item_id;
			lNewItem.det_avg_cost = Vm.SelectedItem.det_avg_cost;
			lNewItem.brand_name = Vm.SelectedItem.brand_name;
			lNewItem.brand_id = Vm.SelectedItem.brand_id;
			lNewItem.trader_id = Vm.SelectedItem.trader_id;
			// The same 0-to-1 bank account rule as in InitNewRow.
			lNewItem.bank_ac_id = (Vm.SelectedItem.bank_ac_id == 0) ? 1 : Vm.SelectedItem.bank_ac_id;

			Vm.BatchWiseStock.Add(lNewItem);
			grdBatch.Focus();
			grdBatch.RefreshData();
			// The editor opens on quantity when that column is shown, otherwise on rate.
			if (grdBatch.Columns["quantity"].Visible)
				grdBatch.CurrentColumn = grdBatch.Columns["quantity"];
			else
				grdBatch.CurrentColumn = grdBatch.Columns["rate"];
			// The new row was appended at the end of BatchWiseStock, so its handle is the one for
			// the last list index.
			grdBatch.View.FocusedRowHandle = grdBatch.GetRowHandleByListIndex(Vm.BatchWiseStock.Count - 1);
			grdBatch.View.ShowEditor(true);
		}

		#endregion
    }
}
