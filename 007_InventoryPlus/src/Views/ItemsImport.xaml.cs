/*
 * Imports inventory items from an Excel workbook into a grid the user can review, then saves them
 * in bulk through the item view model. The user picks a file. The import button checks that the
 * file can be opened exclusively and starts a background worker. That worker runs the parsing on
 * its own STA thread, because the spreadsheet control that reads the workbook is a WPF control.
 * Parsing first reads the second worksheet as opening-balance invoices, then builds one Items
 * record per first-sheet row and attaches the invoices whose names match. Every message goes into
 * the shared choiceList log, which the completion handler summarises and the check boxes filter,
 * and save validates the list before handing it to the view model.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Data;
using System.IO;
using System.Linq;
using System.Threading;
using System.Threading.Tasks;
using System.Windows;
using System.Windows.Controls;
using System.Windows.Media;
using System.Windows.Threading;
using Business.Data;
using DevExpress.Spreadsheet;
using DevExpress.Xpf.Core;
using DevExpress.Xpf.Dialogs;
using DevExpress.Xpf.Spreadsheet;
using InventoryPlus.Library;
using InventoryPlus.Service;
using InventoryPlus.ViewModel;
using NLog;
using ImportLog = Business.Data.Constants.ImportLog;

namespace InventoryPlus.Views
{
    /// <summary>
    /// Interaction logic for ItemsImport.xaml
    /// </summary>
    public partial class ItemsImport : ThemedWindow
    {
        /// <summary>
        /// View model that supplies tax codes, categories and price tiers while rows are parsed,
        /// and performs the bulk save. It must be assigned before the window loads, because
        /// Window_Loaded calls onLoad on it.
        /// </summary>
        private ItemDetailsViewModel vm;
        /// <summary>
        /// Import log. Each ChoiceList entry holds an ImportLog kind, cast to int, in ChoiceListId
        /// and the message text in Comment. Entries are only added on the UI thread, through
        /// logImportedItems.
        /// </summary>
        private List<ChoiceList> choiceList;
        /// <summary>
        /// Background worker that drives an import run. Its progress and completion events update
        /// the progress bar, the grid and the log tab.
        /// </summary>
        private BackgroundWorker bckBulkImporter;
        /// <summary>
        /// Items parsed from the first worksheet. The grid binds to this list, and save, delete and
        /// refresh all act on it.
        /// </summary>
        private List<Items> importedItems;
        /// <summary>
        /// Path copied from the text box by the import button. The parsing thread reads it when
        /// ImportItems_doWork starts.
        /// </summary>
        public string fileLocation;
        /// <summary>
        /// Tells the code that opened this window whether items were saved. The close button sets
        /// it to false.
        /// </summary>
        private bool isSaved;
        private readonly static NLog.Logger logger = LogManager.GetCurrentClassLogger();

        public ItemDetailsViewModel Vm
        {
            get { return vm; }
            set { vm = value; }
        }
        /// <summary>
        /// Prepares the window once it is shown. It loads the view model's lookup data, chooses the
        /// opening-balance default, and applies the grid's saved column settings.
        /// </summary>
        private void Window_Loaded(object sender, RoutedEventArgs e)
        {
            // WPF formats bound numbers and dates as en-US unless Language is set, so this makes
            // the grid follow the user's regional settings.
            this.Language = System.Windows.Markup.XmlLanguage.GetLanguage(System.Globalization.CultureInfo.CurrentCulture.IetfLanguageTag);
            this.Vm.onLoad();
            // When no items are stored yet, opening balances are ticked by default, so a first
            // stock load brings them in unless the user unticks the box.
            if (ServiceFactory.Inventory.GetAllItems(false).Count() == 0)
            {
                chkIncludeOB.IsChecked = true;
            }
            UiHelper.ApplyColumnSettings(this.grdItems);
            if (Utility.Instance.HasVisualPlugins) { this.lblHelpText.Visibility = Visibility.Collapsed; }
        }
        public List<Items> ImportedItems
        {
            get
            {
                return importedItems;
            }

            set
            {
                importedItems = value;
            }
        }

        /// <summary>
        /// Rebinds the grid to the current ImportedItems list and enables the import button. The
        /// tab header then shows the item count, for example "Items 42" after the check-result
        /// label. ImportedItems must not be null here, because its Count is read.
        /// </summary>
        private void showImportedLibrary()
        {
            // Assigning the list again and calling RefreshData is needed because a plain List
            // raises no change notifications, so removals and replacements would otherwise not
            // show.
            this.grdItems.ItemsSource = this.ImportedItems;
            this.grdItems.Visibility = Visibility.Visible;
            this.grdItems.RefreshData();
            this.btnStartImport.IsEnabled = true;
            this.tbImportedItems.Header = global::InventoryPlus.LocalResources.InventoryPlusStringResources.CheckResult + " (" +
                global::InventoryPlus.LocalResources.InventoryPlusStringResources.Items + " " + this.ImportedItems.Count.ToString() + ")";
        }

        /// <summary>
        /// Adds one log entry of the given kind. The worker thread calls this, so the add is sent
        /// to the UI thread with Dispatcher.Invoke, which blocks the caller until the entry is in
        /// the list. Any failure is swallowed, so a logging problem cannot stop the import.
        /// </summary>
        private void logImportedItems(string comment, ImportLog log)
        {
            try
            {
                this.Dispatcher.Invoke(new Action(() =>
                {
                    var li = new ChoiceList();
                    li.ChoiceListId = (int)log;
                    li.Comment = comment;
                    this.choiceList.Add(li);
                }));
            }
            catch { }
        }

        /// <summary>
        /// Lets the user choose a single .xlsx or .xls file and puts its path in the file-name box.
        /// Nothing is read until the import button is pressed.
        /// </summary>
        private void btnSelectFile_Click(object sender, RoutedEventArgs e)
        {
            UiHelper.BeginBusyCheck();
            DXOpenFileDialog dlg = new DXOpenFileDialog();
            dlg.Multiselect = false;
            dlg.OpenFileDialogMode = OpenFileDialogMode.Files;
            dlg.Title = "Select the spreadsheet to import";
            dlg.Filter = "Excel Files (*.xlsx;*.xls)|*.xlsx;*.xls";
            bool? result = dlg.ShowDialog();
            // If the dialog is cancelled, the box keeps whatever path it already held.
            if (!result.GetValueOrDefault())
            {
                return;
            }
            txtFileName.Text = dlg.FileName;
        }

        /// <summary>
        /// Closes without saving and reports IsSaved as false to the code that opened the window.
        /// </summary>
        private void btnClose_Click(object sender, RoutedEventArgs e)
        {
            IsSaved = false;
            this.Close();
        }
        public bool IsSaved
        {
            get
            {
                return isSaved;
            }

            set
            {
                isSaved = value;
            }
        }

        /// <summary>
        /// Starts an import run. It resets the item list, rejects a file that cannot be opened
        /// exclusively, clears the log and launches the background worker, which reads
        /// fileLocation.
        /// </summary>
        private void btnImport_Click(object sender, RoutedEventArgs e)
        {
            // An empty path box does nothing, leaving the button and progress bar as they were.
            if (txtFileName.Text.Length <= 0)
                return;

            // The button is disabled while a run is in progress. It is turned back on only by the
            // rejection branch below or by showImportedLibrary after the run completes.
            btnStartImport.IsEnabled = false;
            UiHelper.BeginBusyCheck();
            this.dxProgress.Visibility = Visibility.Visible;
            this.ImportedItems = new List<Items>();
            // IsFileinUse treats any IOException as "in use". That covers a file held open by
            // another program and, because FileNotFoundException is an IOException, a path that no
            // longer exists.
            if (IsFileinUse(new FileInfo(txtFileName.Text)))
            {
                btnStartImport.IsEnabled = true;
                MessageBox.Show("Sorry!! The file is not accessible. An error is occurred. The file may not support, be corrupted, password or other protection issue",
                    ExtensionMethods.GetMessageBoxHeading(), MessageBoxButton.OK);
                return;
            }
            else
            {
                // Clearing removes entries left from a previous run before the start message is
                // logged.
                this.choiceList.Clear();
                this.logImportedItems("Starting process...", ImportLog.Informations);
                this.fileLocation = txtFileName.Text;
                // Progress reporting must be switched on before RunWorkerAsync, or ReportProgress
                // calls from the parsing code would throw.
                this.bckBulkImporter.WorkerReportsProgress = true;
                this.bckBulkImporter.DoWork += BckBulkImporter_DoWork;
                this.bckBulkImporter.ProgressChanged += BckBulkImporter_ProgressChanged;
                this.bckBulkImporter.RunWorkerCompleted += BckBulkImporter_RunWorkerCompleted;
                this.bckBulkImporter.RunWorkerAsync();
            }
        }

        /// <summary>
        /// Runs when the worker finishes. It shows the parsed items, enables delete and save only
        /// if at least one item was read, and rebuilds the log tab from choiceList.
        /// </summary>
        private void BckBulkImporter_RunWorkerCompleted(object sender, RunWorkerCompletedEventArgs e)
        {
            showImportedLibrary();
            if (this.ImportedItems.Count > 0)
            {
                btnDelete.IsEnabled = true;
                btnSave.IsEnabled = true;
            }
            // The log UI is rebuilt inside Dispatcher.Invoke, so the list and tab are changed on
            // the UI thread.
            this.Dispatcher.Invoke(new Action(() =>
            {
                // The list is unbound first, so AutoFilterProgress at the end rebinds it to a
                // fresh filtered query over the completed log.
                this.lstProgress.ItemsSource = null;
                tbLog.Header = global::InventoryPlus.LocalResources.InventoryPlusStringResources.Log;

                // With an empty or missing log, the header stays the plain text set just above and
                // the list stays unbound.
                if (this.choiceList == null || this.choiceList.Count <= 0)
                {
                    return;
                }

                // The header becomes a TextBlock, so its colour and weight can reflect the worst
                // kind of entry found.
                TextBlock txt = new TextBlock();
                txt.Margin = new Thickness(22, 15, 22, 15);
                txt.Text = global::InventoryPlus.LocalResources.InventoryPlusStringResources.Log + ":\r\n";
                tbLog.Visibility = Visibility.Visible;

                // Warnings colour the header dark orange. Exceptions are checked second, so they
                // override that with bold red. For example, 2 warnings and 1 exception give lines
                // "Warnings: 2" and "Exceptions: 1" in bold red.
                if (this.choiceList.Count(c => c.ChoiceListId == (int)ImportLog.Exceptions) > 0 || this.choiceList.Count(c => c.ChoiceListId == (int)ImportLog.Warnigs) > 0)
                {
                    if (this.choiceList.Count(c => c.ChoiceListId == (int)ImportLog.Warnigs) > 0)
                    {
                        txt.Text = txt.Text + global::InventoryPlus.LocalResources.InventoryPlusStringResources.Warnings + ": " + (this.choiceList.Count(c => c.ChoiceListId == (int)ImportLog.Warnigs)).ToString() + "\r\n";
                        txt.FontWeight = FontWeights.SemiBold; txt.Foreground = Brushes.DarkOrange;
                    }
                    if (this.choiceList.Count(c => c.ChoiceListId == (int)ImportLog.Exceptions) > 0)
                    {
                        txt.Text = txt.Text + global::InventoryPlus.LocalResources.InventoryPlusStringResources.Exceptions + ": " + (this.choiceList.Count(c => c.ChoiceListId == (int)ImportLog.Exceptions)).ToString() + "\r\n";
                        txt.FontWeight = FontWeights.Bold; txt.Foreground = Brushes.Red;
                    }
                }

                tbLog.Header = txt;
                this.AutoFilterProgress();
            }));
        }

        /// <summary>
        /// Moves the progress bar to the reported percentage and shows the row text passed as
        /// UserState, such as "5 / 20". Any failure to update the display is swallowed, so it
        /// cannot affect the run.
        /// </summary>
        private void BckBulkImporter_ProgressChanged(object sender, ProgressChangedEventArgs e)
        {
            try
            {
                this.dxProgress.Value = e.ProgressPercentage;
                if (e.UserState != null)
                {
                    this.dxProgress.DisplayText = e.UserState.ToString();
                }
            }
            catch { }
        }

        /// <summary>
        /// Runs on the worker's thread. It creates a new log list and hands the parsing to a
        /// dedicated thread.
        /// </summary>
        private void BckBulkImporter_DoWork(object sender, DoWorkEventArgs e)
        {
            this.choiceList = new List<ChoiceList>();
            this.choiceList.Clear();
            Exception threadException = null;
            // The parsing gets its own thread because WPF controls, including the spreadsheet
            // control created in ImportItems_doWork, must be created on an STA thread.
            // BackgroundWorker threads come from the thread pool, which is MTA.
            Thread thread = new Thread(() =>
            {
                try
                {
                    ImportItems_doWork(fileLocation);
                }
                catch (Exception ex)
                {
                    threadException = ex;
                }
            });
            thread.SetApartmentState(ApartmentState.STA);
            thread.Start();
            // Join blocks this worker until parsing ends. As a result, the completion event fires
            // only after every progress report and log entry has been issued.
            thread.Join();
            // An exception that escaped the parsing thread is thrown again here, so the
            // BackgroundWorker reports it as the run's error instead of losing it on the other
            // thread.
            if (threadException != null)
            {
                throw threadException;
            }
        }

        /// <summary>
        /// Reads the workbook into data tables, turns second-sheet rows into opening-balance
        /// invoices, then turns first-sheet rows into Items with prices, units and invoices,
        /// filling ImportedItems. Problems with a single row are logged or swallowed, and parsing
        /// moves on to the next row. A failure outside the row loops, such as an unreadable file,
        /// ends the run with an exception entry in the log.
        /// </summary>
        private void ImportItems_doWork(string filePath)
        {
            Purchase_invoice purchaseInvoice = null;
            List<Item_rates> itemRates = null;
            Item_rates newPriceInfo = null;
            // Row counter shared by both loops. It counts every row read, skipped ones included,
            // and is reset to 0 between the two sheets.
            long rowOfRecord = 0;
            float percentage = 0;
            try
            {
                System.Data.DataTable sheet1 = new System.Data.DataTable();
                System.Data.DataTable sheet2 = new System.Data.DataTable();
                var spreadsheetControl1 = new SpreadsheetControl();
                spreadsheetControl1.LoadDocument(filePath);
                var worksheet = spreadsheetControl1.Document.Worksheets[0];
                // A workbook with only one sheet has no opening balances. In that case sheet2
                // stays an empty table, and the invoice loop below does nothing.
                var worksheet2 = spreadsheetControl1.Document.Worksheets.Count > 1 ? spreadsheetControl1.Document.Worksheets[1] : null;
                sheet1 = Utility.Instance.ImportWorksheet(worksheet);
                if (worksheet2 != null) { sheet2 = Utility.Instance.ImportWorksheet(worksheet2); }
                // The control is needed only to load the workbook. Once both sheets are copied
                // into DataTables it is disposed.
                spreadsheetControl1.Dispose();

                // Opening-balance rows from the second sheet. They are matched to items by name in
                // the item loop further down.
                List<Purchase_invoice> saleInvoices = new List<Purchase_invoice>();
                this.bckBulkImporter.ReportProgress(0, "Initialising items importing process...");

                foreach (DataRow record in sheet2.Rows)
                {
                    try
                    {
                        rowOfRecord = rowOfRecord + 1;
                        // Each sheet's loop scales its progress to 0–80 of the bar. For example,
                        // row 5 of 20 reports 20. The final report sets 100.
                        percentage = ((float)rowOfRecord / (float)sheet2.Rows.Count) * 80;
                        this.bckBulkImporter.ReportProgress(Convert.ToInt32(percentage), rowOfRecord.ToString() + " / " + sheet2.Rows.Count.ToString());
                        purchaseInvoice = new Purchase_invoice();
                        // A row without an item name is logged as an exception and contributes no
                        // invoice.
                        if (string.IsNullOrEmpty(record["Item Name"].ToString()))
                        {
                            this.logImportedItems(string.Format("Item name is empty in row {0} of the opening balance sheet.", rowOfRecord.ToString()), ImportLog.Exceptions);
                            continue;
                        }
                        purchaseInvoice.ItemName = record["Item Name"].ToString().Trim();
                        if (!string.IsNullOrEmpty(record["Alt Name"].ToString()))
                        {
                            purchaseInvoice.ItemAltName = record["Alt Name"].ToString().Trim();
                        }
                        // Branch and location fall back to id 1 when the cell is empty or no
                        // stored name matches after trimming and lowercasing. For example, "Main "
                        // matches a branch named "main".
                        purchaseInvoice.branch = 1;
                        if (!string.IsNullOrEmpty(record["Branch (name)"].ToString()))
                        {
                            purchaseInvoice.branch = ServiceFactory.MasterData.GetBranch().Where(it => it.branch_name.Trim().ToLower() == record["Branch (name)"].ToString().Trim().ToLower()).Select(it => (long)it.branch_id).DefaultIfEmpty(1).FirstOrDefault();
                        }
                        purchaseInvoice.department_id = 1;
                        if (!string.IsNullOrEmpty(record["List Room (name)"].ToString()))
                        {
                            purchaseInvoice.department_id = ServiceFactory.MasterData.GetLocations(false).Where(it => it.department_name.Trim().ToLower() == record["List Room (name)"].ToString().Trim().ToLower()).Select(it => it.department_id).DefaultIfEmpty(1).FirstOrDefault();
                        }
                        // Numbers and dates are converted using the current culture. A value that
                        // cannot be converted throws, drops the whole row, and is seen only by the
                        // NLog logger, not the import log.
                        if (!string.IsNullOrEmpty(record["Quantity"].ToString()))
                        {
                            purchaseInvoice.quantity = Convert.ToDecimal(record["Quantity"].ToString());
                        }
                        if (!string.IsNullOrEmpty(record["Sale Price"].ToString()))
                        {
                            purchaseInvoice.sale_price = Convert.ToDecimal(record["Sale Price"].ToString());
                        }
                        if (!string.IsNullOrEmpty(record["Sale Price (Inc.Tax)"].ToString()))
                        {
                            purchaseInvoice.sale_price_with_tax = Convert.ToDecimal(record["Sale Price (Inc.Tax)"].ToString());
                        }
                        if (!string.IsNullOrEmpty(record["Sale Price (Excl.Tax)"].ToString()))
                        {
                            purchaseInvoice.except_tax_price = Convert.ToDecimal(record["Sale Price (Excl.Tax)"].ToString());
                        }
                        if (!string.IsNullOrEmpty(record["Invoice No"].ToString()))
                        {
                            purchaseInvoice.invoice_no = record["Invoice No"].ToString().Trim();
                        }
                        if (!string.IsNullOrEmpty(record["Invoice Date"].ToString()))
                        {
                            purchaseInvoice.invoice_date = Convert.ToDateTime(record["Invoice Date"].ToString());
                        }
                        if (!string.IsNullOrEmpty(record["Expire Date"].ToString()))
                        {
                            purchaseInvoice.expire_date = Convert.ToDateTime(record["Expire Date"].ToString());
                        }
                        // The unit defaults to id 1. An unknown unit name or code keeps that
                        // default and logs a warning rather than dropping the row.
                        purchaseInvoice.measurement_unit = 1;
                        if (!string.IsNullOrEmpty(record["UOM Unit"].ToString()))
                        {
                            if (ServiceFactory.Inventory.GetUnitType(false).Where(it => string.Equals(it.unit_name.Trim(), record["UOM Unit"].ToString().Trim(), StringComparison.CurrentCultureIgnoreCase) || string.Equals(it.unit_code.Trim(), record["UOM Unit"].ToString().Trim(), StringComparison.CurrentCultureIgnoreCase)).Count() == 0)
                            {
                                this.logImportedItems(string.Format("Invalid unit '{0}' for the item {1}.", record["UOM Unit"].ToString(), purchaseInvoice.ItemName), ImportLog.Warnigs);
                            }
                            else
                            {
                                purchaseInvoice.measurement_unit = ServiceFactory.Inventory.GetUnitType(false).Where(it => string.Equals(it.unit_name.Trim(), record["UOM Unit"].ToString().Trim(), StringComparison.CurrentCultureIgnoreCase) || string.Equals(it.unit_code.Trim(), record["UOM Unit"].ToString().Trim(), StringComparison.CurrentCultureIgnoreCase)).Select(it => it.unit_id).DefaultIfEmpty(1).First();
                            }
                        }
                        // Only rows that got through every conversion reach the list, so a dropped
                        // row leaves its item without that invoice.
                        saleInvoices.Add(purchaseInvoice);
                    }
                    catch (IndexOutOfRangeException)
                    {
                    }
                    catch (Exception ex)
                    {
                        logger.Error(ex, ex.Message);
                    }
                }

                // Counter and item list are reset before the item pass. Clear empties the list
                // created by the import button, so the completion handler binds the same instance.
                rowOfRecord = 0;
                this.ImportedItems.Clear();
                this.bckBulkImporter.ReportProgress(0, "Loading items...");

                foreach (DataRow record in sheet1.Rows)
                {
                    Items impItm = null;
                    try
                    {
                        // Fresh objects for each row, so a row that fails halfway leaves nothing
                        // behind. Items are added to ImportedItems only at the end of the try
                        // block.
                        impItm = new Items();
                        impItm.item_rates = new List<Item_rates>();
                        itemRates = new List<Item_rates>();
                        newPriceInfo = new Item_rates();
                        // The first price tier always uses rate id 1. A second tier is added
                        // further down only when the view model holds more than one price
                        // definition.
                        newPriceInfo.item_rate_id = 1;
                        rowOfRecord = rowOfRecord + 1;
                        percentage = ((float)rowOfRecord / (float)sheet1.Rows.Count) * 80;
                        this.bckBulkImporter.ReportProgress(Convert.ToInt32(percentage), "Loading error " + rowOfRecord.ToString() + " / " + sheet1.Rows.Count.ToString());
                        if (string.IsNullOrEmpty(record["Item Name"].ToString()))
                        {
                            this.logImportedItems(string.Format("Item name is empty in row {0}.", rowOfRecord.ToString()), ImportLog.Warnigs);
                            continue;
                        }
                        impItm.name = record["Item Name"].ToString().Trim();
                        // Apostrophes are removed from the name, alt name, description and item
                        // code. The duplicate check below compares these cleaned values.
                        impItm.name = impItm.name.Replace("'", "");
                        this.logImportedItems("Reading item: " + impItm.name, ImportLog.Informations);
                        if (!string.IsNullOrEmpty(record["Alt Name"].ToString()))
                        {
                            impItm.alt_name = record["Alt Name"].ToString().Trim();
                            impItm.alt_name = impItm.alt_name.Replace("'", "");
                        }
                        // Duplicates are detected by exact, case-sensitive name and alt name. A
                        // second "Pen"/"Blue" row is logged as a warning and skipped, while
                        // "pen"/"Blue" would be kept.
                        if (this.ImportedItems.Count(s => string.Equals(s.name, impItm.name) && string.Equals(s.alt_name, impItm.alt_name)) > 0)
                        {
                            this.logImportedItems(string.Format("The item in row {0} is already in the list.", rowOfRecord.ToString()), ImportLog.Warnigs);
                            continue;
                        }
                        // An empty group cell logs a warning and uses group id 1. An unmatched
                        // group name also falls back to 1, but without a warning.
                        if (string.IsNullOrEmpty(record["Group (name)"].ToString()))
                        {
                            this.logImportedItems(string.Format("Group name is empty for the item {0}.", impItm.name), ImportLog.Warnigs);
                            impItm.ig_id = 1;
                        }
                        else
                        {
                            impItm.ig_id = ServiceFactory.Inventory.GetItemsGroups(false).Where(it => it.ig_name.Trim().ToLower() == record["Group (name)"].ToString().Trim().ToLower()).Select(it => it.ig_id).DefaultIfEmpty(1).FirstOrDefault();
                        }
                        // The base unit follows the same pattern: empty uses id 1 with a warning.
                        // A name or code is matched case-insensitively, and an unmatched one
                        // silently becomes 1.
                        if (string.IsNullOrEmpty(record["Unit (name)"].ToString()))
                        {
                            this.logImportedItems(string.Format("Unit name is empty in row {0}.", rowOfRecord.ToString()), ImportLog.Warnigs);
                            impItm.unit = 1;
                        }
                        else
                        {
                            impItm.unit = ServiceFactory.Inventory.GetUnitType(false).Where(it => string.Equals(it.unit_name.Trim(), record["Unit (name)"].ToString().Trim(), StringComparison.CurrentCultureIgnoreCase) || string.Equals(it.unit_code.Trim(), record["Unit (name)"].ToString().Trim(), StringComparison.CurrentCultureIgnoreCase)).Select(it => it.unit_id).DefaultIfEmpty(1).First();
                        }
                        if (!string.IsNullOrEmpty(record["Brand"].ToString()))
                        {
                            impItm.brand = record["Brand"].ToString();
                        }
                        if (!string.IsNullOrEmpty(record["Description"].ToString()))
                        {
                            impItm.description = record["Description"].ToString();
                            impItm.description = impItm.description.Replace("'", "");
                        }
                        if (!string.IsNullOrEmpty(record["Model"].ToString()))
                        {
                            impItm.model = record["Model"].ToString();
                        }
                        // Text that is not a number, or a value outside the Int16 range such as
                        // 40000, is ignored, and short_code keeps its default.
                        if (!string.IsNullOrEmpty(record["Short Code"].ToString()))
                        {
                            try
                            {
                                impItm.short_code = Convert.ToInt16(record["Short Code"].ToString());
                            }
                            catch { }
                        }
                        if (!string.IsNullOrEmpty(record["Cost Price"].ToString()))
                        {
                            try
                            {
                                impItm.cost_price = Convert.ToDecimal(record["Cost Price"].ToString());
                            }
                            catch { }
                        }
                        // Each price field is first set to 0, so an empty or unreadable cell
                        // leaves a zero price on the rate rather than an unset one.
                        newPriceInfo.tax_information_1 = 0;
                        if (!string.IsNullOrEmpty(record["Sale Price (Inc.Tax)"].ToString()))
                        {
                            try
                            {
                                newPriceInfo.tax_information_1 = Convert.ToDecimal(record["Sale Price (Inc.Tax)"].ToString());
                            }
                            catch { }
                        }
                        impItm.selling_price = 0;
                        if (!string.IsNullOrEmpty(record["Sale Price"].ToString()))
                        {
                            try
                            {
                                impItm.selling_price = Convert.ToDecimal(record["Sale Price"].ToString());
                            }
                            catch { impItm.selling_price = 0; }
                        }
                        newPriceInfo.selling_price = 0;
                        if (!string.IsNullOrEmpty(record["Sale Price (Excl.Tax)"].ToString()))
                        {
                            try
                            {
                                newPriceInfo.selling_price = Convert.ToDecimal(record["Sale Price (Excl.Tax)"].ToString());
                            }
                            catch { }
                        }
                        if (!string.IsNullOrEmpty(record["Retail Price"].ToString()))
                        {
                            try
                            {
                                newPriceInfo.retail_price = Convert.ToDecimal(record["Retail Price"].ToString());
                            }
                            catch { }
                        }
                        // A positive margin is stored plus 100, so a cell of 25 becomes 125. Zero
                        // or negative values are kept as read, and unreadable text sets 0.
                        if (!string.IsNullOrEmpty(record["Margin %"].ToString()))
                        {
                            try
                            {
                                newPriceInfo.margin = Convert.ToDecimal(record["Margin %"].ToString());
                                if (newPriceInfo.margin > 0)
                                {
                                    newPriceInfo.margin = newPriceInfo.margin + 100;
                                }
                            }
                            catch { newPriceInfo.margin = 0; }
                        }
                        impItm.sale_price_mrp = 0;
                        if (!string.IsNullOrEmpty(record["Sale Price (MRP)"].ToString()))
                        {
                            try
                            {
                                impItm.sale_price_mrp = Convert.ToDecimal(record["Sale Price (MRP)"].ToString());
                            }
                            catch { }
                        }
                        if (!string.IsNullOrEmpty(record["Item Code"].ToString()))
                        {
                            impItm.item_code = record["Item Code"].ToString().Trim();
                            impItm.item_code = impItm.item_code.Replace("'", "");
                        }
                        if (!string.IsNullOrEmpty(record["Notes"].ToString()))
                        {
                            impItm.note = record["Notes"].ToString();
                        }
                        // Tax is matched by tax code, ignoring case. An empty cell or unknown code
                        // gives tax id 1.
                        newPriceInfo.tax_id = 1;
                        if (!string.IsNullOrEmpty(record["Tax"].ToString()))
                        {
                            newPriceInfo.tax_id = Vm.TaxInformationsColl.Where(it => string.Equals(it.tax_code, record["Tax"].ToString(), StringComparison.CurrentCultureIgnoreCase)).Select(it => it.tax_id).DefaultIfEmpty(1).FirstOrDefault();
                        }
                        // Only the exact text "Selected" sets the flag. Any other value leaves it
                        // unset.
                        if (!string.IsNullOrEmpty(record["Tax-1"].ToString()))
                        {
                            if (record["Tax-1"].ToString() == "Selected")
                            {
                                newPriceInfo.is_tax1 = true;
                            }
                        }
                        if (!string.IsNullOrEmpty(record["Category"].ToString()))
                        {
                            // With no matching category name, DefaultIfEmpty() yields the default
                            // value of category_id's type rather than a fallback id.
                            impItm.category_id = Vm.ItemsCategories.Where(it => string.Equals(it.category_name, record["Category"].ToString(), StringComparison.CurrentCultureIgnoreCase)).Select(it => it.category_id).DefaultIfEmpty().FirstOrDefault();
                        }
                        if (!string.IsNullOrEmpty(record["Barcode"].ToString()))
                        {
                            impItm.barcode = record["Barcode"].ToString();
                        }
                        if (!string.IsNullOrEmpty(record["IMEI No (for serialized items only)"].ToString()))
                        {
                            impItm.imei_no = record["IMEI No (for serialized items only)"].ToString();
                        }
                        if (!string.IsNullOrEmpty(record["Last Purchased Invoice No (for serialized items only)"].ToString()))
                        {
                            impItm.last_purchased_invoice_no = record["Last Purchased Invoice No (for serialized items only)"].ToString();
                        }
                        if (!string.IsNullOrEmpty(record["Size"].ToString()))
                        {
                            impItm.size = record["Size"].ToString();
                        }
                        if (!string.IsNullOrEmpty(record["Colour"].ToString()))
                        {
                            impItm.colour = record["Colour"].ToString();
                        }
                        if (!string.IsNullOrEmpty(record["Rack No"].ToString()))
                        {
                            impItm.rack_no = record["Rack No"].ToString();
                        }
                        // Opening-balance invoices are attached by case-insensitive item name and
                        // exact alt name. An item whose alt name is null matches only invoices
                        // whose alt name is also null.
                        impItm.Purchase_invoices = saleInvoices.Where(it => it.ItemName.ToLower() == impItm.name.ToLower() && it.ItemAltName == impItm.alt_name).ToList();

                        var newItemUOM = new Item_uom();
                        newItemUOM.quantity = 0;
                        if (!string.IsNullOrEmpty(record["UOM Quantity"].ToString()))
                        {
                            try
                            {
                                newItemUOM.quantity = Convert.ToDecimal(record["UOM Quantity"].ToString());
                            }
                            catch { }
                        }
                        if (!string.IsNullOrEmpty(record["UOM Unit"].ToString()))
                        {
                            // An unmatched UOM unit or base unit falls back to the item's own unit
                            // id resolved above.
                            newItemUOM.unit_type_id = ServiceFactory.Inventory.GetUnitType(false).Where(it => string.Equals(it.unit_name.Trim(), record["UOM Unit"].ToString().Trim(), StringComparison.CurrentCultureIgnoreCase) || string.Equals(it.unit_code.Trim(), record["UOM Unit"].ToString().Trim(), StringComparison.CurrentCultureIgnoreCase)).Select(it => it.unit_id).DefaultIfEmpty(impItm.unit).First();
                        }
                        newItemUOM.converter = 0;
                        if (!string.IsNullOrEmpty(record["UOM Converter"].ToString()))
                        {
                            try
                            {
                                newItemUOM.converter = Convert.ToDecimal(record["UOM Converter"].ToString());
                            }
                            catch
                            {
                                newItemUOM.converter = 0;
                            }
                        }
                        if (!string.IsNullOrEmpty(record["UOM Base Unit"].ToString()))
                        {
                            newItemUOM.base_unit_id = ServiceFactory.Inventory.GetUnitType(false).Where(it => string.Equals(it.unit_name.Trim(), record["UOM Base Unit"].ToString().Trim(), StringComparison.CurrentCultureIgnoreCase) || string.Equals(it.unit_code.Trim(), record["UOM Base Unit"].ToString().Trim(), StringComparison.CurrentCultureIgnoreCase)).Select(it => it.unit_id).DefaultIfEmpty(impItm.unit).First();
                        }
                        newItemUOM.selling_price = 0;
                        if (!string.IsNullOrEmpty(record["UOM Sale Price"].ToString()))
                        {
                            try
                            {
                                newItemUOM.selling_price = Convert.ToDecimal(record["UOM Sale Price"].ToString());
                            }
                            catch
                            {
                                newItemUOM.selling_price = 0;
                            }
                        }
                        // The extra unit is attached only when a UOM unit was resolved, its
                        // quantity differs from the converter, and it is not its own base unit.
                        // Quantity 1, converter 12, Box over Piece is attached. Quantity 12 with
                        // converter 12 is not.
                        if (newItemUOM != null && newItemUOM.unit_type_id > 0)
                        {
                            if (newItemUOM.quantity != newItemUOM.converter && newItemUOM.unit_type_id != newItemUOM.base_unit_id)
                            {
                                var itemUoms = new List<Item_uom>();
                                itemUoms.Add(newItemUOM);
                                impItm.Item_uoms = itemUoms;
                            }
                        }

                        itemRates.Add(newPriceInfo);
                        // The second tier copies the rate id of the view model's second price
                        // definition. Its cells are the same fields with a "-1" suffix.
                        if (Vm.PriceInformationsColl.Count > 1)
                        {
                            var newPriceInfo2 = new Item_rates();
                            newPriceInfo2.item_rate_id = Vm.PriceInformationsColl[1].item_rate_id;
                            newPriceInfo2.tax_information_1 = 0;
                            if (!string.IsNullOrEmpty(record["Sale Price (inc.Tax) -1"].ToString()))
                            {
                                try
                                {
                                    newPriceInfo2.tax_information_1 = Convert.ToDecimal(record["Sale Price (inc.Tax) -1"].ToString());
                                }
                                catch
                                {
                                    newPriceInfo2.tax_information_1 = 0;
                                }
                            }
                            newPriceInfo2.selling_price = 0;
                            if (!string.IsNullOrEmpty(record["Sale Price - 1"].ToString()))
                            {
                                try
                                {
                                    newPriceInfo2.selling_price = Convert.ToDecimal(record["Sale Price - 1"].ToString());
                                }
                                catch
                                {
                                    newPriceInfo2.selling_price = 0;
                                }
                            }
                            if (!string.IsNullOrEmpty(record["Sale Price (MRP) -1"].ToString()))
                            {
                                try
                                {
                                    newPriceInfo2.retail_price = Convert.ToDecimal(record["Sale Price (MRP) -1"].ToString());
                                }
                                catch
                                {
                                    newPriceInfo2.retail_price = 0;
                                }
                            }
                            // Unlike the first tier, the second tier's margin is stored as read,
                            // without adding 100.
                            if (!string.IsNullOrEmpty(record["Margin % -1"].ToString()))
                            {
                                try
                                {
                                    newPriceInfo2.margin = Convert.ToDecimal(record["Margin % -1"].ToString());
                                }
                                catch
                                {
                                    newPriceInfo2.margin = 0;
                                }
                            }
                            newPriceInfo2.tax_id = 1;
                            if (!string.IsNullOrEmpty(record["Tax -1"].ToString()))
                            {
                                newPriceInfo2.tax_id = Vm.TaxInformationsColl.Where(it => string.Equals(it.tax_code, record["Tax -1"].ToString(), StringComparison.CurrentCultureIgnoreCase)).Select(it => it.tax_id).DefaultIfEmpty(1).FirstOrDefault();
                            }
                            if (!string.IsNullOrEmpty(record["Tax-1 -1"].ToString()))
                            {
                                if (record["Tax-1 -1"].ToString() == "Selected")
                                {
                                    newPriceInfo2.is_tax1 = true;
                                }
                            }
                            itemRates.Add(newPriceInfo2);
                        }
                        // Rates are assigned last, so the item gets one or two tiers depending on
                        // the branch above.
                        impItm.item_rates = itemRates;
                        this.ImportedItems.Add(impItm);
                        this.logImportedItems("Successfully Imported / " + impItm.name, ImportLog.Informations);
                    }
                    catch (IndexOutOfRangeException)
                    {
                    }
                    catch (Exception ex)
                    {
                        // Failures that end a row here appear both in the NLog log and as an
                        // exception entry in the import log, which turns the log tab header red.
                        logger.Error(ex, ex.Message);
                        this.logImportedItems("Exception : Message - " + ex.Message.Replace("\r\n", " "), ImportLog.Exceptions);
                    }
                }
                // The reported count is the number of first-sheet rows read, including rows that
                // were skipped or failed.
                this.logImportedItems("Data import - Sucessfully imported / " + rowOfRecord, ImportLog.Informations);
                this.bckBulkImporter.ReportProgress(100, "Data import - Sucessfully imported / " + rowOfRecord);
            }
            catch (Exception ex)
            {
                // This catches failures outside the row loops, such as a workbook that cannot be
                // loaded. A file locked by another program gets an extra plain-language entry
                // before the raw message.
                if (ex.Message.Contains("being used by another process"))
                {
                    logImportedItems("The file is open in another program. Please close it and try again.", ImportLog.Exceptions);
                    logImportedItems("Exception : Message - " + ex.Message, ImportLog.Exceptions);
                }
                else
                {
                    logImportedItems("Exception : Message - " + ex.Message, ImportLog.Exceptions);
                }
            }
        }

        /// <summary>
        /// Checks whether the file is locked by another process.
        /// </summary>
        /// <param name="file"></param>
        /// <returns></returns>
        protected virtual bool IsFileinUse(FileInfo file)
        {
            // Opens the file for read-write with no sharing, which fails if another process has it
            // open. It returns true for any IOException and false once the open succeeds. The
            // stream is always closed in finally, so the check itself leaves no lock behind.
            FileStream stream = null;
            try
            {
                stream = file.Open(FileMode.Open,
                 FileAccess.ReadWrite, FileShare.None);
            }
            catch (IOException)
            {
                return true;
            }
            finally
            {
                if (stream != null)
                    stream.Close();
            }

            return false;
        }

        /// <summary>
        /// Validates every parsed item, asks for confirmation, then hands the list and the
        /// opening-balance choice to the view model's bulk import while a busy splash shows its
        /// progress. The window closes after the attempt, even if the import threw.
        /// </summary>
        private async void btnSave_Click(object sender, RoutedEventArgs e)
        {
            SplashScreenManager splash = null;
            // With an empty list the click does nothing, and the window stays open.
            if (ImportedItems.Count == 0)
            {
                return;
            }

            foreach (Items itm in ImportedItems)
            {
                if (itm.name == null || itm.name.Length == 0)
                {
                    MessageBox.Show(global::InventoryPlus.LocalResources.InventoryPlusStringResources.Itemnamecannotbeblank, ExtensionMethods.GetMessageBoxHeading(), MessageBoxButton.OK);
                    return;
                }
                // Stored items are compared with the name joined to the alt name. For example,
                // "Pen" with alt "Blue" is checked as "Pen Blue", ignoring case.
                string itemInfo = itm.name.Trim();
                if (!string.IsNullOrEmpty(itm.alt_name))
                {
                    itemInfo = (itemInfo + " " + itm.alt_name.Trim()).Trim();
                }
                if (itm.name != null && itm.name.Length > 0 && ServiceFactory.Inventory.GetAllItems(false).Where(s => s.name.ToLower() == itemInfo.ToLower()).Count() > 0)
                {
                    // For an existing item, Yes leaves the check loop, so items after this one
                    // skip these checks and go straight to the final confirmation. No abandons the
                    // save.
                    if (MessageBox.Show(global::InventoryPlus.LocalResources.InventoryPlusStringResources.ItemAlreadyExists + " : " + itemInfo + Environment.NewLine + global::InventoryPlus.LocalResources.InventoryPlusStringResources.DoUwntToImportOtherItems,
                        ExtensionMethods.GetMessageBoxHeading(), MessageBoxButton.YesNo, MessageBoxImage.Information, MessageBoxResult.No) != MessageBoxResult.No)
                    {
                        break;
                    }
                    return;
                }
                // Group 0 is rejected. The parser never assigns 0 to the group, because unmatched
                // names become 1.
                if (itm.ig_id == 0)
                {
                    MessageBox.Show(global::InventoryPlus.LocalResources.InventoryPlusStringResources.InvalidItemGroup + " : " + itm.name, ExtensionMethods.GetMessageBoxHeading());
                    return;
                }
                if (itm.unit <= 0)
                {
                    MessageBox.Show(global::InventoryPlus.LocalResources.InventoryPlusStringResources.InvalidItemUnit + " : " + itm.name, ExtensionMethods.GetMessageBoxHeading());
                    return;
                }
                if (itm != null && itm.item_code != null)
                {
                    // An item code counts as taken only when a stored item with a different name
                    // already uses it. Re-importing the same name with its own code passes.
                    if (ServiceFactory.Inventory.GetAllItems(false).Where(s => s.item_code != null && s.item_code.Trim().Length > 0 && s.item_code.Trim().ToLower() == itm.item_code.Trim().ToLower() && s.name.ToLower() != itemInfo.ToLower()).Count() > 0)
                    {
                        string existingName = ServiceFactory.Inventory.GetAllItems(false).Where(s => s.item_code != null && s.item_code.Trim().ToLower() == itm.item_code.Trim().ToLower()).FirstOrDefault().name;
                        MessageBox.Show(global::InventoryPlus.LocalResources.InventoryPlusStringResources.ItemCodeAlreadyExists + " : " + existingName, ExtensionMethods.GetMessageBoxHeading());
                        return;
                    }
                }
            }

            // Last confirmation. The default button is No, so pressing Enter cancels.
            if (MessageBox.Show(global::InventoryPlus.LocalResources.InventoryPlusStringResources.DoYouWantToImportItems, ExtensionMethods.GetMessageBoxHeading(), MessageBoxButton.YesNo,
                MessageBoxImage.Information, MessageBoxResult.No) == MessageBoxResult.No)
            {
                return;
            }

            // The splash has to exist before the progress callback can write to its status text.
            splash = Utility.Instance.ShowBusySplash("Importing items...");
            UiHelper.BeginBusyCheck();
            try
            {
                try
                {
                    // Progress captures the UI thread's context when it is created, so status
                    // messages sent by BulkImportItem are posted back to that thread. A failure to
                    // set the text is ignored.
                    var progress = new Progress<string>(msg =>
                    {
                        try
                        {
                            splash.ViewModel.Status = msg;
                        }
                        catch
                        {
                        }
                    });
                    // The pool thread immediately hands the call back to the UI thread through
                    // Dispatcher.Invoke. BulkImportItem therefore runs on the UI thread, where it
                    // can read the check box, while this handler awaits.
                    await Task.Run(() =>
                    {
                        this.Dispatcher.Invoke(new Action(() =>
                        {
                            Vm.BulkImportItem(ImportedItems, chkIncludeOB.IsChecked.GetValueOrDefault(false), progress);
                        }));
                    });
                }
                catch (Exception ex)
                {
                    logger.Error(ex, ex.Message);
                    try
                    { MessageBox.Show(ex.Message, ExtensionMethods.GetMessageBoxHeading(), MessageBoxButton.OK, MessageBoxImage.Error); }
                    catch { }
                }
            }
            finally
            {
                try
                {
                    // Closing is guarded separately, so a failure to close the splash cannot skip
                    // closing the window.
                    splash.Close();
                }
                catch
                { }
            }
            this.Close();
        }

        /// <summary>
        /// Pushes a nested dispatcher frame that keeps processing queued work until ExitFrame runs.
        /// ExitFrame is queued at Background priority, so input, layout and rendering work waiting
        /// ahead of it is handled first.
        /// </summary>
        public void DoEvents()
        {
            DispatcherFrame frame = new DispatcherFrame();
            System.Windows.Threading.Dispatcher.CurrentDispatcher.BeginInvoke(DispatcherPriority.Background, new DispatcherOperationCallback(ExitFrame), frame);
            System.Windows.Threading.Dispatcher.PushFrame(frame);
        }

        /// <summary>
        /// Ends the frame pushed by DoEvents, which lets PushFrame return.
        /// </summary>
        public object ExitFrame(object f)
        {
            ((DispatcherFrame)f).Continue = false;
            return null;
        }

        /// <summary>
        /// After confirmation, removes the selected grid row from ImportedItems and rebinds the
        /// grid. Rows without a name are not removed.
        /// </summary>
        private void btnDelete_Click(object sender, RoutedEventArgs e)
        {
            var itm = this.grdItems.SelectedItem as Items;
            if (itm != null)
            {
                if (itm.name != null)
                {
                    if (MessageBox.Show(global::InventoryPlus.LocalResources.InventoryPlusStringResources.DoYouWantToRemoveTheItem + "\n\n" + itm.name, ExtensionMethods.GetMessageBoxHeading(), MessageBoxButton.YesNo, MessageBoxImage.Error,
                             MessageBoxResult.No) == MessageBoxResult.No)
                        return;
                    ImportedItems.Remove(itm);
                    showImportedLibrary();
                }
            }
        }

        /// <summary>
        /// Discards all parsed items, shows an empty grid, and disables delete and save until the
        /// next run.
        /// </summary>
        private void btnRefresh_Click(object sender, RoutedEventArgs e)
        {
            this.ImportedItems = new List<Items>();
            showImportedLibrary();
            btnDelete.IsEnabled = false;
            btnSave.IsEnabled = false;
        }

        /// <summary>
        /// Saves a copy of the sample workbook shipped in SampleImportFiles beside the running
        /// executable, then opens the chosen file with its associated program.
        /// </summary>
        private void btnOpenSampleCSVFile_Click(object sender, RoutedEventArgs e)
        {
            UiHelper.BeginBusyCheck();
            DXSaveFileDialog dlg = new DXSaveFileDialog();
            dlg.FileName = "ItemsImport.xlsx";
            dlg.Filter = "Excel Files (*.xlsx)|*.xlsx";
            bool? result = dlg.ShowDialog();
            if (!result.GetValueOrDefault())
            {
                return;
            }
            UiHelper.BeginBusyCheck();
            string filePath = Path.GetDirectoryName(System.Diagnostics.Process.GetCurrentProcess().MainModule.FileName) + @"\SampleImportFiles\ItemsImport.xlsx";

            try
            {
                // File.Copy does not overwrite, so choosing an existing file name shows the error
                // instead.
                File.Copy(filePath, dlg.FileName);
            }
            catch (Exception ex)
            {
                MessageBox.Show(ex.Message, ExtensionMethods.GetMessageBoxHeading(), MessageBoxButton.OK, MessageBoxImage.Error);
            }

            System.Diagnostics.Process.Start(dlg.FileName);
        }

        /// <summary>
        /// Filters the log list by the three check boxes. Each checked box adds its ImportLog kind
        /// to the set of ids shown. The list binds to a lazy query, so it reads choiceList again
        /// whenever it enumerates.
        /// </summary>
        private void AutoFilterProgress()
        {
            int notifications = 0;
            int warnings = 0;
            int exceptions = 0;

            if (chkInformations.IsChecked.GetValueOrDefault(false))
            {
                notifications = (int)ImportLog.Informations;
            }
            if (chkWarnings.IsChecked.GetValueOrDefault(false))
            {
                warnings = (int)ImportLog.Warnigs;
            }
            if (chkExceptions.IsChecked.GetValueOrDefault(false))
            {
                exceptions = (int)ImportLog.Exceptions;
            }
            this.lstProgress.ItemsSource = this.choiceList.Where(s => s.ChoiceListId == notifications || s.ChoiceListId == warnings || s.ChoiceListId == exceptions);
        }

        /// <summary>
        /// Shared handler for the log filter check boxes. It reapplies the filter to the current
        /// log.
        /// </summary>
        private void chkNotifications_Checked(object sender, RoutedEventArgs e)
        {
            AutoFilterProgress();
        }

        /// <summary>
        /// Opens the link's address with the program registered for it.
        /// </summary>
        private void lnkUrl_RequestNavigate(object sender, System.Windows.Navigation.RequestNavigateEventArgs e)
        {
            System.Diagnostics.Process.Start(new System.Diagnostics.ProcessStartInfo(e.Uri.AbsoluteUri));
        }
    }
}
