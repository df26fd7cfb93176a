/*
 * Code-behind for a voucher entry window that handles receipt, payment and journal vouchers, plus
 * settling due sales or purchase bills for one customer or vendor. Radio buttons choose the mode.
 * GetVoucherType turns that choice into a type string, and the save, delete, load and print calls
 * all pass that string to the shared view model. RefreshHeads and InitiateDueBillDisplay decide
 * which of the voucher grid, journal grid and due-bill panel is visible. Save checks access rights
 * and validates the rows before calling the view model. Enter and Tab in the grids move to the
 * next cell, the save button or a new row. Choosing a due customer rebuilds the voucher as a
 * single row that holds that party's due bills.
 */
using System;
using System.Collections.Generic;
using System.Collections.ObjectModel;
using System.Globalization;
using System.Linq;
using System.Threading;
using System.Windows;
using System.Windows.Controls;
using System.Windows.Input;
using System.Windows.Markup;
using Business.Data;
using Common.Utilities;
using DevExpress.Data;
using DevExpress.Xpf.Editors;
using DevExpress.Xpf.Editors.DateNavigator;
using DevExpress.Xpf.Grid;
using DevExpress.XtraEditors.Filtering;
using InventoryPlus.Library;
using InventoryPlus.ViewModel;
using InventoryPlus.Views.Accounts;
using LocalResources;
using NLog;
using DateNavigator = DevExpress.Xpf.Editors.DateNavigator.DateNavigator;
using DevExpress.Xpf.Core;
using InventoryPlus.Service;
using DevExpress.Data.Filtering;


namespace InventoryPlus.Views
{
    /// <summary>
    /// Interaction logic for Voucher.xaml
    /// </summary>
    public partial class Voucher
    {
        private static Logger logger = LogManager.GetCurrentClassLogger();

        /// <summary>
        /// Created once in the constructor and also set as the DataContext, so the XAML bindings
        /// and every handler here work on the same view model instance.
        /// </summary>
        public VoucherViewModel Vm { get; private set; }
        public Voucher()
        {
            InitializeComponent();

            // Setup that needs the session, the grid summaries and the loaded report layouts runs
            // in OnLoaded rather than in the constructor.
            Loaded += OnLoaded;
            Vm = ViewModelFactory.GetVoucherViewModel();
            DataContext = Vm;
        }

        public delegate void LoadCompleted();
        /// <summary>
        /// Raised at the very end of OnLoaded, after the view model is loaded and the grids are
        /// formatted, so subscribers see a ready form.
        /// </summary>
        public event LoadCompleted LoadCompletedEvent;
        private void OnLoaded(object sender, RoutedEventArgs e)
        {
            // WPF formats bound dates and numbers with the element's Language, not the thread
            // culture, so it is set from the current culture here.
            Language = XmlLanguage.GetLanguage(CultureInfo.CurrentCulture.IetfLanguageTag);
            // The form opens as a receipt voucher, which matches GetVoucherType's default when no
            // other radio button is checked.
            Vm.onLoad("ReceiptVoucher");
            Library.Utility.Instance.BindFieldControls(lcPanelField, Vm.CustomfieldVoucherHeaderColl, "GeneralLedger", "FldPanelField_", "GeneralLedger_Hfld");
            // Limits the date editor to the current financial year of the session.
            txtDate.MinValue = UserSession.Current.FinancialYearStart;
            txtDate.MaxValue = UserSession.Current.FinancialYearEnd;
            // First throws if no matching sum summary exists, so the XAML must define a Sum
            // summary on each field named in these lookups.
            grdJournal.TotalSummary.First(a => a.SummaryType == SummaryItemType.Sum && a.FieldName == "VoucherJournalAmount").DisplayFormat = "{0:N2}";
            grdVoucher.TotalSummary.First(a => a.SummaryType == SummaryItemType.Sum && a.FieldName == "dramt").DisplayFormat = "{0:N2}";
            cmbHeadsBy.Focus();
            LoadCustomReports();
            RefreshHeads();
            // Prefixes the currency text from Utility. For example, with Currency "$" the format
            // becomes "{0:$ #,##0.00}" and shows 1234.5 as "$ 1,234.50".
            grdDueTransaction.TotalSummary.First(a => a.SummaryType == SummaryItemType.Sum && a.FieldName == "InvoicePaymentAmount").DisplayFormat = string.Concat("{0:", Library.Utility.Currency, " #,##0.00}");
            txtNumber.EditValue = Vm.DefaultSettings.DefaultVoucherNo;
            grdJournal.TotalSummary.First(a => a.SummaryType == SummaryItemType.Sum && a.FieldName == "Total").DisplayFormat = "{0:N2}";
            Vm.BuildReportLayout();
            if (LoadCompletedEvent != null)
                LoadCompletedEvent();

        }

        /// <summary>
        /// Shows a report-layout picker only when there is more than one layout. Journal mode asks
        /// for layout set 9 and every other mode asks for set 8.
        /// </summary>
        private void LoadCustomReports()
        {
            List<ChoiceList> reports = new List<ChoiceList>();
            if (rbtnJournal.IsChecked == true)
                reports = Library.Utility.Instance.LoadReportLayouts(9);
            else
                reports = Library.Utility.Instance.LoadReportLayouts(8);

            // Every call first resets to the single-save-button state, so switching modes never
            // leaves the picker showing from an earlier mode.
            btnSaveExtra.Visibility = Visibility.Collapsed;
            grdCustomReports.Visibility = Visibility.Collapsed;
            btnSave.Visibility = Visibility.Visible;
            // With one layout or none, both extra controls stay hidden and the plain save button
            // is shown.
            if (reports.Count <= 1)
                return;

            grdCustomReports.ItemsSource = reports;
            btnSaveExtra.Visibility = Visibility.Visible;
            grdCustomReports.Visibility = Visibility.Visible;
            btnSave.Visibility = Visibility.Collapsed;
        }

        /// <summary>
        /// Focuses whichever save button LoadCustomReports left visible.
        /// </summary>
        private void FocusSaveButton()
        {
            if (btnSave.Visibility == Visibility.Visible)
            {
                btnSave.Focus();
                return;
            }
            btnSaveExtra.Focus();
        }

        #region Initializing Payment or Receipt Voucher
        /// <summary>
        /// Resets the due-bill panel and returns to the plain voucher grid. Then, if a due-invoice
        /// mode is checked, it switches back to the due-bill panel and fills it from the first
        /// voucher row. The reset has to run first, because InitiateDueBillDisplay only shows the
        /// panel and never hides it.
        /// </summary>
        public void RefreshHeads()
        {
            bool? isChecked;
            // Clears the due customer selection and the bill grid so that bills from an earlier
            // voucher are not left on screen.
            cmbDueCustomer.EditValue = 0;
            btnNew.IsEnabled = true;
            grdDueTransaction.ItemsSource = null;
            grdDueBills.Visibility = Visibility.Collapsed;
            grdVoucher.Visibility = Visibility.Visible;
            isChecked = rbtnPurchaseInvoice.IsChecked;
            if (isChecked == true)
            {
                InitiateDueBillDisplay("Creditors Invoice");
                RefreshDueScreen();
            }
            isChecked = rbtnDueInvoice.IsChecked;
            if (isChecked == true)
            {
                InitiateDueBillDisplay("Debtors Invoice");
                RefreshDueScreen();
            }
        }


        private void BtnNew_OnClick(object sender, RoutedEventArgs e)
        {
            AddNewRow();
        }
        #endregion

        /// <summary>
        /// Adds a row to the active grid, or focuses the existing blank row. Receipt and payment
        /// modes need a header head first; if there is none, focus goes to the head selector
        /// instead.
        /// </summary>
        private void AddNewRow()
        {
            if (Vm.Header.HeadId == 0 && rbtnJournal.IsChecked != true)
            {
                cmbHeadsBy.Focus();
                return;
            }

            string voucherType = GetVoucherType();
            if (rbtnReceipt.IsChecked == true || rbtnPayment.IsChecked == true)
            {
                // If the last row still has no head, focus moves to it instead of adding a second
                // blank row.
                if (Vm.Voucher.Count != 0 && Vm.Voucher[Vm.Voucher.Count - 1].HeadId == 0)
                {
                    grdVoucher.View.MoveLastRow();
                    grdVoucher.View.Focus();
                }
                else
                {
                    Vm.AddNewVourcher(voucherType);
                    Vm.isSaveBtnEnable = true;
                    // Focus assumes AddNewVourcher appends at the end of the collection, so the
                    // new row is at index Count - 1 and editing starts in column 1.
                    FocusCell(grdVoucher, Vm.Voucher.Count() - 1, grdVoucher.Columns[1].FieldName);
                }
            }

            if (rbtnJournal.IsChecked == true)
            {
                if (Vm.Adjustment.Count != 0 && Vm.Adjustment[Vm.Adjustment.Count - 1].HeadId == 0)
                {
                    grdJournal.View.MoveLastRow();
                    grdJournal.View.Focus();
                }
                else
                {
                    Vm.AddNewVourcher(voucherType);
                    Vm.isSaveBtnEnable = true;
                    FocusCell(grdJournal, Vm.Adjustment.Count() - 1, grdJournal.Columns[1].FieldName);
                }
            }

            // Printing stays off while rows are being edited and unsaved.
            Vm.isPrintBtnEnable = false;
        }

        /// <summary>
        /// isDeleteVoucherBtnVisible marks a loaded, existing voucher. Saving a new voucher needs
        /// the create right, and updating an existing one needs the modify right.
        /// </summary>
        private void BtnSave_OnClick(object sender, RoutedEventArgs e)
        {
            if (!Vm.isDeleteVoucherBtnVisible)
            {
                if (!InventoryPlus.Library.AccessControlService.Instance.IsGranted(Business.Data.Constants.AccessRights.CanCreateVoucher))
                {
                    MessageBox.Show(Resources.AccessDeniedMessage, Resources.AccessDeniedTitle, MessageBoxButton.OK, MessageBoxImage.Error);
                    return;
                }
            }
            if (Vm.isDeleteVoucherBtnVisible)
            {
                if (!InventoryPlus.Library.AccessControlService.Instance.IsGranted(Business.Data.Constants.AccessRights.CanModifyVoucher))
                {
                    MessageBox.Show(Resources.AccessDeniedMessage, Resources.AccessDeniedTitle, MessageBoxButton.OK, MessageBoxImage.Error);
                    return;
                }
            }

            string voucherType = GetVoucherType();
            if (voucherType == "ReceiptVoucher" || voucherType == "PaymentVoucher")
            {
                if (Vm.Header == null || Vm.Header.HeadId.GetValueOrDefault(0) == 0)
                    return;

                // In due-bill mode the single row's amount is the sum of its bill payments. For
                // example, payments of 100 and 50.25 give an Amount of 150.25, and a total of 0
                // stops the save.
                if (grdDueBills.Visibility == Visibility.Visible && Vm.Voucher.Count > 0)
                {
                    Vm.Voucher[0].Amount = Vm.Voucher[0].InvoicePaymentColl.Sum(s => s.InvoicePaymentAmount);
                    if (Vm.Voucher[0].Amount == 0)
                    {
                        MessageBox.Show(Resources.NoAmountMessage, Resources.VoucherCaption, MessageBoxButton.OK, MessageBoxImage.Information);
                        cmbDueCustomer.Focus();
                        return;
                    }
                }

                // Drops rows with no amount, a zero amount or no head, then replaces the whole
                // collection, so bindings have to follow the Voucher property rather than the old
                // collection. If nothing is left, the save stops.
                Vm.Voucher = Vm.Voucher.Except(Vm.Voucher.Where(s => s.Amount.GetValueOrDefault(0) == 0 || s.HeadId == 0).ToArray()).ToObservableCollection<General_Ledger>();
                if (Vm.Voucher.Count(IsInvalidVoucherRow) > 0 || Vm.Voucher.Count() == 0)
                {
                    MessageBox.Show(Resources.NoAmountMessage, Resources.VoucherCaption, MessageBoxButton.OK, MessageBoxImage.Information);
                    grdVoucher.Focus();
                    return;
                }
            }

            if (voucherType == "JournalVoucher")
            {
                // Drops journal lines whose debit equals their credit, and lines with no head. The
                // lines that are left are what gets saved.
                Vm.Adjustment = Vm.Adjustment.Except(Vm.Adjustment.Where(s => s.dramt - s.cramt == 0 || s.HeadId == 0).ToArray()).ToObservableCollection<General_Ledger>();
                if (Vm.Adjustment.Count == 0)
                {
                    MessageBox.Show(Resources.VoucherCaption, Resources.VoucherCaption, MessageBoxButton.OK, MessageBoxImage.Information);
                    return;
                }
                if (Vm.Adjustment.Count(s => s.dramt - s.cramt == 0 || s.HeadId == 0) > 0)
                {
                    MessageBox.Show(Resources.LedgerRequiredMessage, Resources.VoucherCaption, MessageBoxButton.OK, MessageBoxImage.Information);
                    return;
                }
                decimal? totalDebit = Vm.Adjustment.Sum(s => s.dramt);
                decimal? totalCredit = Vm.Adjustment.Sum(s => s.cramt);
                // Debits must equal credits and there must be at least two lines. For example, Dr
                // 500 / Cr 500 on two lines passes, while a single line is always rejected. Sum
                // skips null amounts.
                if (totalDebit != totalCredit || Vm.Adjustment.Count() == 1)
                {
                    MessageBox.Show(Resources.DebitCreditMismatchMessage, Resources.VoucherCaption, MessageBoxButton.OK, MessageBoxImage.Information);
                    return;
                }
            }

            string voucherName = "";
            if (voucherType == "ReceiptVoucher")
                voucherName = Resources.ReceiptVoucherName;
            if (voucherType == "PaymentVoucher")
                voucherName = Resources.PaymentVoucherName;
            if (voucherType == "JournalVoucher")
                voucherName = Resources.JournalVoucherName;

            // Updating an existing voucher uses a warning prompt and creating a new one uses a
            // question prompt. Answering No cancels either one without changes.
            if (Vm.IsEdit)
            {
                if (MessageBox.Show(string.Concat(Resources.UpdateVoucherConfirm, " ", voucherName), Resources.ApplicationTitle, MessageBoxButton.YesNo, MessageBoxImage.Warning) == MessageBoxResult.No)
                    return;
            }
            else if (MessageBox.Show(string.Concat(Resources.SaveVoucherConfirm, " ", voucherName), Resources.ApplicationTitle, MessageBoxButton.YesNo, MessageBoxImage.Question) == MessageBoxResult.No)
            {
                return;
            }

            // The busy check starts before Save. Afterwards RefreshHeads puts the due-bill panel
            // back in line with the reloaded state.
            UiHelper.BeginBusyCheck();
            Vm.Save(voucherType);
            cmbHeadsBy.Focus();
            RefreshHeads();
        }

        /// <summary>
        /// Deleting needs the modify right and a confirmation. The view model deletes by the
        /// current voucher type, then the display is refreshed.
        /// </summary>
        private void BtnDeleteVoucher_OnClick(object sender, RoutedEventArgs e)
        {
            if (!InventoryPlus.Library.AccessControlService.Instance.IsGranted(Business.Data.Constants.AccessRights.CanModifyVoucher))
            {
                MessageBox.Show(Resources.AccessDeniedMessage, Resources.AccessDeniedTitle, MessageBoxButton.OK, MessageBoxImage.Error);
                return;
            }

            string voucherType = GetVoucherType();
            string voucherName = "";
            if (voucherType == "ReceiptVoucher")
                voucherName = Resources.ReceiptVoucherName;
            if (voucherType == "PaymentVoucher")
                voucherName = Resources.PaymentVoucherName;
            if (voucherType == "JournalVoucher")
                voucherName = Resources.JournalVoucherName;

            if (MessageBox.Show(string.Concat(Resources.DeleteVoucherConfirm, " ", voucherName), Resources.ApplicationTitle, MessageBoxButton.YesNo, MessageBoxImage.Warning) == MessageBoxResult.No)
                return;

            UiHelper.BeginBusyCheck();
            Vm.Delete(voucherType);
            RefreshHeads();
        }

        /// <summary>
        /// Purchase invoice counts as a payment voucher, and due (debtors) invoice falls through to
        /// the receipt default. Journal is checked last, so it wins if several flags are set.
        /// </summary>
        private string GetVoucherType()
        {
            string voucherType = "ReceiptVoucher";
            if (rbtnPayment.IsChecked == true || rbtnPurchaseInvoice.IsChecked == true)
                voucherType = "PaymentVoucher";
            if (rbtnJournal.IsChecked == true)
                voucherType = "JournalVoucher";
            return voucherType;
        }

        /// <summary>
        /// An async void click handler. It waits for the accounting service to reload all accounts,
        /// then rebuilds the report layout and reloads the form.
        /// </summary>
        private async void BtnRefresh_OnClick(object sender, RoutedEventArgs e)
        {
            if (MessageBox.Show(Resources.RefreshAccountsConfirm, Resources.ApplicationTitle, MessageBoxButton.YesNo, MessageBoxImage.Question) == MessageBoxResult.No)
                return;

            await ServiceFactory.Accounting.LoadAllAccountsAsync(true, default(CancellationToken));
            Vm.BuildReportLayout();
            ReloadVoucher();
        }

        /// <summary>
        /// Accounts are reloaded before RefreshHeads and onLoad, so the head lists and due lists
        /// are built from the fresh accounts.
        /// </summary>
        private void ReloadVoucher()
        {
            UiHelper.BeginBusyCheck();
            cmbHeadsBy.Focus();
            Vm.loadAccounts();
            RefreshHeads();
            Vm.onLoad(GetVoucherType());
        }

        /// <summary>
        /// Checked can fire while the XAML is still being built. Before Loaded, the view model
        /// setup and grid formatting from OnLoaded are not in place, so the event is ignored.
        /// </summary>
        private void VoucherType_OnChecked(object sender, RoutedEventArgs e)
        {
            if (!IsLoaded)
                return;

            // All three grids are hidden first, and each branch below shows only the one for its
            // mode.
            grdJournal.Visibility = Visibility.Collapsed;
            grdVoucher.Visibility = Visibility.Collapsed;
            grdDueBills.Visibility = Visibility.Collapsed;
            ReloadVoucher();

            RadioButton radioButton = sender as RadioButton;
            if (radioButton.Content != null)
            {
                string content = radioButton.Content.ToString();
                // Modes are recognised by the radio button's Content text, so the labels in the
                // XAML must read exactly "Receipt", "Debtors Invoice", "Payment", "Creditors
                // Invoice" and "Journal".
                if ((content == "Receipt" || content == "Debtors Invoice") && radioButton.IsChecked == true)
                {
                    grpName.Tag = Resources.ReceiptVoucherTitle;
                    grdVoucher.Visibility = Visibility.Visible;
                    grpNameHeader.Header = string.Concat(Resources.ReceiptHeader, " - ", Resources.VoucherHeaderSuffix);
                    lblFromLedger.Visibility = Visibility.Visible;
                    btnNew.IsEnabled = true;
                    lblParticular.Visibility = Visibility.Visible;
                    lblFromLedger.Label = Resources.ReceivedFromLabel;
                    // For plain "Receipt" this call does nothing, because InitiateDueBillDisplay
                    // only acts on the two invoice labels.
                    InitiateDueBillDisplay(content);
                }
            }

            if ((radioButton.Content != null && radioButton.Content.ToString() == "Payment" && radioButton.IsChecked == true)
                || radioButton.Content.ToString() == "Creditors Invoice")
            {
                grpName.Tag = Resources.PaymentVoucherTitle;
                lblParticular.Visibility = Visibility.Visible;
                lblFromLedger.Label = Resources.PaidToLabel;
                grdVoucher.Visibility = Visibility.Visible;
                lblFromLedger.Visibility = Visibility.Visible;
                btnNew.IsEnabled = true;
                grpNameHeader.Header = string.Concat(Resources.PaymentHeader, " - ", Resources.VoucherHeaderSuffix);
                InitiateDueBillDisplay(radioButton.Content.ToString());
            }

            if (radioButton.Content != null && radioButton.Content.ToString() == "Journal" && radioButton.IsChecked == true)
            {
                grpName.Tag = Resources.JournalVoucherTitle;
                lblParticular.Visibility = Visibility.Collapsed;
                grdJournal.Visibility = Visibility.Visible;
                grpNameHeader.Header = string.Concat(Resources.JournalHeader, " - ", Resources.VoucherHeaderSuffix);
                lblFromLedger.Visibility = Visibility.Collapsed;
                grdVoucher.Visibility = Visibility.Collapsed;
                // Journal has no from-ledger field, so focus goes straight to the New button to
                // start adding lines.
                btnNew.Focus();
            }

            // Runs last because the layout set depends on whether journal mode is now checked.
            LoadCustomReports();
        }

        /// <summary>
        /// Runs when the number or date editor loses focus. It needs the view right, and it loads
        /// the voucher matching the typed number, date and current type.
        /// </summary>
        private void LoadVoucher()
        {
            if (!InventoryPlus.Library.AccessControlService.Instance.IsGranted(Business.Data.Constants.AccessRights.CanViewVoucher))
            {
                MessageBox.Show(Resources.AccessDeniedMessage, Resources.AccessDeniedTitle, MessageBoxButton.OK, MessageBoxImage.Error);
                return;
            }

            RefreshHeads();
            string voucherType = GetVoucherType();
            if (voucherType == "ReceiptVoucher" || voucherType == "PaymentVoucher")
            {
                if (rbtnPurchaseInvoice.IsChecked == true)
                {
                    InitiateDueBillDisplay("Creditors Invoice");
                    RefreshDueScreen();
                }
                if (rbtnDueInvoice.IsChecked == true)
                {
                    InitiateDueBillDisplay("Debtors Invoice");
                    RefreshDueScreen();
                }
            }
            if (voucherType == "JournalVoucher")
                grdVoucher.Visibility = Visibility.Collapsed;

            // When no voucher is found, the form is reset but the typed number and date are put
            // back. For example, typing 42 with no match leaves a blank voucher numbered 42
            // instead of clearing the entry.
            if (!Vm.loadVoucher(Convert.ToInt64(txtNumber.EditValue), txtDate.DateTime, voucherType))
            {
                string voucherNo = Vm.Header.VoucherNo;
                DateTime? voucherDate = Vm.Header.Date;
                Vm.onLoad(GetVoucherType());
                Vm.Header.VoucherNo = voucherNo;
                Vm.Header.Date = voucherDate;
            }
            else if (voucherType == "ReceiptVoucher" || voucherType == "PaymentVoucher")
            {
                grdVoucher.RefreshData();
            }
            else
            {
                grdJournal.RefreshData();
            }

            // After loading, the due-bill panel is shown again only if the loaded voucher actually
            // carries bill payments.
            if (voucherType == "ReceiptVoucher" || voucherType == "PaymentVoucher")
            {
                if (rbtnPurchaseInvoice.IsChecked == true && HasBillPayments())
                {
                    InitiateDueBillDisplay("Creditors Invoice");
                    RefreshDueScreen();
                }
                if (rbtnDueInvoice.IsChecked == true && HasBillPayments())
                {
                    InitiateDueBillDisplay("Debtors Invoice");
                    RefreshDueScreen();
                }
            }
        }

        /// <summary>
        /// Due-bill mode keeps one voucher row at index 0 that holds the bills. This returns true
        /// only when that row exists and has at least one payment.
        /// </summary>
        private bool HasBillPayments()
        {
            return Vm.Voucher != null && Vm.Voucher.Count() > 0
                && Vm.Voucher[0].InvoicePaymentColl != null && Vm.Voucher[0].InvoicePaymentColl.Count() > 0;
        }

        private void VoucherKey_OnLostFocus(object sender, RoutedEventArgs e)
        {
            LoadVoucher();
        }

        /// <summary>
        /// Selects the row's head in the due combo and binds the bill grid to the first row's
        /// payments. Editing the bills is switched on only for a voucher that is not being edited.
        /// </summary>
        public void RefreshDueScreen()
        {
            if (rbtnPayment.IsChecked == true || rbtnPurchaseInvoice.IsChecked == true)
            {
                if (HasBillPayments())
                {
                    cmbDueCustomer.EditValue = Vm.Voucher[0].HeadId;
                    InitiateDueBillDisplay("Creditors Invoice");
                    grdDueTransaction.ItemsSource = Vm.Voucher[0].InvoicePaymentColl;
                    grdDueTransaction.RefreshData();
                    if (!Vm.IsEdit)
                        grdDueTransaction.View.AllowEditing = true;
                }
            }

            if (rbtnReceipt.IsChecked == true || rbtnDueInvoice.IsChecked == true)
            {
                if (HasBillPayments())
                {
                    cmbDueCustomer.EditValue = Vm.Voucher[0].HeadId;
                    InitiateDueBillDisplay("Debtors Invoice");
                    grdDueTransaction.ItemsSource = Vm.Voucher[0].InvoicePaymentColl;
                    grdDueTransaction.RefreshData();
                    if (!Vm.IsEdit)
                        grdDueTransaction.View.AllowEditing = true;
                }
            }
        }

        /// <summary>
        /// Switches the panel between customer and vendor. Debtors show the ReceivedAmount column,
        /// and creditors show the PaidAmount column. New is turned off because a due-bill voucher
        /// is a single row. Any other label leaves the display unchanged.
        /// </summary>
        public void InitiateDueBillDisplay(string rbtn)
        {
            if (rbtn == "Debtors Invoice")
            {
                grdDueTransaction.Columns["ReceivedAmount"].Visible = true;
                grdDueBills.Visibility = Visibility.Visible;
                grdVoucher.Visibility = Visibility.Collapsed;
                LCDueName.Label = Resources.DueCustomerLabel;
                btnNew.IsEnabled = false;
                grdDueTransaction.Columns["PaidAmount"].Visible = false;
                cmbDueCustomer.ItemsSource = Vm.DueCustomerColl;
            }

            if (rbtn == "Creditors Invoice")
            {
                grdDueTransaction.Columns["ReceivedAmount"].Visible = false;
                LCDueName.Label = Resources.DueVendorLabel;
                btnNew.IsEnabled = false;
                grdDueBills.Visibility = Visibility.Visible;
                grdDueTransaction.Columns["PaidAmount"].Visible = true;
                grdVoucher.Visibility = Visibility.Collapsed;
                cmbDueCustomer.ItemsSource = Vm.DueVendorColl;
            }
        }

        private void BtnPrint_OnClick(object sender, RoutedEventArgs e)
        {
            // The chosen layout goes into the static Utility.SelectedReportLayout before Print
            // reads it. After printing, onLoad resets the form.
            if (grdCustomReports.Visibility == Visibility.Visible && grdCustomReports.SelectedItem != null)
                Library.Utility.SelectedReportLayout = (ChoiceList)grdCustomReports.SelectedItem;

            Vm.Print(GetVoucherType());
            Vm.onLoad(GetVoucherType());
        }

        /// <summary>
        /// Handles Enter and Tab in both grids. It decides whether to stay on the row, move to the
        /// next cell, jump to save, or add a row.
        /// </summary>
        private void Grid_OnPreviewKeyDown(object sender, KeyEventArgs e)
        {
            if (e.Key != Key.Enter && e.Key != Key.Tab)
                return;

            e.Handled = true;
            GridControl grid = sender as GridControl;
            int columnIndex = grid.CurrentColumn.VisibleIndex;
            // Commits the value in the open editor so the checks below see what was just typed.
            grid.View.PostEditor();
            int row = grid.View.FocusedRowHandle;
            string voucherType = GetVoucherType();

            if (Vm.Voucher.Count > 0 && (voucherType == "ReceiptVoucher" || voucherType == "PaymentVoucher"))
            {
                // The focused row handle is used directly as an index into the view model
                // collection.
                var entry = Vm.Voucher[row];
                if (entry != null && entry.HeadId == 0)
                {
                    // A blank row when others already exist means entry is finished, so focus goes
                    // to save. A blank only row keeps the focus where it is.
                    if (Vm.Voucher.Count > 1)
                    {
                        FocusSaveButton();
                        e.Handled = true;
                        return;
                    }
                    FocusCell(grid, row, grid.CurrentColumn.FieldName);
                    return;
                }
                if (entry != null && (!entry.Amount.HasValue || entry.Amount == 0))
                {
                    FocusCell(grid, row, grid.Columns[2].FieldName);
                    return;
                }
            }

            if (Vm.Adjustment.Count > 0 && voucherType == "JournalVoucher")
            {
                var line = Vm.Adjustment[row];
                // With more than two lines, some debit and balanced totals, entry is treated as
                // done. For example, Dr 100, Cr 60 and Cr 40 total 100 on each side, so focus goes
                // to save.
                if (Vm.Adjustment.Count > 2 && Vm.Adjustment.Sum(s => s.dramt) > 0)
                {
                    if (Vm.Adjustment.Sum(s => s.dramt) == Vm.Adjustment.Sum(s => s.cramt))
                    {
                        FocusSaveButton();
                        e.Handled = true;
                        return;
                    }
                }
                // Focus stays in column 3 while the line has no head or nets to zero. From columns
                // 1 and 2 it moves one column right. Any other case falls through to add a row.
                if (line != null && line.HeadId == 0 && columnIndex == 3)
                {
                    FocusCell(grid, row, grid.Columns[3].FieldName);
                    return;
                }
                if (columnIndex == 1 || columnIndex == 2)
                {
                    FocusCell(grid, row, grid.Columns[columnIndex + 1].FieldName);
                    return;
                }
                if (columnIndex == 3 && line != null && line.dramt - line.cramt == 0)
                {
                    FocusCell(grid, row, grid.Columns[3].FieldName);
                    return;
                }
            }

            AddNewRow();
        }

        /// <summary>
        /// The order matters: the grid gets focus first, then the row and column are set, and only
        /// then is the editor opened on that cell.
        /// </summary>
        private void FocusCell(GridControl grid, int row, string col)
        {
            grid.Focus();
            grid.View.FocusedRowHandle = row;
            grid.CurrentColumn = grid.Columns[col];
            grid.View.ShowEditor(true);
        }

        private void cmbDueCustomer_SelectedIndexChanged(object sender, RoutedEventArgs e)
        {
            Heads head = cmbDueCustomer.EditValue as Heads;
            if (head == null)
                return;
            // Choosing the head that is already loaded returns early, so re-selecting it does not
            // throw away the bill amounts already entered.
            if (Vm.Voucher != null && Vm.Voucher.Count > 0 && Vm.Voucher[0].HeadId == head.HeadId)
                return;

            // From here the voucher is cleared and save is off. They come back only when due bills
            // are found for the chosen head.
            Vm.isSaveBtnEnable = false;
            grdDueTransaction.ItemsSource = null;
            General_Ledger ledger = new General_Ledger();
            Vm.Voucher = new ObservableCollection<General_Ledger>();

            // Only active heads in the session's debtors or creditors group go on to load bills.
            // Anything else leaves an empty voucher.
            if (head.IsActive != true || (head.GroupId != UserSession.Current.DebtorsGroupId && head.GroupId != UserSession.Current.CreditorsGroupId))
                return;

            ledger.HeadId = head.HeadId;
            // Limits bills to the current database. For an existing voucher it also includes bills
            // whose RefDbName is this database.
            string filter = string.Concat(" AND DbName = '", InvPlusDbHelper.Instance.DatabaseName, "'");
            if (Vm.isDeleteVoucherBtnVisible)
                filter = string.Concat(new string[] { " AND (DbName = '", InvPlusDbHelper.Instance.DatabaseName, "' OR RefDbName = '", InvPlusDbHelper.Instance.DatabaseName, "')" });

            string invoiceType = "";
            if (head.GroupId == UserSession.Current.DebtorsGroupId)
                invoiceType = "Sales";
            if (head.GroupId == UserSession.Current.CreditorsGroupId)
                invoiceType = "Purchase";

            Vm.SelectedCustomer = head;
            // The customer's balance is taken across all branches and stored on the selected
            // customer for display.
            General_Ledger balance = RepositoryServiceRouter.Instance.GetLedgerBalanceForAllBranches(head);
            Vm.SelectedCustomer.BalanceType = balance.BalanceType;
            Vm.SelectedCustomer.Balance = balance.Amount;

            if (invoiceType == "Sales")
            {
                grdDueTransaction.Columns["ReceivedAmount"].Visible = true;
                grdDueTransaction.Columns["PaidAmount"].Visible = false;
                ledger.InvoicePaymentColl = BranchSqlHelper.Instance.GetSalesDueBills(Vm.SelectedCustomer, string.Concat("'", invoiceType, "'"), filter).ToObservableCollection<Invoice_BillWise_payment>();
            }
            if (invoiceType == "Purchase")
            {
                grdDueTransaction.Columns["ReceivedAmount"].Visible = false;
                grdDueTransaction.Columns["PaidAmount"].Visible = true;
                ledger.InvoicePaymentColl = BranchSqlHelper.Instance.GetPurchaseDueBills(Vm.SelectedCustomer, string.Concat("'", invoiceType, "'"), filter).ToObservableCollection<Invoice_BillWise_payment>();
            }

            // The single ledger row is added, and save enabled, only when at least one due bill
            // was returned.
            if (ledger.InvoicePaymentColl != null && ledger.InvoicePaymentColl.Count > 0)
            {
                grdDueTransaction.ItemsSource = ledger.InvoicePaymentColl;
                Vm.isSaveBtnEnable = true;
                Vm.Voucher.Add(ledger);
            }
        }

        /// <summary>
        /// Opens the voucher transaction list as a modal dialog for the current type. Its title is
        /// set only for payment and journal modes.
        /// </summary>
        private void BtnTransaction_OnClick(object sender, RoutedEventArgs e)
        {
            InventoryPlus.Views.Accounts.VoucherTransaction voucherTransaction = new InventoryPlus.Views.Accounts.VoucherTransaction();
            voucherTransaction.VoucherType = GetVoucherType();
            if (rbtnPayment.IsChecked == true)
                voucherTransaction.Title = Resources.PaymentVoucherTitle;
            if (rbtnJournal.IsChecked == true)
                voucherTransaction.Title = Resources.JournalVoucherTitle;

            voucherTransaction.ShowDialog();
            if (voucherTransaction.DialogResult != true)
                return;

            // After the dialog returns true, a voucher carrying bill payments refreshes the due
            // panel, and any other voucher resets through RefreshHeads.
            if (HasBillPayments())
                RefreshDueScreen();
            else
                RefreshHeads();
        }

        /// <summary>
        /// Used by BtnSave_OnClick after rows have been filtered. A row is invalid when its amount
        /// is zero or it has no head.
        /// </summary>
        private bool IsInvalidVoucherRow(General_Ledger s)
        {
            if (Vm.Voucher.Count == 0)
                return true;
            if (s.Amount == 0)
                return true;
            return s.HeadId == 0;
        }
    }
}
