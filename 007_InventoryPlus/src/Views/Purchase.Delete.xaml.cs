using System;
using System.Data;
using System.Linq;
using System.Windows;
using System.Windows.Controls;
using DevExpress.Xpf.Printing;
using LocalResources;
using ModelBase;
using Business.Data;
using DevExpress.Xpf.Dialogs;
using DevExpress.Xpf.Grid;
using DevExpress.Xpo;
using DevExpress.XtraReports.Parameters;
using InventoryPlus.Library;
using DevExpress.Data;
using DevExpress.XtraReports.UI;
using DevExpress.Xpf.Printing;
using Common.Utilities;
using static Business.Data.Constants;
using System.Linq;
using System.Windows;

namespace InventoryPlus.Views
{
    public partial class Purchase : Page
    {
        public delegate void LoadCompleted();

        // ReSharper disable once AsyncVoidMethod
        private async void BtnDelete_OnClick(object sender, RoutedEventArgs e)
        {
            // Highlights from an earlier attempt are cleared first so that only the current
            // problems stay marked.
            ResetErrorHighlight(grdPurchase);
            // Get count of all records where status = 0
            var statusZeroCount = Vm.PurchaseInvoice.Where(o => o.status == 0).Count();

            // Get count of all records where tender is greater than zero
            var tenderNullCount = Vm.PurchaseInvoice.Where(s => s.paid_amount > 0).Count();

            // Get count of all records where CR/DR = 0
            var crdrZeroCount = Vm.PurchaseInvoice.Where(s => s.o_s == 0).Count();

            // Validate grid data
            if (statusZeroCount > 0 || tenderNullCount > 0 || crdrZeroCount > 0)
            {
                // Only the first failing check is reported, in the order Payment, Tender, CR/DR,
                // so the user fixes one column at a time.
                if (statusZeroCount > 0)
                    ModernDialog.ShowMessage("Please fill in the highlighted Payment column fields with valid Payment for each line item!!!",
                        Languages.stidr, MessageBoxButton.OK, MessageBoxImage.Warning);
                else if (tenderNullCount > 0)
                    ModernDialog.ShowMessage("Please fill in the highlighted Tender column fields with valid Amount for each line item!!!",
                        Languages.stidr, MessageBoxButton.OK, MessageBoxImage.Warning);
                else if (crdrZeroCount > 0)
                    ModernDialog.ShowMessage("Please fill in the highlighted CR/DR column fields with valid $CR or $DR for each line item!!!",
                        Languages.stidr, MessageBoxButton.OK, MessageBoxImage.Warning);
                // Any failed grid check ends the handler before the invoice number, supplier and
                // rights checks, so nothing is saved.
                return;
            }

            // Do not continue if Invoice # has not been entered
            if (txtInvNo.Text.GetTrimmedIfNoString().Length == 0)
                return;

            // Do not continue if Trader has not been selected
            if (cmbTrader.SelectedIndex == -1)
                return;

            // Do not continue if Invoice Parts info is missing
            if (Vm.PurchaseInvoice.Count == 0)
                return;

            // Do not continue if user does not have the appropriate rights to save invoice
            if (Vm.IsNew && InventoryPlus.Library.AccessControlService.Instance.IsGranted(AccessRights.Purchase_NewRecord) == false)
            {
                // A new invoice needs the new-record right; an existing one needs the edit right
                // checked in the next branch.
                ModernDialog.ShowMessage(Languages.statement15, Languages.auth, MessageBoxButton.OK, MessageBoxImage.Stop);
                return;
            }
            else if (Vm.IsNew == false && InventoryPlus.Library.AccessControlService.Instance.IsGranted(AccessRights.Purchase_EditExistingRecord) == false)
            {
                ModernDialog.ShowMessage(Languages.statement15, Languages.auth, MessageBoxButton.OK, MessageBoxImage.Stop);
                return;
            }

            // Only a No answer stops here; Yes, Cancel or any other result goes on to save.
            if (ModernDialog.ShowMessage(Languages.stidb, Languages.stidr, MessageBoxButton.YesNoCancel, MessageBoxImage.Question) == MessageBoxResult.No)
                return;

            // The busy check starts before the save so the page shows it is working while the save
            // is awaited.
            UiHelper.BeginBusyCheck();

            // AfterSave and the focus change run only after the save has finished.
            await Vm.Save(SaveModes.InvoiceView);

            AfterSave();
            // Focus returns to supplier selection so the next invoice can be started straight
            // away.
            cmbTrader.Focus();
        }
    }
}
