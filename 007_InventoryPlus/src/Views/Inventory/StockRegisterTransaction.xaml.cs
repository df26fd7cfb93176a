/*
 * Shows stock register entries for the StockregisterType that the caller sets, searching by date
 * range, bill number or both. On load it applies the user's culture, enables printing by access
 * rights, defaults both dates to the login date and runs a search at once. The search builds a
 * filter string, sends it to the view model that matches the register type, and binds the returned
 * list to the grid.
 */
using System;
using System.Globalization;
using System.Windows;
using System.Windows.Input;
using System.Windows.Controls;
using System.Windows.Markup;
using System.Collections.Generic;
using InventoryPlus.ViewModel;
using Business.Data;
using static Business.Data.Constants;
using InventoryPlus.Library;

namespace InventoryPlus.Views.Inventory
{
    /// <summary>
    /// Interaction logic for StockRegisterTransaction.xaml
    /// </summary>
    public partial class StockRegisterTransaction
    {
        public StockRegisterTransaction()
        {
            InitializeComponent();

            this.Loaded += new RoutedEventHandler(this.StockTransaction_Loaded);
        }

        /// <summary>
        /// The caller chooses this before the window loads. It picks which view model runs the
        /// search and is passed as an integer into the date-wise query.
        /// </summary>
        private StockRegisterType stockRegisterType;

        public StockRegisterType StockregisterType
        {
            get { return this.stockRegisterType; }
            set { this.stockRegisterType = value; }
        }

        /// <summary>
        /// Holds the rows shown in the grid. Each search that matches a register type replaces it.
        /// </summary>
        public List<InvoiceSummaryReport> StockRegisterTransactionColl;


        private void StockTransaction_Loaded(object sender, RoutedEventArgs e)
        {
            this.Language = XmlLanguage.GetLanguage(CultureInfo.CurrentCulture.IetfLanguageTag);
            // Binds whatever list the caller assigned before load, until the search at the end of
            // this handler binds again.
            this.grdStockRegisterTransaction.ItemsSource = this.StockRegisterTransactionColl;

            // The print button is enabled only when the current user holds the Print right.
            this.btnPrint.IsEnabled = AccessControlService.Instance.IsGranted(AccessRights.Print); //Print Rights Grant / Deny
            txtFromDate.EditValue = Utility.Instance.LoginDate;
            // The grid keeps the list bound above until the search below sets ItemsSource again.
            this.StockRegisterTransactionColl = new List<InvoiceSummaryReport>();
            this.txtToDate.EditValue = Utility.Instance.LoginDate;
            UiHelper.UpdateLabelLayout(this);
            // KeyDown is subscribed here in Loaded, so Escape closes the window only after it has
            // loaded.
            this.KeyDown += new KeyEventHandler(this.StockTransaction_KeyDown);

            // Runs the search at once with the default dates. If neither checkbox is checked, the
            // error message appears as the window opens.
            this.btnSearch_Click(sender, e);
        }

        private void StockTransaction_KeyDown(object sender, KeyEventArgs e)
        {
            if (e.Key == Key.Escape)
            {
                this.Close();
            }
        }

        private void btnSearch_Click(object sender, RoutedEventArgs e)
        {
            string sqlQuery = string.Empty;

            // Both criteria can apply, and the bill clause is joined with OR, so rows matching
            // either are returned. For example, dates plus bill 42 give the date filter followed
            // by " OR   BillNo = 42 ".
            if (this.chkByDate.IsChecked == true)
            {
               sqlQuery = DateWiseQuery.DateWiseRegister.FormatWith(this.txtFromDate.DateTime, this.txtToDate.DateTime, (int)this.StockregisterType);
            }

            if (this.chkByNo.IsChecked == true)
            {
                if (this.txtBillNO.Text != null && this.txtBillNO.Text.Length > 0)
                {
                    long billNo;
                    // Only text that parses as a long is used. Any other text is ignored without a
                    // message, which can leave the filter empty.
                    if (long.TryParse(this.txtBillNO.Text.Trim(), out billNo))
                    {
                        if(sqlQuery.Length > 0)
                        {
                            sqlQuery += " OR ";
                        }
                        sqlQuery += "  BillNo = {0} ".FormatWith(billNo);
                    }
                }
            }


            // An empty filter means neither checkbox produced a clause.
            if(sqlQuery.Length == 0)
            {
                InformationMessage.ErrorMessage("Please select Date or BillNo..");
                return;
            }

            UiHelper.BeginBusyCheck();
            StockJournalViewModel viewModel = ViewModelFactory.GetStockJournalViewModel();
            switch (this.StockregisterType)
            {
                case StockRegisterType.STOCK_OUT:
                    {
                        // The text of txtTotalRecords is passed to the search together with the
                        // filter.
                        this.StockRegisterTransactionColl = viewModel.SearchJournal(sqlQuery, this.txtTotalRecords.Text);
                        break;
                    }

                case StockRegisterType.STOCK_VERIFICATION:
                    {
                        StockVerificationViewModel viewModelStockVerification = ViewModelFactory.GetStockVerificationViewModel();
                        this.StockRegisterTransactionColl = viewModelStockVerification.SearchStockVerification(sqlQuery, this.txtTotalRecords.Text);
                        break;
                    }

                case StockRegisterType.MATERIAL_MOVEMENT:
                    {
                        MaterialMovementViewModel viewModelMM = ViewModelFactory.GetMaterialMovementViewModel();
                        this.StockRegisterTransactionColl = viewModelMM.SearchJournal(sqlQuery, this.txtTotalRecords.Text);
                        break;
                    }
                // RAW_MATERIAL uses the same material movement search as MATERIAL_MOVEMENT.
                case StockRegisterType.RAW_MATERIAL:
                    {
                        MaterialMovementViewModel viewModelMM = ViewModelFactory.GetMaterialMovementViewModel();
                        this.StockRegisterTransactionColl = viewModelMM.SearchJournal(sqlQuery, this.txtTotalRecords.Text);
                        break;
                    }

                // Any other register type leaves the list unchanged, so the grid shows the
                // previous results again.
                default:
                    break;
            }

            this.grdStockRegisterTransaction.ItemsSource = this.StockRegisterTransactionColl;
        }
    }
}
