/*
 * Validates and saves a sales entry when the save button is clicked. It recalculates every line
 * amount and the invoice total, keeping a non-cash customer's payment list intact across that
 * recalculation. It then checks access rights, the customer, the invoice lines and the credit
 * limit, and any failed check or cancelled prompt stops the save. Only after all checks pass does
 * it await ViewModel2.Save, show the returned status and refresh the view.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Windows;
using System.Windows.Controls;
using Common.Utilities;
using Business.Data;
using System.Data.SqlClient;
using DevExpress.Xpf.Core;
using InventoryPlus.ViewModel;
using DevExpress.Xpf.Grid;
using LocalResources;
using InventoryPlusPlugIn;
using System.Windows.Controls.Primitives;

namespace InventoryPlus.Views
{
    /// <summary>
    /// Interaction logic for SalesEntry.xaml
    /// </summary>
    public partial class SalesEntry : Page, IDisposable
    {

        private async void btnSave_Click(object sender, RoutedEventArgs e)
        {
            // Clearing the grid selection first means no rows stay selected, whether or not the
            // save goes ahead.
            grdSales.SelectedItems.Clear();

            #region Validation
            if (ViewModel2.SelectedSalesHeader != null)
            {
                // A header whose Sales_Tid is 0 is treated as new and gets the server date and
                // time, or 0 when the server value is null.
                if (ViewModel2.SelectedSalesHeader.Sales_Tid == 0)
                    ViewModel2.SelectedSalesHeader.Sales_Datetime = ViewModel2.DefaultSettings.ServerDateTime ?? 0;
            }
            // Each line amount is recalculated before the invoice total, so the total is built
            // from current line values.
            foreach (Sales_Ledger s in ViewModel2.SalesInvoice)
            {
                ViewModel2.CalculateItemAmount(s);
            }

            #region Store Payment Data
            // The payment list stays empty for a cash customer and is never restored for one.
            List<Sales_payment> tempPayment = new List<Sales_payment>();
            if (ViewModel2.SelectedCustomer.Customer_ID != (int)CustomerID.Cash)
            {
                // The deep clone is taken before the total is recalculated, so the restore below
                // does not depend on whatever the recalculation does to the same list.
                tempPayment = Extensions.DeepClone(ViewModel2.SelectedSalesHeader.Sales_payments);
            }
            #endregion

            ViewModel2.CalcualteTotalAmount();

            #region Restore Payment Data
            if (ViewModel2.SelectedCustomer.Customer_ID != (int)CustomerID.Cash)
            {
                // This puts back the payments a non-cash customer had before the recalculation.
                // For a cash customer, the recalculated payments stand.
                ViewModel2.SelectedSalesHeader.Sales_payments = tempPayment;
            }
            #endregion

            // A user with neither the contributor nor the add-new right cannot save at all.
            if (!ViewModel2.accessRightContributor && !ViewModel2.accessRightAddNew)
            {
                MessageBox.Show(Messages.getMessage((int)MessageType.Authentication, Labels.getLabel(1013), "", Labels.getLabel(1014)), MessageBoxTitle.ACCESS_RIGHTS, MessageBoxButton.OK, MessageBoxImage.Exclamation);
                return;
            }
            // The add-new right without the contributor right allows new entries but not edits of
            // existing ones.
            if (ViewModel2.accessRightAddNew && !ViewModel2.accessRightContributor && ViewModel2.IsEdit)
            {
                MessageBox.Show(Messages.getMessage((int)MessageType.Authentication, Labels.getLabel(1010)), MessageBoxTitle.ACCESS_RIGHTS, MessageBoxButton.OK, MessageBoxImage.Exclamation);
                return;
            }
            // A blacklisted customer can still be saved against, but only with a cash payment
            // type.
            if (!ViewModel2.PaymentType.Equals(PaymentType.CASH) && ViewModel2.SelectedCustomer.Is_Blacklisted == (byte)ValueLabel.YES)
            {
                MessageBox.Show(Messages.getMessage((int)MessageType.Validation, Labels.getLabel(1803)), MessageBoxTitle.VALIDATION, MessageBoxButton.OK, MessageBoxImage.Warning);
                return;
            }
            if (ViewModel2.SalesInvoice.Count == 0)
            {
                MessageBox.Show(Messages.getMessage((int)MessageType.Validation, Labels.getLabel(1800)), MessageBoxTitle.VALIDATION, MessageBoxButton.OK, MessageBoxImage.Warning);
                return;
            }
            // One line with a zero cost per unit blocks the whole save.
            if (ViewModel2.SalesInvoice.Where(s => s.Cost_Per_Unit.Equals(0)).Count() > 0)
            {
                MessageBox.Show(Labels.getLabel(330) + "\n\n" + Messages.getMessage((int)MessageType.Validation, Labels.getLabel(1003), Labels.getLabel(814), Labels.getLabel(815)), MessageBoxTitle.VALIDATION, MessageBoxButton.OK, MessageBoxImage.Warning);
                return;
            }
            // Zero discounts only trigger a prompt. OK continues the save and Cancel stops it.
            if (ViewModel2.SalesInvoice.Where(s => s.Discount.Equals(0)).Count() > 0)
            {
                if (MessageBox.Show(Labels.getLabel(20) + "\n\n" + Messages.getMessage((int)MessageType.Validation, Labels.getLabel(1004), Labels.getLabel(20), Labels.getLabel(21)), MessageBoxTitle.VALIDATION, MessageBoxButton.OKCancel, MessageBoxImage.Question) == MessageBoxResult.Cancel)
                    return;
            }
            // The credit-limit check below runs only for new entries with a selected customer
            // whose limit is above 0, so a null or 0 limit skips it.
            if (ViewModel2.IsEdit)
            {
                if (MessageBox.Show(Messages.getMessage((int)MessageType.Validation, Labels.getLabel(1002)), MessageBoxTitle.VALIDATION, MessageBoxButton.OKCancel, MessageBoxImage.Question) == MessageBoxResult.Cancel)
                    return;
            }
            else if (ViewModel2.IsCustomerSelected && ((ViewModel2.SelectedCustomer.Credit_Limit ?? 0) > 0))
            {
                // The check applies when the payment type matches label 1011, or matches label
                // 1008 with no deposit.
                if (ViewModel2.SelectedCustomer.Payment_Type.Equals(Labels.getLabel(1011)) || (ViewModel2.SelectedCustomer.Payment_Type.Equals(Labels.getLabel(1008)) && (ViewModel2.SelectedCustomer.Deposit_amt ?? 0) == 0))
                {
                    // This blocks the save when the balance minus the deposit exceeds the credit
                    // limit. For example, a balance of 500, a deposit of 200 and a limit of 250
                    // gives 300 > 250, so the save is refused. Null values count as 0.
                    if ((ViewModel2.SelectedSalesHeader.BalanceAmount ?? 0) - (ViewModel2.SelectedCustomer.Deposit_amt ?? 0) > (ViewModel2.SelectedCustomer.Credit_Limit ?? 0))
                    {
                        MessageBox.Show(Messages.getMessage((int)MessageType.Validation, Labels.getLabel(824), Labels.getLabel(522), Labels.getLabel(5)), MessageBoxTitle.VALIDATION, MessageBoxButton.OK, MessageBoxImage.Error);
                        return;
                    }
                }
            }
            #endregion

            UiHelper.BeginBusyCheck();
            // The status is awaited, so the lines below run only after the save completes.
            long? stCurrentProcessingStatus = await ViewModel2.Save(1);

            //Status
            lblStatusDescription.Text = Messages.getMessage((int)MessageType.Information, Labels.getLabel(1013), stCurrentProcessingStatus.ToString(), Labels.getLabel(1017));
            // When the page is hosted as a popup, its window is closed after the save.
            if (IsPopupWindow)
                Window.GetWindow(this).Close();
            LoadGridSettings();

        }
    }
}
