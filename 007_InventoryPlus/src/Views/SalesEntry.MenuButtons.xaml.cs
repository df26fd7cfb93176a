/*
 * Handlers behind the sales-entry page's menu buttons: most open a modal dialog that shares the
 * page's Vm, read the dialog's result back into Vm or into the grid and header controls once it
 * closes, and then set focusSearch so the search box gets focus again. The customer and
 * item-search dialogs are reused instances, reached through ManageCashCustomerDlg.GetInstance,
 * ViewModelFactory and ItemsSearch.Instance, so their state is set before ShowDialog and read or
 * reset afterwards. LoadGridSettings applies column visibility and editability from
 * Vm.DefaultSettings and the access rights, then clears the payment and discount inputs.
 */
using System;
using System.Collections.Generic;
using System.Diagnostics;
using System.Linq;

using System.Windows;
using System.Windows.Controls;

using DevExpress.Xpf.Editors;
using DevExpress.Xpf.Grid;
using Business.Data;
using InventoryPlus.ViewModel;
using InventoryPlus.Service;
using InventoryPlus.Library;
using System.Drawing.Printing;
using System.Windows.Interop;
using InventoryPlus.Reports;
using InventoryPlus.Converters;
using System.Windows.Threading;
using InventoryPlus.Views.Accounts;
using InventoryPlus.Views.Sales;
using DevExpress.Xpf.Layout.Core;
using DevExpress.Xpf.Core.Commands;
using DevExpress.Xpf.Ribbon;


namespace InventoryPlus.Views
{
	/// <summary>
	/// Interaction logic for SalesEntry.xaml
	/// </summary>
	public partial class SalesEntry : Page
	{
        #region "ViewMenuButtonClick"
        private void OpenSalesDetails()
        {
            SalesDetails sales = new SalesDetails();
            // Setting the owner keeps the dialog modal over the window that hosts this page.
            sales.Owner = Window.GetWindow(this);
            sales.Vm = Vm;
            sales.ShowDialog();
            focusSearch = true;
        }
        #endregion

        private void OpenSalesTransaction()
		{
            SalesTransaction sales = new SalesTransaction();
            sales.Vm = Vm;
            sales.ShowDialog();

			// These columns are only switched on here, never hidden. For example, if any line has
			// ItemsId > 0, Qty and Products are shown, and if any line has a Date value, Date is
			// shown.
			if (Vm.SalesInvoice != null && Vm.SalesInvoice.Count > 0)
			{
				if (Vm.SalesInvoice.Count(s => s.ItemsId > 0) > 0)
				{
					grdSales.Columns["Qty"].Visible = true;
					grdSales.Columns["Products"].Visible = true;
				}

				if (Vm.SalesInvoice.Count(s => s.Date.HasValue) > 0)
				{
					grdSales.Columns["Date"].Visible = true;
				}
			}

			// In edit mode the status text is cleared; otherwise ShowStatusDescription fills it.
			if (Vm.IsEdit)
			{
				lblStatusDescription.Text = "";
			}
			else
			{
				ShowStatusDescription();
            }

            focusSearch = true;
        }

		private void SelectCustomerAccount()
		{
            ManageCashCustomerDlg customerDlg = ManageCashCustomerDlg.GetInstance();
            // The edit flag and current customer are copied into the shared customer view model
            // before the dialog opens, and its SelectedCustomer is copied back once it closes.
            ViewModelFactory.GetCustomerMasterViewModel().IsEdit = Vm.IsEdit;
            ViewModelFactory.GetCustomerMasterViewModel().SelectedCustomer = Vm.SelectedCustomer;
            customerDlg.ShowDialog();

            Vm.SelectedCustomer = ViewModelFactory.GetCustomerMasterViewModel().SelectedCustomer;

            // When Vm.IsCustomerSelected is false and the dialog returned a customer, that
            // customer's Id is written to the sales header.
            if (Vm.IsCustomerSelected == false)
            {
                if (Vm.SelectedCustomer != null)
                {
                    Vm.SelectedSalesHeader.CustomerId = Vm.SelectedCustomer.Id;
                }
            }
            // This flag is set only in edit mode for a credit customer, and it stops the
            // cash-account fallback below from undoing the credit account choice.
            bool isCreditAccountSelected = false;
            if (Vm.IsEdit)
            {
                if (Vm.IsCustomerSelected == true)
                {
                    if (Vm.SelectedCustomer != null)
                    {
                        if (Vm.SelectedCustomer.IsCreditCustomer == true)
                        {
                            Vm.SelectCreditTransactionAccount(true);
                            isCreditAccountSelected = true;
                        }
                    }
                }
            }
            // If the returned customer is the default customer, whose Id is converted to Int64 for
            // the comparison, and the payment type is Credit, the cash account is selected
            // instead.
            if (isCreditAccountSelected == false && Vm.SelectedCustomer != null && Vm.SelectedCustomer.Id == Convert.ToInt64(DefaultValuesService.GetDefaultCustomer()))
            {
                if (Vm.PaymentType == PaymentTypeEnum.Credit.ToString())
                    Vm.SelectCashAccount();
            }

            menuLoadDisplayAllItemsForSelectedCustomer.IsEnabled = Vm.IsCustomerSelected;
            // The dialog is closed through ModelShell only after its selection has been read.
            ModelShell.CloseDialog(customerDlg);
            focusSearch = true;
        }

        private void ApplySearchedItem()
		{         
            ItemsSearch.Instance.ShowDialog();

            // A SelectedItem above 0 means an item was picked. It is reset to 0 below so the next
            // opening of the search does not reuse it.
            if (ItemsSearch.Instance.SelectedItem > 0)
            {
                Items itm = ServiceFactory.Inventory.GetItemById(ItemsSearch.Instance.SelectedItem);

                // The Tag of btnChangeSearchType picks the mode. SINGLE sets the combo, while NAME
                // and CODE fill the text box with the name or code. BARCODE, any other tag, and
                // NAME or CODE with an empty value all call ProcessSelectedItem directly.
                if (btnChangeSearchType.Tag.ToString() == "SINGLE")
                {
                    txtItemSearchCombo.EditValue = itm.Id;
                }
                else if (btnChangeSearchType.Tag.ToString() == "NAME" && string.IsNullOrEmpty(itm.ItemName) == false)
                {
                    txtItemSearch.Text = itm.ItemName;
                }
                else if (btnChangeSearchType.Tag.ToString() == "CODE" && string.IsNullOrEmpty(itm.ItemCode) == false)
                {
                    txtItemSearch.Text = itm.ItemCode;
                }
                else if (btnChangeSearchType.Tag.ToString() == "BARCODE" && string.IsNullOrEmpty(itm.ItemCode) == false)
                {
                    ProcessSelectedItem(itm);
                }
                else
                {
                    ProcessSelectedItem(itm);
                }

                ItemsSearch.Instance.SelectedItem = 0;
            }
            else if (btnChangeSearchType.Tag.ToString() == "BUNDLE")
            {
                if(txtBundleOfferSearchCombo.IsEnabled && ItemsSearch.Instance.tbProductDetails.SelectedIndex == 1 && ItemsSearch.Instance.Vm.SelectedBundle != null)
                {
                    if(ItemsSearch.Instance.Vm.SelectedBundle != null)
                        txtBundleOfferSearchCombo.EditValue = ItemsSearch.Instance.Vm.SelectedBundle.Id;

                    txtBundleOfferSearchCombo.Focus();
                }

            }

            focusSearch = true;
        }

        private void LoadGridSettings()
        {
            if (Vm.DefaultSettings.ShowPurchasePrice)
            {
                // The purchase price column is forced visible only when there is no saved layout,
                // so a saved layout keeps its own choice.
                if (Vm.GridLayout == null || Vm.GridLayout.LayoutData == null)
                {
                    grdSales.Columns["PurchasePrice"].Visible = true;
                    grdSales.Columns["PurchasePrice"].ShowInColumnChooser = true;
                }
            }

            // Description edits follow AllowDescriptionEdit, but a user with add-new rights and
            // without contributor rights always gets a read-only description.
            grdSales.Columns["ItemDescription"].ReadOnly = Vm.DefaultSettings.AllowDescriptionEdit == false;
            if (Vm.accessRightAddNew)
            {
                if (Vm.accessRightContributor == false)
                {
                    grdSales.Columns["ItemDescription"].ReadOnly = true;
                }
            }

            if (Vm.DefaultSettings.ShowMrp)
            {
                grdSales.Columns["Mrp"].Visible = true;
            }
            else
            {
                grdSales.Columns["Mrp"].Visible = false;
            }

            // With one location or multi-location turned off, the location picker is hidden. Index
            // 0, the first entry, is selected.
            if (AppSession.Current.Company.EnableMultiLocation == false ||
                (Vm.LocationsColl != null && Vm.LocationsColl.Count() == 1))
            {
                cmbLocations.SelectedIndex = 0;
                cmbLocations.Visibility = Visibility.Collapsed;
                lblLocations.Visibility = Visibility.Collapsed;
            }

            // The cash, alternate-cash, discount and estimation inputs are reset to empty or zero.
            lblCashReturned.Content = "";
            txtCashPaid.Value = 0;
            cmbCustomers.EditValue = null;
            txtAltCashPaid.Value = 0;
            lblAltCashReturned.Content = "";
            txtNetDiscountPer.Value = 0;
            txtNetDiscountAmount.Value = 0;
            txtEstimationCode.Text = "";
            Util.SetEndKeyState(this, false);
            SetInsertNewlineProduct(InsertNewlineProduct);
            SetSelectAltUnitLabel(SelectAltUnit);

            // If the reset-permission button still shows its reset label, editing is turned off.
            if (btnResetPermission.Content.ToString() == LocalResources.BTN_RESET_PERMISSION)
            {
                SetEditingEnabled(false);
            }
        }

        private void OpenExternalProcess()
        {
            // Any exception while starting the process is swallowed, so a launch failure leaves
            // the page unchanged.
            try
            {
                Process process = new Process();
                process.StartInfo.FileName = "external.exe";
                process.Start();
            }
            catch (Exception)
            {
            }
            focusSearch = true;
        }
		
		private void RemoveSalesItem(Sales_Ledger itm)
		{
			if (itm == null)
			{
				focusSearch = true;
				return;
			}

            // The confirmation defaults to No, so the line is removed only when the user
            // explicitly answers Yes.
            MessageBoxResult result = MessageBox.Show(LocalResources.MSG_DELETE_ITEM_TITLE + ' ' + itm.Description,
										 LocalResources.TITLE_DELETE, MessageBoxButton.YesNo, MessageBoxImage.Question,
										 MessageBoxResult.No);

            if (result == MessageBoxResult.No)
            {
                focusSearch = true;
                return;
            }                     
			
			
			// The line is removed and the totals are recalculated before the amend bookkeeping, so
			// the totals no longer include it.
			Vm.SalesInvoice.Remove(itm);
			Vm.CalcualteTotalAmount();
			
			// In edit mode, a removed non-return bundle line with a non-empty SearchVolatile is
			// added to DeletedItemsInAmend.
			if (Vm.IsEdit == true && itm.IsSalesReturnTransaction == false)
			{
				if (itm.OfferType == (int)ItemOfferEnum.BundleProduct) 
				{
					if (string.IsNullOrEmpty(itm.SearchVolatile) == false )
					{
						Vm.DeletedItemsInAmend.Add(itm);
					}
				}
			}
            focusSearch = true;
        }

        private void HandleButtonClick(object sender, RoutedEventArgs e)
        {
            PerformButtonAction();
        }

        private void OnShowingEditor(object sender, ShowingEditorEventArgs e)
        {
            // For non-return rows, a user with add-new rights but no contributor rights cannot
            // open the cell editor. Return rows stay editable.
            bool IsSelectedSales = (e.Row as Sales_Ledger).IsSalesReturnTransaction == false;
            if (IsSelectedSales == true)                
            {
                if (Vm.accessRightAddNew == true && Vm.accessRightContributor == false)
                {
                    e.Cancel = true;
                    return;
                }
            }
        }

    }
}
