/*
 * Lets the user pick a file template, optionally save an empty workbook holding that template's
 * column headers, choose a data file, and import it through the view model into a list of sales
 * ledger lines. The lines live in objSales and are shown in the grid, where single bills can be
 * removed. Save then either loads them into the current new invoice or saves them invoice by
 * invoice. Messages from each import collect in Vm.ImportException. The log checkboxes choose
 * which of them the list shows.
 */
#region Using Directives

using System;
using System.Collections.Generic;
using System.Collections.ObjectModel;
using System.Diagnostics;
using System.Linq;
using System.Windows;
using System.Windows.Controls;
using System.Windows.Documents;
using System.Windows.Media;
using Business.Data;
using static Business.Data.Constants;
using DevExpress.Spreadsheet;
using DevExpress.Xpf.Core;
using DevExpress.Xpf.Dialogs;
using DevExpress.Xpf.Spreadsheet;
using InventoryPlus.Library;
using InventoryPlus.ViewModel;
using NLog;
using MessageBoxResult = System.Windows.MessageBoxResult;
using TextBox = System.Windows.Controls.TextBox;

#endregion

namespace InventoryPlus.Views;

/// <summary>
/// Interaction logic for SalesImport.xaml
/// </summary>
public partial class SalesImport : ThemedWindow
{
    /// <summary>
    /// Status codes carried by each ChoiceList log entry. The summary in btnStartImport_Click and
    /// the filter in ShowLogs compare entries against these numbers.
    /// </summary>
    private const int StatusException = 1;
    private const int StatusWarning = 2;
    private const int StatusInformation = 3;

    private static Logger logger = LogManager.GetCurrentClassLogger();

    #region ~Ctor

    public SalesImport()
    {
        InitializeComponent();

        // Vm casts DataContext, so the template list is fetched once the window has loaded rather
        // than in the constructor.
        Loaded += (sender, e) =>
        {
            cmbTemplates.ItemsSource = Vm.GetAllFileTemplate();
        };
    }

    #endregion

    #region Properties

    /// <summary>
    /// A direct cast: a DataContext of another type throws, and a null DataContext yields null.
    /// </summary>
    public SalesViewModel Vm => (SalesViewModel)DataContext;

    /// <summary>
    /// Null until the first import or refresh. Delete removes items from this same instance.
    /// </summary>
    public List<Sales_Ledger> objSales { get; set; }

    /// <summary>
    /// Cleared when the window is closed through the Close button.
    /// </summary>
    public bool IsSaved { get; set; }

    #endregion

    #region Methods

    /// <summary>
    /// List&lt;T&gt; raises no change notifications, so ItemsSource is set to null before rebinding
    /// to make the grid show removals. For example, three lines with NO values 0, 0 and 12 give the
    /// header "SALES ITEMS - 3" and reveal the three reference columns. Nothing here hides those
    /// columns again.
    /// </summary>
    private void ImportedItems()
    {
        tbImportedItems.Header = "SALES ITEMS - " + objSales.Count();
        grdSalesImport.ItemsSource = null;
        grdSalesImport.Visibility = Visibility.Visible;
        grdSalesImport.ItemsSource = objSales;
        if (objSales.Count(s => s.NO > 0) > 0)
        {
            grdSalesImport.Columns["VATREF"].Visible = true;
            grdSalesImport.Columns["TRANSREF"].Visible = true;
            grdSalesImport.Columns["CHARGECODE"].Visible = true;
        }
    }

    private void btnOpenSampleCSVFile_Click(object sender, RoutedEventArgs e)
    {
        if (cmbTemplates.SelectedItem == null)
        {
            return;
        }

        // EditValue holds the selected template's id.
        var templateId = Convert.ToInt64(cmbTemplates.EditValue);
        UiHelper.BeginBusyCheck();

        var fd = new DXSaveFileDialog();
        fd.FileName = cmbTemplates.Text + ".xlsx";
        bool? saveFile = fd.ShowDialog();
        if (saveFile != true)
        {
            return;
        }

        var spreadsheet = new SpreadsheetControl();
        spreadsheet.CreateNewDocument();
        var worksheet = spreadsheet.Document.Worksheets[0];
        worksheet.Name = "Template";
        var column = 0;
        // Writes the header row only: row 0, one column per template detail, in the order the view
        // model returns them.
        foreach (var header in Vm.GetFileTemplateDetailsById(templateId).Select(s => s.ColumnName))
        {
            worksheet.Cells[0, column].Value = header;
            column++;
        }

        // The workbook is written and the control disposed before the saved file is opened with
        // Process.Start.
        spreadsheet.SaveDocument(fd.FileName, DocumentFormat.Xlsx);
        spreadsheet.Dispose();
        Process.Start(fd.FileName);
    }

    private void btnSelectFile_Click(object sender, RoutedEventArgs e)
    {
        UiHelper.BeginBusyCheck();

        var fd = new DXOpenFileDialog();
        // Limits the dialog to picking one existing file. A cancelled dialog leaves the current
        // file name unchanged.
        fd.ValidateNames = true;
        fd.CheckFileExists = true;
        fd.Mode = OpenFileDialogMode.Open;
        fd.Multiselect = false;
        bool? openFile = fd.ShowDialog();
        if (openFile == true)
        {
            txtFileName.Text = fd.FileName;
        }
    }

    private void btnClose_Click(object sender, RoutedEventArgs e)
    {
        IsSaved = false;
        Close();
    }

    private async void btnStartImport_Click(object sender, RoutedEventArgs e)
    {
        if (cmbTemplates.SelectedItem == null)
        {
            return;
        }

        // The selected template id is what ImportSales receives to interpret the file.
        var dueReportId = Convert.ToInt64(cmbTemplates.EditValue);
        if (txtFileName.Text.Length <= 0)
        {
            return;
        }

        UiHelper.BeginBusyCheck();
        // A fresh log list per run, so messages from a previous import are not mixed into this
        // one.
        Vm.ImportException = new List<ChoiceList>();
        Vm.ImportExceptionLogs("Opening import file", ImportLog.Information);
        try
        {
            UiHelper.BeginBusyCheck();
            objSales = await Vm.ImportSales(txtFileName.Text, dueReportId);
            Vm.ImportExceptionLogs("Successfully Opened import file", ImportLog.Information);
        }
        catch (Exception ex)
        {
            // Only the file-in-use error gets a message box. Every failure is logged, and the
            // earlier lines are cleared so they cannot be shown or saved.
            logger.Error(ex);
            if (ex.Message.Contains("used by another process"))
            {
                MessageBox.Show(ex.Message, Global.AppTitle, MessageBoxButton.OK);
            }

            Vm.ImportExceptionLogs("Error Opening import file " + ex.Message, ImportLog.Exception);
            objSales = new List<Sales_Ledger>();
            ImportedItems();
            btnDelete.IsEnabled = false;
            btnSave.IsEnabled = false;
        }

        // After a failure the catch block has already set an empty list, so this block is skipped
        // and Delete and Save stay disabled.
        if (objSales != null && objSales.Count() > 0)
        {
            ImportedItems();
            btnDelete.IsEnabled = true;
            btnSave.IsEnabled = true;
        }

        lstProgress.ItemsSource = Vm.ImportException;
        // The timestamp serves first as plain header text and is then replaced by the TextBlock
        // built below.
        tbLog.Header = DateTime.Now;
        if (Vm.ImportException != null && Vm.ImportException.Count() > 0)
        {
            var paragraph = new TextBlock();
            tbLog.Visibility = Visibility.Visible;
            paragraph.Inlines.Add(tbLog.Header.ToString() + ": ");
            paragraph.Padding = new Thickness(8);
            // When both kinds are present, the failure line is added second, so its red bold style
            // wins. For example, 2 warnings and 1 failure give two lines of text shown in red.
            if (Vm.ImportException.Count(s => s.Status == StatusException) > 0 || Vm.ImportException.Count(s => s.Status == StatusWarning) > 0)
            {
                if (Vm.ImportException.Count(s => s.Status == StatusWarning) > 0)
                {
                    paragraph.Inlines.Add(Environment.NewLine + "Warnings " + Vm.ImportException.Count(s => s.Status == StatusWarning) + ", See below list for more details.");
                    paragraph.Foreground = Brushes.DarkOrange;
                    paragraph.FontWeight = FontWeights.SemiBold;
                }

                if (Vm.ImportException.Count(s => s.Status == StatusException) > 0)
                {
                    paragraph.Inlines.Add(Environment.NewLine + "Failed to import " + Vm.ImportException.Count(s => s.Status == StatusException) + ", See below list for more details.");
                    paragraph.Foreground = Brushes.Red;
                    paragraph.FontWeight = FontWeights.Bold;
                }
            }

            tbLog.Header = paragraph;
            // Replaces the unfiltered source set above with the list filtered by the checkboxes.
            ShowLogs();
        }
    }

    private async void btnSave_Click(object sender, RoutedEventArgs e)
    {
        if (objSales.Count() == 0)
        {
            return;
        }

        // A single line with BILLNO 0 stops the save before any confirmation is asked.
        foreach (var sl in objSales)
        {
            if (sl.BILLNO == 0)
            {
                MessageBox.Show("Bill no is missing for one or more items!", Global.AppTitle, MessageBoxButton.OK);
                return;
            }
        }

        if (MessageBox.Show("Do you want to save the imported sales?", Global.AppTitle, MessageBoxButton.YesNo, MessageBoxImage.Information, MessageBoxResult.No) == MessageBoxResult.No)
        {
            return;
        }

        if (objSales.Count == 0)
        {
            return;
        }

        UiHelper.BeginBusyCheck();
        Vm.SalesInvoice = new ObservableCollection<Sales_Ledger>();
        // If no line carries an invoice number, all lines go into the current new invoice for the
        // selected customer. Totals are calculated but nothing is saved in this branch before the
        // window closes.
        var minNo = objSales.Where(s => s.NO > 0);
        if (minNo.Count() <= 0)
        {
            Vm.IsEdit = false;
            Vm.SelectedSalesHeader.CustomerTra = Vm.SelectedCustomer.CustomerDetails.CUSTOMERNO;
            Vm.SelectedSalesHeader.InvoiceDate = InventoryPlus.Library.Utility.Instance.LoginDate;
            Vm.SelectedSalesHeader.DiAmount = Vm.DefaultSettings.DEFAULT_DISCOUNT;
            foreach (var salesLine in objSales)
            {
                Vm.SalesInvoice.Add(salesLine);
                salesLine.InvNo = Vm.SelectedSalesHeader.InvNo;
                salesLine.INVDATE = Vm.SelectedSalesHeader.InvoiceDate;
                salesLine.DiscPercentage = Vm.SelectedSalesHeader.DiAmount;
                Vm.CalculateItemAmount(salesLine);
            }

            Vm.CalcualteTotalAmount();
        }
        else
        {
            var defaultNegativeStock = Vm.DefaultSettings.NEGATIVE_STOCK;
            // Each distinct NO is handled as its own invoice and saved with Save(1). For example,
            // NO values 12, 12 and 15 give two passes: one for invoice 12 with two lines, one for
            // invoice 15.
            var uniq = objSales.Where(s => s.NO > 0).Select(s => s.NO).Distinct();
            foreach (var item in uniq)
            {
                // The first line of each group supplies the date and customer for the whole group.
                var sl = objSales.Where(s => s.NO == item).FirstOrDefault();
                Vm.IsEdit = true;
                Vm.SelectedSalesHeader.InvNo = item.ToString();
                Vm.SelectedSalesHeader.InvoiceDate = sl.INVDATE ?? InventoryPlus.Library.Utility.Instance.LoginDate;
                // Snapshot of the header's number, date and due date, taken before the group is
                // saved.
                Vm.OldSelectedSalesHeader = new Sales_header();
                Vm.OldSelectedSalesHeader.InvNo = Vm.SelectedSalesHeader.InvNo;
                Vm.OldSelectedSalesHeader.InvoiceDate = Vm.SelectedSalesHeader.InvoiceDate;
                Vm.OldSelectedSalesHeader.DueDate = Vm.SelectedSalesHeader.DueDate;
                // The customer is replaced only when the line's value converts to a positive
                // number. Otherwise the header's current customer is kept and written onto every
                // line of the group.
                if (sl.CUSTOMER.ToLong() > 0)
                {
                    Vm.SelectedSalesHeader.CustomerTra = sl.CUSTOMER;
                }

                foreach (var update in objSales.Where(s => s.NO == item))
                {
                    update.INVDATE = Vm.SelectedSalesHeader.InvoiceDate;
                    update.CUSTOMER = Vm.SelectedSalesHeader.CustomerTra;
                    Vm.SalesInvoice.Add(update);
                    Vm.CalculateItemAmount(update);
                }

                Vm.CalcualteTotalAmount();
                // Negative stock is switched off for each save. The value captured before the loop
                // is put back once all invoices are saved.
                Vm.DefaultSettings.NEGATIVE_STOCK = false;
                await Vm.Save(1);
            }

            Vm.DefaultSettings.NEGATIVE_STOCK = defaultNegativeStock;
            await Vm.Refresh();

            MessageBox.Show("Import Process Complete!", Global.AppTitle, MessageBoxButton.OK, MessageBoxImage.Information);
        }

        Close();
    }

    private void btnDelete_Click(object sender, RoutedEventArgs e)
    {
        // Null when nothing is selected, in which case nothing happens.
        var sl_selected = grdSalesImport.SelectedItem as Business.Data.Sales_Ledger;
        if (sl_selected != null)
        {
            var selectedItem = sl_selected;
            // Only lines with a bill number greater than 0 can be removed here.
            if (selectedItem.BILLNO > 0)
            {
                if (MessageBox.Show("This bill no [" + selectedItem.BILLNO + "] will be removed from the sales list to ignore during the save?", ViewModel.BaseViewModel.AppTitle, MessageBoxButton.YesNo, MessageBoxImage.Question, MessageBoxResult.No) == MessageBoxResult.No)
                {
                    return;
                }

                objSales.Remove(selectedItem);
                ImportedItems();
            }
        }
    }

    /// <summary>
    /// Empties the imported list and disables Delete and Save. The import log is left as it is.
    /// </summary>
    private void btnRefresh_Click(object sender, RoutedEventArgs e)
    {
        objSales = new List<Sales_Ledger>();
        ImportedItems();
        btnDelete.IsEnabled = false;
        btnSave.IsEnabled = false;
    }

    #endregion

    private void ShowLogs()
    {
        // An unchecked box leaves its value at 0, which matches none of the status codes. With
        // only Warnings checked, the predicate keeps just status 2, plus any entry whose Status is
        // 0.
        int notifications = default;
        int warnings = default;
        int exceptions = default;

        if (chkInformations.IsChecked == true)
        {
            notifications = StatusInformation;
        }

        if (chkWarnings.IsChecked == true)
        {
            warnings = StatusWarning;
        }

        if (chkExceptions.IsChecked == true)
        {
            exceptions = StatusException;
        }

        lstProgress.ItemsSource = Vm.ImportException.Where(s => s.Status == notifications || s.Status == warnings || s.Status == exceptions);
    }

    /// <summary>
    /// Re-applies the checkbox filter to the current log on each click.
    /// </summary>
    private void chkLogs_Click(object sender, RoutedEventArgs e)
    {
        ShowLogs();
    }
}
