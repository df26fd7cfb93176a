/*
 * Sends each button click on the sales entry screen to one action, chosen by the clicked button's
 * Name; a click matches at most one branch. Most branches work through the shared view model Vm:
 * they pick cash or credit accounts, move payment rows between modes, or apply discounts. Others
 * open modal dialogs whose results are written back into Vm once the dialog closes. Most paths set
 * the focusSearch field to true, including the fall-through at the end of the handler. Invoice
 * deletion goes through DeleteInvoice, which checks access rights and asks for confirmation before
 * it awaits Vm.Save.
 */
using System;
using System.Windows;
using Common.Utilities;
using DevExpress.Xpf.Grid;
using Business.Data;
using System.Collections.Generic;
using System.Linq;
using DevExpress.Printing;
using ReportPrintTool = DevExpress.XtraReports.UI.ReportPrintTool;
using InventoryPlus.Service;
using InventoryPlus.ViewModel;
using InventoryPlus.Views.Sales;
using InventoryPlus.Library;



namespace InventoryPlus.Views
{
    /// <summary>
    /// Interaction logic for SalesEntry.xaml
    /// </summary>
    public partial class SalesEntry
    {
        #region Toolbar
        /// <summary>
        /// Every branch is chosen by comparing sender's Name, so the handler expects a Button as
        /// sender. The async void signature lets branches await view-model work without the caller
        /// waiting.
        /// </summary>
        private async void BarItemLink_clicked(object sender, System.Windows.RoutedEventArgs e)
        {
            var btnCmd = sender as System.Windows.Controls.Button;
            if (btnCmd.Name.Equals("btnNew"))
            {
                // This branch has no return, so control runs on through the later Name checks,
                // none of which match, and reaches the final focusSearch assignment.
                ApplySearchedItem();
                focusSearch = true;
            }
            if (btnCmd.Name.Equals("btnEdit"))
            {
                SelectCustomerAccount();
                // Both customer panels are collapsed first, so exactly one is visible afterwards,
                // chosen by whether a customer is selected.
                grdCustomerInformation.Visibility = Visibility.Collapsed;
                grdCashCustomerInformation.Visibility = Visibility.Collapsed;
                if (Vm.IsCustomerSelected)
                    grdCustomerInformation.Visibility = Visibility.Visible;
                else grdCashCustomerInformation.Visibility = Visibility.Visible;
                focusSearch = true;
                return;
            }
            if (btnCmd.Name.Equals("btnPrint"))
            {
                OpenSalesTransaction();
                return;
            }
            if (btnCmd.Name.Equals("btnPrintPreview"))
            {
                // This branch also has no return and ends at the focusSearch assignment at the
                // bottom.
                await LoadDataAsync();
            }
            if (btnCmd.Name.Equals("btnSave"))
            {
                OpenSalesDetails();
                focusSearch = true;
                return;
            }
            if (btnCmd.Name.Equals("btnSearch"))
            {
                await RefreshScreen();
                focusSearch = true;
                return;
            }
            if (btnCmd.Name.Equals("btnDelete"))
            {
                await DeleteInvoice();
                focusSearch = true;
                return;
            }
            if (btnCmd.Name.Equals("btnNewItem"))
            {
                if (btnCmd.Tag != null)
                {
                    // The branch loads every item through GetAllItems(false) and keeps the first
                    // whose barcode text equals the Tag text. If no item matches, nothing is
                    // processed and only the focus flag is set.
                    var item = InventoryPlus.Service.ServiceFactory.Inventory.GetAllItems(false).Where(o => o.barcode.ToString() == btnCmd.Tag.ToString()).FirstOrDefault();
                    if (item != null)
                    {
                        ProcessSelectedItem(item);
                    }
                }
                focusSearch = true;
                return;
            }
            if (btnCmd.Name.Equals("btnEditItem"))
            {
                if (btnCmd.Tag != null)
                    AddBundleItems(Convert.ToInt64(btnCmd.Tag));
                focusSearch = true;
                return;
            }
            if (btnCmd.Name.Equals("btnPaymentMode"))
            {
                // The selected payment mode is cleared before the switch, so the chosen account
                // starts with no mode selected.
                Vm.SelectedPaymentModeButton = null;

                if (Vm.IsCustomerSelected)
                    Vm.SelectCreditTransactionAccount(true);
                else
                    Vm.SelectCashAccount();

                focusSearch = true;
                return;
            }
            if (btnCmd.Name.Equals("btnEditPaymentMode"))
            {
                // The payment mode comes from the button's DataContext, so this button must be
                // bound to a Payment_mode instance.
                var paymentMode = (Payment_mode)btnCmd.DataContext;
                Vm.SelectedPaymentModeButton = paymentMode;
                var paymentModeId = Vm.SelectedPaymentModeButton.id;
                // The mode counts as a cash location when its id is 1, or when its head_id equals
                // the id of any customer in CustomerColl; for example, a head_id of 42 matches if
                // a customer with id 42 exists.
                var cashLocation = paymentModeId == 1 || InventoryPlus.ViewModel.ViewModelFactory.GetCustomerMasterViewModel().CustomerColl.Select(o => o.id).Contains(Vm.SelectedPaymentModeButton.head_id);
                if (cashLocation || Vm.PaymentType == Business.Data.Constants.PaymentScreen_CashTransaction)
                {
                    Vm.SelectCashAccount();
                    // This looks the mode up again by the id saved before SelectCashAccount ran,
                    // so the selection points at the entry in PaymentModeButtonColl. It becomes
                    // null if no entry has that id.
                    Vm.SelectedPaymentModeButton = Vm.PaymentModeButtonColl.Where(o => o.id == paymentModeId).FirstOrDefault();

                    // Change is recalculated only for a selected customer whose header has at
                    // least one payment row with credit above zero. Only the first such row gets
                    // the change amount against total_amount, and the screen then switches to the
                    // cash transaction type.
                    var canApplyChange = Vm.IsCustomerSelected && Vm.SelectedSalesHeader.Sales_payment.Count(o => o.credit > 0) > 0;
                    if (canApplyChange)
                    {
                        var creditPayment = Vm.SelectedSalesHeader.Sales_payment.Where(o => o.credit > 0).FirstOrDefault();
                        creditPayment.UpdateChangeAmount(Vm.SelectedSalesHeader.total_amount);
                        Vm.PaymentType = Business.Data.Constants.PaymentScreen_CashTransaction;
                    }

                    // Payment rows at mode index 3 move to 1 here. The credit branch below does
                    // the reverse mapping, 1 to 3, before it selects the credit account.
                    Vm.SelectedSalesHeader.Sales_payment.Where(o => o.credit_payment_mode_index == 3).ForEach(o => o.credit_payment_mode_index = 1);
                    Vm.CalcualteTotalAmount();
                }
                else
                {
                    Vm.SelectedSalesHeader.Sales_payment.Where(o => o.credit_payment_mode_index == 1).ForEach(o => o.credit_payment_mode_index = 3);
                    Vm.SelectCreditTransactionAccount(true);
                }
                focusSearch = true;
                return;
            }
            if (btnCmd.Name.Equals("btnPaymentDetail"))
            {
                var dlg = new SalesPaymentDlg();
                dlg.DataContext = Vm;
                dlg.ShowDialog();
                // The payment description is refreshed after the dialog closes, whatever the
                // dialog's result.
                Vm.UpdatePaymentDescription();
                if (Vm.IsCustomerSelected)
                {
                    var balance = dlg.GetPaymentBalance();
                    // A null total counts as zero. For example, with a total of 500 and a dialog
                    // balance of 500, the credit transaction account is selected again; any other
                    // balance leaves the current account as it is.
                    if (balance == Vm.SelectedSalesHeader.total_amount.GetValueOrDefault(decimal.Zero))
                    {
                        Vm.SelectCreditTransactionAccount(true);
                    }
                }
                focusSearch = true;
                return;
            }

            if (btnCmd.Name.Equals("btnClosingDate"))
            {
                ReturnToMainScreen();
                focusSearch = true;
            }
            if (btnCmd.Name.Equals("btnSMS"))
            {
                // Any failure while sending the F12 keystroke is swallowed, and focusSearch is
                // left unchanged.
                try { BarCodeBillingScreen.Library.Windows32ApiUtility.SendKeys("{F12}"); }
                catch { }
                return;
            }
            if (btnCmd.Name.Equals("btnSaveScreenLayout"))
            {
                // Customization is turned on here, and the layout is written to file only when the
                // refresh-layout button turns it off again.
                lcSales.IsCustomization = true;
                btnSaveScreenLayout.IsEnabled = true;
                return;
            }
            if (btnCmd.Name.Equals("btnRefreshScreenLayout"))
            {
                lcSales.IsCustomization = false;
                SaveScreenLayoutToFile();
                return;
            }
            if (btnCmd.Name.Equals("btnPrintSetting"))
            {
                OpenExternalProcess();
                focusSearch = true;
                return;
            }
            if (btnCmd.Name.Equals("btnDirectSettings"))
            {
                // Only a true dialog result enables editing for the sale entry module. A false or
                // null result leaves editing unchanged, and any other CommandParameter disables
                // editing.
                if (btnCmd.CommandParameter.ToString().Equals(Business.Data.Constants.ModuleType_SaleEntry))
                {
                    var result = new UsersPasswordCheck().ShowDialog();
                    if (result == true)
                        SetEditingEnabled(true);
                }
                else SetEditingEnabled(false);
                return;
            }
            if (btnCmd.Name.Equals("btnPresetation"))
            {
                // The message box defaults to No; the layout is saved and the screen closed only
                // when the user picks another answer.
                var result = DevExpress.Xpf.Core.DXMessageBox.Show(LocalResources.Strings.DeleteSaleRecordWarningMessage, LocalResources.Constant.ProductName, MessageBoxButton.YesNo, MessageBoxImage.Information, MessageBoxResult.No);
                if (result != MessageBoxResult.No)
                {
                    lcSales.IsCustomization = false;
                    SaveLayoutsAndExit();
                }
                return;
            }
            if (btnCmd.Name.Equals("btnImportInvoice"))
            {
                var dlg = new SalesImport();
                dlg.DataContext = Vm;
                dlg.ShowDialog();
                return;
            }
            if (btnCmd.Name.Equals("btnApplyNetDiscountPer"))
            {
                // A zero or null total ends the branch before any prompt appears, so a percentage
                // is never applied to an empty sale.
                if (Vm.SelectedSalesHeader.total_amount.GetValueOrDefault(decimal.Zero) == 0)
                    return;
                var result = DevExpress.Xpf.Core.DXMessageBox.Show(LocalResources.Strings.SalesReferenceAlertDBMessage, LocalResources.Constant.ProductName, MessageBoxButton.YesNo, MessageBoxImage.Warning);
                if (result == MessageBoxResult.No)
                    return;
                Vm.ApplyNetDiscountPer(txtNetDiscountPer.Value);
                return;
            }
            if (btnCmd.Name.Equals("btnApplyNetDiscountAmount"))
            {
                // An amount above the total is ignored without a prompt. Negative amounts pass
                // this check and are clamped to 0 below; for example, with a total of 200, an
                // entry of 250 is dropped and an entry of -15 applies 0.
                if (txtNetDiscountAmount.Value > Vm.SelectedSalesHeader.total_amount.GetValueOrDefault(decimal.Zero))
                    return;
                var result = DevExpress.Xpf.Core.DXMessageBox.Show(LocalResources.Strings.SalesReferenceAlertDBMessage, LocalResources.Constant.ProductName, MessageBoxButton.YesNo, MessageBoxImage.Warning);
                if (result == MessageBoxResult.No)
                    return;

                var discount = (txtNetDiscountAmount.Value >= 0) ? txtNetDiscountAmount.Value : 0;
                Vm.ApplyNetDiscountAmount(discount);
                return;
            }
            if (btnCmd.Name.Equals("btnApplyLessOtherPer"))
            {
                if (Vm.SelectedSalesHeader.total_amount.GetValueOrDefault(decimal.Zero) == 0)
                    return;
                var result = DevExpress.Xpf.Core.DXMessageBox.Show(LocalResources.Strings.SalesReferenceAlertDBMessage, LocalResources.Constant.ProductName, MessageBoxButton.YesNo, MessageBoxImage.Warning);
                if (result == MessageBoxResult.No)
                    return;
                Vm.ApplyLessOtherDiscountPer(txtLessOtherPer.Value);
                return;
            }
            if (btnCmd.Name.Equals("btnEditNote"))
            {
                UiHelper.BeginBusyCheck();
                var dlg = new EditNoteDlg();
                // Vm.Settings is set as the dialog's ReportStyle resource only when
                // QuantityDecimalPlaces equals one of the two tested values.
                if (InventoryPlus.GeneralSettings.PropertySettings.Instance.QuantityDecimalPlaces == 2
                    || InventoryPlus.GeneralSettings.PropertySettings.Instance.QuantityDecimalPlaces == Business.Data.Constants.printMode_BlackAndWHite)
                    dlg.SetResourceValue(ReportStyle.DataContext, Vm.Settings);
                dlg.Owner = Window.GetWindow(this);

                dlg.tbBindingSource.Text = Vm.SelectedSalesHeader.note;
                dlg.Module = Business.Data.Constants.ModuleTypes.SaleEntry;
                dlg.ShowDialog();
                // An empty dialog text leaves the existing note in place, so this dialog cannot
                // clear a note.
                if (!string.IsNullOrEmpty(dlg.tbBindingSource.Text))
                    Vm.SelectedSalesHeader.note = dlg.tbBindingSource.Text;
                return;
            }
            focusSearch = true;
        }


        #endregion

        #region Internal Methods
        async System.Threading.Tasks.Task DeleteInvoice()
        {
            // Users without the SalesEntry right get a message and return before any confirmation
            // appears.
            if (!Library.AccessControlService.Instance.IsGranted(Business.Data.Constants.AccessRights.SalesEntry))
            {
                DevExpress.Xpf.Core.DXMessageBox.Show(LocalResources.Strings.YouDontHaveAccessRights, LocalResources.Strings.AccessDenied, MessageBoxButton.OK, MessageBoxImage.Information);
                focusSearch = true;
                return;
            }

            // The confirmation text is built from localized words and the header Id, so the user
            // sees which sale reference is affected.
            var alert = LocalResources.Strings.Sales + " " + LocalResources.Strings.Reference + " " + Vm.SelectedSalesHeader.Id.ToString();
            // The dialog defaults to No, and a No answer returns with only the focus flag set.
            var result = DevExpress.Xpf.Core.DXMessageBox.Show(alert, LocalResources.Strings.Warning, MessageBoxButton.YesNo, MessageBoxImage.Question, MessageBoxResult.No);
            if (result == MessageBoxResult.No)
            {
                focusSearch = true;
                return;
            }
            // The search boxes are cleared and the grid settings reloaded only after the awaited
            // save has finished.
            await Vm.Save(4);
            txtItemSearch.Text = "";
            txtItemSearchCombo.Text = "";
            focusSearch = true;
            LoadGridSettings();
        }
        #endregion
    }
}
