/*
 * Builds a list of label rows, lets the user type them in or import them, and prints them as
 * barcode stickers through a report layout chosen by page size. On load the page-size combo is
 * filled, the shared list is created and seeded with one blank row, and the grid is bound to that
 * list. Rows come from manual adds or from purchase and work-order imports, and
 * SetSelectedProductItem fills each one from the repository. Printing expands every row into
 * repeated sticker copies in GenerateStickers, loads the layout into an XtraReport and shows it in
 * a modal preview. AddNewRow appends to the list, so the Loaded handler must create it first.
 */
using Business.Data;
using Common.Utilities;
using DevExpress.Xpf.Core;
using DevExpress.Xpf.Grid;
using DevExpress.Xpf.Printing;
using DevExpress.XtraPrinting;
using DevExpress.XtraReports.UI;
using InventoryPlus.Library;
using InventoryPlus.Models;
using InventoryPlus.Views.Sales;
using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Windows;
using System.Windows.Controls;
using Constants = Business.Data.Constants;

namespace InventoryPlus.Views.Reports
{
    /// <summary>
    /// Interaction logic for BarcodeLabelPrintingReport.xaml
    /// </summary>
    public partial class BarcodeLabelPrintingReport : ThemedWindow
    {
        /// <summary>
        /// Backing list shared by the grid, both import paths and sticker generation; it stays null
        /// until the Loaded handler assigns it.
        /// </summary>
        List<BarcodeReportList> objbarcodeReportList;

        /// <summary>
        /// The setter only stores the reference, so assigning a new list does not rebind or refresh
        /// grdBarcode by itself.
        /// </summary>
        public List<BarcodeReportList> ObjbarcodeReportList
        {
            get { return objbarcodeReportList; }
            set
            {
                objbarcodeReportList = value;
            }
        }
        public BarcodeLabelPrintingReport()
        {
            InitializeComponent();
            // Setup that reads grid columns and the combo runs in the Loaded handler rather than
            // in the constructor.
            this.Loaded += BarcodeLabelPrintingReport_Loaded;
        }

        private void BarcodeLabelPrintingReport_Loaded(object sender, RoutedEventArgs e)
        {
            // Add and Print start disabled; AddNewRow below turns Print back on, while Add is
            // enabled only when the licence check below passes.
            btnAdd.IsEnabled = false;
            // The page-size choices double as label counts: AddNewRow parses the selected choice's
            // Text as the default print count for a new row.
            List<ChoiceList> pageMode = Utility.Instance.PageSizes(2);
            cmbPageSize.ItemsSource = pageMode;
            cmbPageSize.SelectedIndex = 0;
            btnPrint.IsEnabled = false;
            // Unregistered installs and User membership get the Add button and a visible import
            // button; other membership types keep Add disabled.
            if (!Utility.Instance.IsRegistered
                || LicenseManager.GetMembershipType().GetValueOrDefault() == Constants.MembershipType.User)
            {
                btnAdd.IsEnabled = true;
                btnImport.Visibility = Visibility.Visible;
            }
            // If any choice has a negative Value and non-empty Text, the first choice with a
            // negative Value replaces index 0 as the selection, even if that choice's own Text is
            // empty; for Values 1, 2, -1 the third is selected.
            if (pageMode.Count(s => s.Value.ToInt() < 0 && !string.IsNullOrEmpty(s.Text)) > 0)
            {
                cmbPageSize.SelectedItem = pageMode.Where(s => s.Value.ToInt() < 0).FirstOrDefault();
            }
            if (GenericProvider.Instance.CurrentCompany.ShowStockValuation)
            {
                grdBarcode.Columns["StockValuation"].Visible = true;
            }
            
            // The blank starter row lets the user begin typing at once; an import later drops it
            // if it is still the only row and has ItemId 0.
            ObjbarcodeReportList = new List<BarcodeReportList>();
            AddNewRow();
            grdBarcode.Focus();
        }

        #region Button
        private void btnPrint_Click(object sender, RoutedEventArgs e)
        {
            UiHelper.BeginBusyCheck();

            // Select appropriate report layout based on selected page size
            Stream stream = Utility.Instance.GetReportStream((cmbPageSize.SelectedItem as Business.Data.ChoiceList).Id);
            // The layout stream is picked by the Id of the selected page-size choice, so each page
            // size maps to its own label layout.
            XtraReport report = new XtraReport();

            // Load layout and assign data source
            report.LoadLayout(stream);
            report.DataSource = GenerateStickers();

            DxPreview preview = DxPreview.GetInstance();
            preview.PreviewControl.DocumentSource = report;
            // CreateDocument(true) builds pages in the background, which is why the document
            // source is assigned to the preview before this call.
            report.CreateDocument(true);
            preview.Owner = this;
            preview.ShowDialog();
        }

        /// <summary>
        /// Returns one list entry per printed label; with no rows it returns an empty list.
        /// </summary>
        private List<BarcodeSticker> GenerateStickers()
        {
            var stickers = new List<BarcodeSticker>();

            foreach (BarcodeReportList selectedItm in ObjbarcodeReportList)
            {
                // Work is done on a deep clone, so the stamped barcode text, print time and
                // product details never change the rows shown in the grid.
                var itm = selectedItm.DeepClone<BarcodeReportList>();
                // The barcode text set next joins ItemId, PrintLabelSettingsId and NoOfLabel as
                // plain text with no separator; 15, 3 and 2 give "1532".
                var product = RepositoryServiceRouter.Instance.GetItemById(itm.ItemId);

                // Set barcode and label text
                itm.BarCodeBindingTop = $"{itm.ItemId}{itm.PrintLabelSettingsId}{itm.NoOfLabel}";
                itm.PrintDate = GenericProvider.Instance.CurrentDate.ToShortDateString();
                itm.PrintTime = GenericProvider.Instance.CurrentDate.ToShortTimeString();

                // Take item details from the product when it has a barcode
                if (product != null && !string.IsNullOrEmpty(product.BarCode))
                {
                    // Only a product with a barcode overrides the row: its trimmed description,
                    // plus " - " and the HSN code when present, becomes the name, so "Soap" and
                    // "3401" give "Soap - 3401".
                    itm.ItemName = product.Description.Trim();
                    if (!string.IsNullOrEmpty(product.HSNCode))
                    {
                        itm.ItemName = string.Concat(itm.ItemName, " - ", product.HSNCode);
                    }
                    itm.BarCode = product.BarCode;
                    itm.Item = product;
                }

                // Limit print count to 62
                if (itm.PrintCount > 62)
                {
                    // Counts above 62 are clamped, so 100 prints 62 labels; zero or negative
                    // counts add nothing because the loop starts at 1.
                    itm.PrintCount = 62;
                }

                // Add label multiple times
                for (int i = 1; i <= Convert.ToInt32(itm.PrintCount); i++)
                {
                    // The same clone is added PrintCount times, so all copies of one row are
                    // references to a single object.
                    stickers.Add(itm);
                }
            }

            return stickers;
        }

        private void btnClose_Click(object sender, RoutedEventArgs e)
        {
            this.Close();
        }

        #endregion

        /// <summary>
        /// The default count is the selected page size's Text parsed as an integer, so "24" gives
        /// 24; a null selection or empty Text leaves 1, and non-numeric Text makes Convert.ToInt32
        /// throw FormatException.
        /// </summary>
        private void AddNewRow()
        {
            int labelCount = 1;
            if (cmbPageSize.SelectedItem != null)
            {
                if (!string.IsNullOrEmpty(((ChoiceList)(cmbPageSize.SelectedItem)).Text))
                {
                    labelCount = Convert.ToInt32(((ChoiceList)(cmbPageSize.SelectedItem)).Text);
                }
            }
            var newRow = new BarcodeReportList();
            newRow.PrintCount = labelCount;
            ObjbarcodeReportList.Add(newRow);
            // The ItemsSource is reassigned and refreshed because a List raises no change
            // notifications when the row is appended.
            grdBarcode.ItemsSource = ObjbarcodeReportList;
            grdBarcode.RefreshData();
            btnPrint.IsEnabled = true;
            grdBarcode.Focus();
            // Focus moves to the new last row at column index 1 with its editor open, so the user
            // can type immediately.
            grdBarcode.View.FocusedRowHandle = ObjbarcodeReportList.Count - 1;
            grdBarcode.CurrentColumn = grdBarcode.Columns[1];
            grdBarcode.View.ShowEditor(true);
        }

        private void btnAdd_Click(object sender, RoutedEventArgs e)
        {
            AddNewRow();
        }

        /// <summary>
        /// Only edits to the ItemSelected column on a row with a positive ItemId trigger a product
        /// lookup; other columns are left to default handling.
        /// </summary>
        private void grdBarcode_CellValueChanged(object sender, CellValueChangedEventArgs e)
        {
            var selectedItm = (e.Row as BarcodeReportList);
            if (selectedItm == null) return;
            if (e.Column.FieldName != "ItemSelected") return;

            if (selectedItm.ItemId > 0)
            {
                e.Handled = true;
                SetSelectedProductItem(selectedItm.ItemId, selectedItm);
            }
        }
        /// <summary>
        /// Copies the description, barcode, sale, retail and wholesale prices from the repository
        /// product into the row, with missing prices becoming zero; an unknown Id leaves the row
        /// unchanged.
        /// </summary>
        private void SetSelectedProductItem(long Id, BarcodeReportList selectedItm)
        {
            var product = RepositoryServiceRouter.Instance.GetItemById(Id);
            if (product != null)
            {
                selectedItm.ItemName = product.Description;
                selectedItm.SalePrice = product.SalePrice.GetValueOrDefault(decimal.Zero);
                selectedItm.MRP = product.RetailPrice.GetValueOrDefault(decimal.Zero);
                selectedItm.BarCode = product.BarCode;
                selectedItm.WholeSaleMRP = product.WholesalePrice.GetValueOrDefault(decimal.Zero);
                selectedItm.Item = product;
            }

        }

        /// <summary>
        /// One handler serves both import buttons, told apart by their Content text; any other
        /// content does nothing.
        /// </summary>
        private void btnImport_Click(object sender, RoutedEventArgs e)
        {
            Button button = sender as Button;
            if (button.Content.ToString() == "btnPurchaseImport")
            {
                PurchaseTransaction po = new PurchaseTransaction();
                // The dialog is modal, so its view model is read only after the user closes it.
                po.ShowDialog();
                if (po.Vm.PurchaseInvoice != null && po.Vm.PurchaseInvoice.Count() > 0)
                {
                    // A lone blank starter row is removed so the import does not print an empty
                    // label; rows the user already entered are kept and the imported ones
                    // appended.
                    if (ObjbarcodeReportList != null && ObjbarcodeReportList.Count() == 1)
                    {
                        if (ObjbarcodeReportList[0].ItemId == 0)
                        {
                            ObjbarcodeReportList.Clear();
                        }
                    }

                    var PurchaseInvoice = po.Vm.PurchaseInvoice;
                    foreach (var itm in PurchaseInvoice)
                    {
                        BarcodeReportList objPurchaseReport = new BarcodeReportList();
                        objPurchaseReport.ItemId = itm.ItemId;
                        // Convert.ToInt32 on a decimal rounds to the nearest even integer, so 2.5
                        // gives 2 and 3.5 gives 4; a missing quantity gives 0, which prints
                        // nothing.
                        objPurchaseReport.PrintCount = Convert.ToInt32(itm.Quantity.GetValueOrDefault(decimal.Zero));
                        objPurchaseReport.TransactionType = itm.TransactionType;
                        objPurchaseReport.CostPrice = itm.UnitCost;
                        objPurchaseReport.WholeSaleMRP = itm.WholeSalePrice.GetValueOrDefault(decimal.Zero);
                        objPurchaseReport.MRP = itm.MRP.GetValueOrDefault(decimal.Zero);
                        // When the product is found, this overwrites the MRP and wholesale price
                        // set above with the product's values, while SalePrice, assigned
                        // afterwards, keeps the purchase line's price.
                        SetSelectedProductItem(itm.ItemId, objPurchaseReport);
                        objPurchaseReport.SalePrice = itm.SalePrice.GetValueOrDefault(decimal.Zero);
                        objPurchaseReport.PurchaseTransactionNo = itm.TransactionNo;
                        objPurchaseReport.PurchaseDate = itm.InvoiceDate;
                        if (itm.ExpiryDate.HasValue)
                        {
                            objPurchaseReport.ExpiryDate = itm.ExpiryDate.Value.ToShortDateString();
                        }
                        // The purchase line's Buyer is matched against the trader heads, and the
                        // matching head's code and name are stored as UnitId and UnitName.
                        if (InventoryPlus.Service.ServiceFactory.Accounting.GetTraders(false) != null && itm.Buyer > 0)
                        {
                            Heads trader = InventoryPlus.Service.ServiceFactory.Accounting.GetTraders(false)
                                .Where(s => s.HeadId == itm.Buyer)
                                .FirstOrDefault();
                            if (trader != null)
                            {
                                objPurchaseReport.UnitId = trader.Code;
                                objPurchaseReport.UnitName = trader.Name;
                            }
                        }
                        ObjbarcodeReportList.Add(objPurchaseReport);
                    }
                    // Imported rows carry a TransactionType, so this reveals the ItemSelected and
                    // UnitId columns; StockValuation is shown when any row has a PurchaseDate.
                    if (ObjbarcodeReportList.Count(s => !string.IsNullOrEmpty(s.TransactionType)) > 0)
                    {
                        grdBarcode.Columns["ItemSelected"].Visible = true;
                        grdBarcode.Columns["UnitId"].Visible = true;
                    }
                    if (!grdBarcode.Columns["StockValuation"].Visible
                        && ObjbarcodeReportList.Count(s => s.PurchaseDate.HasValue) > 0)
                    {
                        grdBarcode.Columns["StockValuation"].Visible = true;
                    }
                    grdBarcode.ItemsSource = ObjbarcodeReportList;
                    grdBarcode.RefreshData();
                    btnPrint.IsEnabled = true;
                }
            }
            if (button.Content.ToString() == "btnWorkOrderImport")
            {
                WorkOrderTransaction wo = new WorkOrderTransaction();
                wo.ShowDialog();
                // Mirrors the purchase import, but it sets no purchase date, expiry date or
                // trader, and the MRP and wholesale prices set before the lookup are overwritten
                // when the product is found.
                if (wo.Vm.StockLedgerTarget != null && wo.Vm.StockLedgerTarget.Count() > 0)
                {
                    if (ObjbarcodeReportList != null && ObjbarcodeReportList.Count() == 1)
                    {
                        if (ObjbarcodeReportList[0].ItemId == 0)
                        {
                            ObjbarcodeReportList.Clear();
                        }
                    }

                    var StockLedgerTarget = wo.Vm.StockLedgerTarget;
                    foreach (var itm in StockLedgerTarget)
                    {
                        BarcodeReportList objReport = new BarcodeReportList();
                        objReport.ItemId = itm.ItemId;
                        objReport.PrintCount = Convert.ToInt32(itm.Quantity.GetValueOrDefault(decimal.Zero));
                        objReport.TransactionType = itm.TransactionType;
                        objReport.MRP = itm.MRP.GetValueOrDefault(decimal.Zero);
                        objReport.WholeSaleMRP = itm.WholeSalePrice.GetValueOrDefault(decimal.Zero);
                        objReport.CostPrice = itm.UnitCost;
                        SetSelectedProductItem(itm.ItemId, objReport);
                        objReport.SalePrice = itm.SalePrice.GetValueOrDefault(decimal.Zero);
                        objReport.PurchaseTransactionNo = itm.TransactionNo;
                        ObjbarcodeReportList.Add(objReport);

                    }
                    if (ObjbarcodeReportList.Count(s => !string.IsNullOrEmpty(s.TransactionType)) > 0)
                    {
                        grdBarcode.Columns["ItemSelected"].Visible = true;
                        grdBarcode.Columns["UnitId"].Visible = true;

                    }
                    // Work-order rows get no PurchaseDate here, so this only reacts to rows left
                    // in the list by an earlier purchase import.
                    if (!grdBarcode.Columns["StockValuation"].Visible
                        && ObjbarcodeReportList.Count(s => s.PurchaseDate.HasValue) > 0)
                    {
                        grdBarcode.Columns["StockValuation"].Visible = true;
                    }
                    grdBarcode.ItemsSource = ObjbarcodeReportList;
                    grdBarcode.RefreshData();
                    btnPrint.IsEnabled = true;
                }
            }
        }
    }
}
