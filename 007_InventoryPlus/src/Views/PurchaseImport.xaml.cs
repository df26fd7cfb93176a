/*
 * Implements a window that imports purchase invoices from a file using a chosen template, previews
 * them, and hands them to the purchase view model. The user picks a template and a file, then the
 * Start Import handler asks the view model to parse them into the objPurcahse list. It fills a
 * grid and a log tab from the parsed invoices and from the view model's ImportException entries.
 * Delete and Refresh change only that in-memory list. Save copies the list into
 * ViewModel.PurchaseInvoice, recalculates totals and closes. Another button writes a one-row
 * spreadsheet of the template's column names as a sample file.
 */
using Business.Data;
using DevExpress.Xpf.Spreadsheet;
using DevExpress.Spreadsheet;
using InventoryPlus.ViewModel;
using NLog;
using System;
using System.Collections.Generic;
using System.Data;
using System.Linq;
using System.Windows;
using System.Windows.Controls;
using System.Windows.Input;
using System.Windows.Media;
using CsvHelper;
using InventoryPlusPlugIn;

namespace InventoryPlus.Views
{
    public partial class PurchaseImport
    {
        /// <summary>
        /// Set once in the constructor and also used as DataContext, so XAML bindings and these
        /// handlers work on the same view model instance.
        /// </summary>
        public PurchaseViewModel ViewModel { get; private set; }
        private static readonly Logger Logger = LogManager.GetCurrentClassLogger();
        public PurchaseImport()
        {
            InitializeComponent();
            ViewModel = ViewModelFactory.GetPurchaseViewModel();
            DataContext = ViewModel;
            // Gives the window itself keyboard focus once it has loaded.
            Loaded += (sender, e) => Keyboard.Focus(this);
        }

        /// <summary>
        /// Holds the invoices from the last successful import. It stays null until an import or
        /// Refresh assigns it, and GetGridData, Save and Delete all read it.
        /// </summary>
        public List<Purchase_invoice> objPurcahse { get; set; }
        private bool _isSaved;
        /// <summary>
        /// The Close button sets this to false before closing, and no handler shown here sets it to
        /// true.
        /// </summary>
        public bool IsSaved { get { return _isSaved; } set { _isSaved = value; } }

        /// <summary>
        /// Rebuilds the preview from objPurcahse: the tab header shows the invoice count, and the
        /// grid is made visible and rebound. The list must be non-null before this is called.
        /// </summary>
        private void GetGridData()
        {
            tbImportedItems.Header = Properties.Resources.ImportPurcahse + " - " + Properties.Resources.NoOfPurchaseInvoices + " : " + objPurcahse.Count() + ResourceTable.GetString(64328);
            grdPurchaseImport.Visibility = Visibility.Visible;
            // Clearing the columns first means each Allocate call starts from an empty column set,
            // even after a Delete or Refresh.
            Commons.ClearGridColumns(grdPurchaseImport);
            Commons.Allocate(grdPurchaseImport, objPurcahse);
        }

        private void btnSelectFile_Click(object sender, RoutedEventArgs e)
        {
            UiHelper.BeginBusyCheck();
            var ofd = new DevExpress.Xpf.Dialogs.DXOpenFileDialog();
            ofd.Title = Properties.Resources.SelectFile;
            ofd.DefaultExt = Properties.Resources.csv;
            ofd.Mode = DevExpress.Xpf.Dialogs.OpenFileDialogMode.Files;
            ofd.Multiselect = false;
            var result = ofd.ShowDialog();
            // ShowDialog returns bool?, so only an explicit OK fills the path. A cancel leaves the
            // previous file name in place.
            if (result == true)
                txtFileName.Text = ofd.FileName;
        }

        private void btnClose_Click(object sender, RoutedEventArgs e)
        {
            IsSaved = false;
            Close();
        }

        /// <summary>
        /// Does nothing unless a template is selected and a file path is entered. Parsing is
        /// awaited, so the UI stays responsive while the file is read.
        /// </summary>
        private async void btnStartImport_Click(object sender, RoutedEventArgs e)
        {
            if (cmbTemplates.EditValue != null)
            {
                long templateId = Convert.ToInt64(cmbTemplates.EditValue);
                if (txtFileName.Text.Length > 0)
                {
                    UiHelper.BeginBusyCheck();
                    // A fresh list for each run keeps the log counts limited to this import.
                    ViewModel.ImportException = new List<ChoiceList>();
                    ViewModel.ImportExceptionLogs(Properties.Resources.ImportStarted, Constants.ImportLog.Info);
                    try
                    {
                        objPurcahse = await ViewModel.ImportPurchase(txtFileName.Text, templateId);
                        ViewModel.ImportExceptionLogs(ResourceTable.GetString(64057) + objPurcahse.Count(), Constants.ImportLog.Info);
                        ViewModel.ImportExceptionLogs(Properties.Resources.ImportComplete, Constants.ImportLog.Info);
                        tbLog.Header = Properties.Resources.Log;
                        if (ViewModel.ImportException != null)
                        {
                            lstProgress.ItemsSource = ViewModel.ImportException;
                            if (ViewModel.ImportException.Count() > 0)
                            {
                                TextBlock logHeader = new TextBlock();
                                logHeader.Text = Properties.Resources.Log + ResourceTable.GetString(64124);
                                logHeader.Margin = new Thickness(5, 0, 5, 0);
                                tbLog.Visibility = Visibility.Visible;
                                // With warnings only, the header gets the warning count in orange
                                // on yellow. With 2 warnings and 1 error, both counts are
                                // appended, but the error colours are set last, so the header
                                // shows red on misty rose.
                                if (ViewModel.ImportException.Count(s => s.ChoiceListId == (int)Constants.ImportLog.Error) > 0
                                    || ViewModel.ImportException.Count(s => s.ChoiceListId == (int)Constants.ImportLog.Warning) > 0)
                                {
                                    if (ViewModel.ImportException.Count(s => s.ChoiceListId == (int)Constants.ImportLog.Warning) > 0)
                                    {
                                        logHeader.Text = logHeader.Text + Properties.Resources.Warnings + ResourceTable.GetString(64066)
                                            + ViewModel.ImportException.Count(s => s.ChoiceListId == (int)Constants.ImportLog.Warning) + ResourceTable.GetString(64071);
                                        logHeader.Foreground = Brushes.DarkOrange;
                                        logHeader.Background = Brushes.LightYellow;
                                    }
                                    if (ViewModel.ImportException.Count(s => s.ChoiceListId == (int)Constants.ImportLog.Error) > 0)
                                    {
                                        logHeader.Text = logHeader.Text + Properties.Resources.Exceptions + ResourceTable.GetString(64066)
                                            + ViewModel.ImportException.Count(s => s.ChoiceListId == (int)Constants.ImportLog.Error) + ResourceTable.GetString(64071);
                                        logHeader.Foreground = Brushes.Red;
                                        logHeader.Background = Brushes.MistyRose;
                                    }
                                }
                                tbLog.Header = logHeader;
                                // Replaces the unfiltered ItemsSource assigned above with the
                                // checkbox-filtered view.
                                DisplayImportLog();
                            }
                        }
                        // The two remark-related grid columns are shown only when at least one
                        // invoice has non-empty Remarks.
                        if (objPurcahse.Count(s => !string.IsNullOrEmpty(s.Remarks)) > 0)
                        {
                            grdPurchaseImport.Columns[ResourceTable.GetString(64069)].Visible = true;
                            grdPurchaseImport.Columns[ResourceTable.GetString(64076)].Visible = true;
                        }
                    }
                    catch (Exception ex)
                    {
                        // If ImportPurchase throws, the assignment to objPurcahse never runs, so
                        // it keeps its earlier value. A header-mismatch message gets no message
                        // box or log entry here, while any other failure is shown and logged as an
                        // Error.
                        if (ex.Message.Equals(Properties.Resources.CSVHeaderMismatch) == false)
                        {
                            MessageBox.Show(ex.Message, Commons.GetMessageBoxCaption(), MessageBoxButton.OK);
                            ViewModel.ImportExceptionLogs(Properties.Resources.ImportError + ex.Message, Constants.ImportLog.Error);
                        }
                    }
                    // An empty or null result leaves the grid and the Save and Delete buttons as
                    // they were.
                    if (objPurcahse != null && objPurcahse.Count() > 0)
                    {
                        GetGridData();
                        btnDelete.IsEnabled = true;
                        btnSave.IsEnabled = true;
                    }
                }
            }
        }

        /// <summary>
        /// Save is blocked if any invoice still has PurchaseInvoiceId 0. Otherwise it asks for
        /// confirmation with No as the default answer.
        /// </summary>
        private void btnSave_Click(object sender, RoutedEventArgs e)
        {
            if (objPurcahse.Count() == 0)
                return;
            foreach (var invoice in objPurcahse)
            {
                if (invoice.PurchaseInvoiceId == 0)
                {
                    MessageBox.Show(Properties.Resources.NoRecords, Properties.Resources.Warning, MessageBoxButton.OK);
                    return;
                }
            }
            if (MessageBox.Show(Properties.Resources.ConfirmSave, Commons.GetMessageBoxCaption(), MessageBoxButton.YesNo, MessageBoxImage.Question, MessageBoxResult.No) == MessageBoxResult.No)
                return;
            var records = objPurcahse.Count;
            if (records == 0)
                return;
            UiHelper.BeginBusyCheck();
            // loadPurchase runs before the imported invoices are appended, and
            // CalculateTotalAmount runs after all of them are added.
            ViewModel.loadPurchase();
            foreach (var invoices in objPurcahse)
            {
                ViewModel.PurchaseInvoice.Add(invoices);
            }
            ViewModel.CalculateTotalAmount();
            Close();
        }

        /// <summary>
        /// Only invoices with a positive PurchaseInvoiceId can be deleted. They are removed from
        /// the in-memory list only, and the grid is rebuilt so the header count updates.
        /// </summary>
        private void btnDelete_Click(object sender, RoutedEventArgs e)
        {
            var selectedInvoice = grdPurchaseImport.SelectedItem as Purchase_invoice;
            if (selectedInvoice == null)
                return;
            if (selectedInvoice.PurchaseInvoiceId > 0)
            {
                if (MessageBox.Show(Properties.Resources.ConfirmDelete + ResourceTable.GetString(64442) + selectedInvoice.InvoiceNo, Properties.Resources.Confirmation, MessageBoxButton.YesNo, MessageBoxImage.Warning, MessageBoxResult.No) == MessageBoxResult.No)
                    return;
                objPurcahse.Remove(selectedInvoice);
                GetGridData();
            }
        }

        /// <summary>
        /// Swaps in an empty list, so the header shows 0 and Save and Delete stay disabled until
        /// the next import.
        /// </summary>
        private void btnRefresh_Click(object sender, RoutedEventArgs e)
        {
            objPurcahse = new List<Purchase_invoice>();
            GetGridData();
            btnDelete.IsEnabled = false;
            btnSave.IsEnabled = false;
        }

        /// <summary>
        /// Writes the selected template's column display names, in template order, across row 0.
        /// For example, three fields fill A1, B1 and C1. The file is saved as xlsx and then opened.
        /// </summary>
        private void btnOpenSampleCSVFile_Click(object sender, RoutedEventArgs e)
        {
            if (cmbTemplates.EditValue == null)
                return;
            var lastSelectedTemplateId = Convert.ToInt64(cmbTemplates.EditValue);
            UiHelper.BeginBusyCheck();
            DevExpress.Xpf.Dialogs.DXSaveFileDialog sfd = new DevExpress.Xpf.Dialogs.DXSaveFileDialog();
            sfd.FileName = cmbTemplates.Text + ResourceTable.GetString(64440);
            bool? result = sfd.ShowDialog();
            // Cancelling the save dialog stops the export before any spreadsheet is created.
            if (result != true) return;
            SpreadsheetControl ssControl = new SpreadsheetControl();
            ssControl.CreateNewDocument();
            var worksheet = ssControl.Document.Worksheets[0];
            worksheet.Name = ResourceTable.GetString(64403);
            int columnIndex = 0;
            foreach (var column in ViewModel.GetFileTemplateDetailsById(lastSelectedTemplateId).Select(s => s.DisplayName))
            {
                worksheet.Cells[0, columnIndex].Value = column;
                columnIndex++;
            }
            ssControl.SaveDocument(sfd.FileName, DocumentFormat.Xlsx);
            // The control is created only for this export, so it is disposed right after saving.
            ssControl.Dispose();
            Commons.OpenFile(sfd.FileName);
        }

        /// <summary>
        /// Each checked box adds its log level to the filter. For example, with only Warnings
        /// checked, just the Warning entries remain in the list.
        /// </summary>
        private void DisplayImportLog()
        {
            bool? IsInfoChecked = chkInformations.IsChecked;
            int intNotifications = 0;
            int intWarnings = 0;
            int intExceptions = 0;
            if (IsInfoChecked.GetValueOrDefault(false))
                intNotifications = (int)Constants.ImportLog.Info;
            if (chkWarnings.IsChecked.GetValueOrDefault(false))
                intWarnings = (int)Constants.ImportLog.Warning;
            if (chkExceptions.IsChecked.GetValueOrDefault(false))
                intExceptions = (int)Constants.ImportLog.Error;
            lstProgress.ItemsSource = ViewModel.ImportException.Where(s => s.ChoiceListId == intNotifications || s.ChoiceListId == intWarnings || s.ChoiceListId == intExceptions);
        }

        /// <summary>
        /// Re-runs the log filter whenever a log checkbox raises this event.
        /// </summary>
        private void chkLog_Checked(object sender, RoutedEventArgs e)
        {
            DisplayImportLog();
        }
    }
}
