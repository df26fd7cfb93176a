/*
 * Handles UI events on the sales entry page: it trims the grid column menu, imports an estimation
 * by code or table, reacts to brokerage and customer changes, moves dragged ledger rows out of the
 * invoice, applies the chosen search type, and tears the page down. Most handlers hand the work to
 * the view model in Vm, and the drag and load paths end with CalcualteTotalAmount so totals follow
 * row changes. Dispose queues its cleanup through CheckBeginInvokeOnUI, and the hasDisposed flag
 * lets the cleanup block run once only.
 */
using Business.Data;
using DevExpress.Data;
using DevExpress.Xpf.Bars;
using DevExpress.Xpf.Core;
using DevExpress.Xpf.Editors;
using DevExpress.Xpf.Editors.Filtering;
using DevExpress.Xpf.Editors.Popups;
using DevExpress.Xpf.Editors.Popups.Native;
using DevExpress.Xpf.Editors.Settings;
using DevExpress.Xpf.Grid;
using DevExpress.Xpf.LayoutControl;
using InventoryPlus.GeneralSettings;
using InventoryPlus.Library;
using InventoryPlus.ViewModel;
using NLog;
using System;
using System.Collections.Generic;
using System.Data;
using System.Windows;
using System.Windows.Controls;
using System.Windows.Markup;

namespace InventoryPlus.Views
{
    public partial class SalesEntry : Page, IDisposable, IComponentConnector, IStyleConnector
    {
        private void OnGridMenuShowing(object sender, GridMenuEventArgs e)
        {
            // Only column header menus are changed; every other grid menu type is left as is.
            if (e.MenuType != GridMenuType.Column)
            {
                return;
            }

            // Items are removed by element name, so these names must match the menu's own item
            // names.
            e.Customizations.Add(new RemoveBarItemAndLinkAction
            {
                ElementName = "miHeaderCaption"
            });

            e.Customizations.Add(new RemoveBarItemAndLinkAction
            {
                ElementName = "miIndents"
            });
        }

        private void RecalculateOnLoaded(object sender, RoutedEventArgs e)
        {
            // Skips recalculation while IsReady reports false.
            if (!this.IsReady())
            {
                return;
            }
            Vm.CalcualteTotalAmount();
        }

        private void ImportEstimationOrder(object sender, RoutedEventArgs e)
        {
            // With both the code box and the table box empty there is nothing to import.
            if (string.IsNullOrEmpty(txtEstimationCode.Text) && string.IsNullOrEmpty(cmbTableNumber.Text))
            {
                return;
            }

            // A chosen table overrides any typed code while the table-order group is visible. For
            // example, if E10 is typed and table T3 is picked, T3's estimation reference replaces
            // E10.
            if (Visibility.Visible == LGImportTableOrder.Visibility &&
                !string.IsNullOrEmpty(cmbTableNumber.Text))
            {
                txtEstimationCode.Text = Vm.GetEstimationRefNoFromLocation(cmbTableNumber.Text);
            }

            // The table lookup may return nothing, which leaves no code to import.
            if (string.IsNullOrEmpty(txtEstimationCode.Text))
            {
                return;
            }

            var lstSalesDtl = Vm.ImportEstimation(txtEstimationCode.Text);
            // The success message shows only when rows came back; a null or empty result stays
            // silent.
            if (lstSalesDtl != null && lstSalesDtl.Count > 0)
            {
                MessageBox.Show(MainWindow.mainWindow, @"Estimation has been loaded successfully.");
            }
        }

        private void OnBrokerageEditValueChanged(object sender, EditValueChangedEventArgs e)
        {
            // The brokerage amount can be edited only while a brokerage is selected.
            txtBrokerage_Amt.IsEnabled = cmbBrokerage.SelectedItem != null;
            var id= Vm.SelectedSalesHeader?.Id;

            if (id == null)
                return;
            // A non-negative Id marks an existing header, so its percentage is kept; only new
            // headers with a negative Id have it cleared.
            if (id.Value >= 0)
            {
                // edit mode
                return;
            }
            
            Vm.SelectedSalesHeader.BrokeragePercentage = null;
        }

        private void OnRecordDragOver(object sender, DragRecordOverEventArgs e)
        {
            // Drags that do not carry RecordDragDropData are ignored; accepted ones are marked as
            // a move.
            if (!e.Data.GetDataPresent(typeof(RecordDragDropData)))
            {
                return;
            }
            e.Effects = DragDropEffects.Move;
            e.Handled = true;
            Vm.CalcualteTotalAmount();
        }

        private void OnStartRecordDrag(object sender, StartRecordDragEventArgs e)
        {
            // The records are stored under the Serializable format, which OnDropRecord reads back
            // as an object array.
            e.Data.SetData(DataFormats.Serializable, e.Records);
        }

        private void OnDropRecord(object sender, DropRecordEventArgs e)
        {
            if (!e.Data.GetDataPresent(DataFormats.Serializable))
            {
                return;
            }
            // Each dropped item is cast to Sales_Ledger, removed from SalesInvoice and has its
            // line amount recalculated; the total is recalculated once after the loop.
            var items = (object[])e.Data.GetData(DataFormats.Serializable);
            foreach (var item in items)
            {
                var sl = (Sales_Ledger)item;
                Vm.SalesInvoice.Remove(sl);
                Vm.CalculateItemAmount(sl);
            }
            Vm.CalcualteTotalAmount();
            e.Handled = true;
        }

        private void OnCompleteRecordDragDrop(object sender, CompleteRecordDragDropEventArgs completeRecordDragDropEventArgs)
        {
            Action action = () => { Vm.CalcualteTotalAmount(); };
            // Totals are recalculated through the page's Dispatcher once the drag completes; with
            // no Dispatcher the step is skipped.
            Dispatcher?.Invoke(action, new object[] { });
        }

        private void CmbCustomers_EditValueChanged(object sender, EditValueChangedEventArgs e)
        {
            // Default accounts are chosen only for new entries, not in edit mode.
            if (!Vm.IsEdit)
            {
                // If a customer is selected under the cash-paid default, the cash account is
                // chosen. In every other case the credit account is chosen, and the payment button
                // is cleared only when the default is not cash-paid.
                if (Vm.IsCustomerSelected && PropertySettings.Instance.Customer_default_transaction_type_IS_CashPaid)
                {
                    Vm.SelectedPaymentModeButton = null;
                    Vm.SelectCashAccount();
                }
                else
                {
                    if (PropertySettings.Instance.Customer_default_transaction_type_IS_CashPaid == false)
                    {
                        Vm.SelectedPaymentModeButton = null;
                    }

                    Vm.SelectCreditTransactionAccount();
                }
            }

            // In both edit and new mode, a selected customer under a non-cash default clears the
            // payment mode button.
            if (!Vm.IsCustomerSelected || PropertySettings.Instance.Customer_default_transaction_type_IS_CashPaid)
            {
                return;
            }

            Vm.SelectedPaymentModeButton = null;
        }

        #region Control Customization

        // change the 'Search By' button
        private void OnSearchTypeItemClick(object sender, ItemClickEventArgs e)
        {
            // The clicked item's text becomes the search type. It is applied, flagged for focus
            // through focusSearch and saved with the control customization.
            var menuItem = sender as BarButtonItem;
            btnChangeSearchType.Content = menuItem.Content;
            Vm.ControlCustomization.SearchType = btnChangeSearchType.Content.ToString();
            ApplySearchType(btnChangeSearchType.Content.ToString());
            focusSearch = true;
            Vm.SaveControlCustomization();
        }

        private void OnFindCustomerByPhone(object sender, RoutedEventArgs e)
        {
            // The phone search runs only when no customer is selected and the phone box is not
            // blank.
            if (!Vm.IsCustomerSelected && !this.txtCustPhone.Text.IsNullOrEmptyTrimmed())
            {
                UiHelper.BeginBusyCheck();
                Vm.FindCashnCaryCustomerbyPhone(this.txtCustPhone.Text.GetInt());
            }
        }

        private void OnNoOpClick(object sender, RoutedEventArgs e)
        {
        }


        #endregion Control Customization

        protected virtual void Dispose(bool disposing)
        {
            this.CheckBeginInvokeOnUI(() =>
            {
                // Cleanup runs only for an explicit dispose that has not already happened.
                if (disposing && !hasDisposed)
                    try
                    {
                        UnregisterEvents();
                        this.cmbCustomers.ItemsProvider = null;

                        if (batchStock != null)
                        {
                            batchStock.grdBatchDetails = null;
                            Utility.CleanupGraphicsPaintObjects(batchStock);
                            batchStock = null;
                        }

                        // Each data source is disposed if present and its field is then nulled, so
                        // a later pass finds nothing to dispose.
                        var itemImageSource = dspLinqItemImageSource;
                        if (itemImageSource != null) itemImageSource.Dispose();
                        dspLinqItemImageSource = null;

                        var bundleItemsSource = dspLinqBundleItemsSource;
                        if (bundleItemsSource != null) bundleItemsSource.Dispose();
                        dspLinqBundleItemsSource = null;

                        // The view model is cleaned up only when DataContext is a SalesViewModel.
                        var vm = this.DataContext as SalesViewModel;
                        if (vm != null)
                        {
                            vm.CleanupVM();
                        }

                        this.txtItemSearchCombo.ItemsProvider = null;
                    }
                    catch (Exception ex)
                    {
                        // A failure is logged and skips the remaining steps in the block, but
                        // VMSales and hasDisposed are still set below.
                        logger.Error(ex, @"Events not Unregistered");
                    }

                VMSales = null;
                hasDisposed = true;
            });
        }

        public void Dispose()
        {
            this.Dispose(true);
            // Finalization is suppressed because cleanup has already been requested.
            GC.SuppressFinalize(this);
        }
    }
}
