using System;
using System.Collections;
using System.Collections.Generic;
using System.Collections.ObjectModel;
using System.Linq;
using Business.Data;
using DevExpress.Mvvm;
using InventoryPlus.Service;
using NLog;

namespace InventoryPlus.ViewModel
{
    /// <summary>
    /// The purchase order screens' view model (PurchaseOrder, PurchaseOrderAutoGenerate and their item, option and list
    /// windows): an order is a PO_header with its PO_invoice lines, kept under the header's PO_journal_no.
    /// </summary>
    public partial class PurchaseOrderViewModel : BindableBase
    {
        private static readonly Logger logger = LogManager.GetCurrentClassLogger();

        private PO_header selectedPurchaseHeader = new PO_header();
        private ObservableCollection<PO_invoice> purchaseInvoice = new ObservableCollection<PO_invoice>();
        private bool saveEnabled;
        private bool deleteEnabled;

        public PO_header SelectedPurchaseHeader
        {
            get { return selectedPurchaseHeader; }
            set { selectedPurchaseHeader = value; RaisePropertyChanged(nameof(SelectedPurchaseHeader)); }
        }

        public ObservableCollection<PO_invoice> PurchaseInvoice
        {
            get { return purchaseInvoice; }
            set { purchaseInvoice = value; RaisePropertyChanged(nameof(PurchaseInvoice)); }
        }

        /// <summary>The order's value: the sum of its line amounts.</summary>
        public decimal TotalAmount { get; private set; }

        public int SelectedIndex { get; set; } = -1;
        public bool IsNew { get; set; } = true;
        public int Errors { get; set; }
        public decimal? ProfitOnLC { get; set; }
        public bool EnableQRCodeScanning { get; set; }
        public bool ReadOnlySeIArea { get; set; }
        public bool ShowLocationColumn { get; set; }
        public bool ShowLocationRow { get; set; }
        public dynamic GridLayout { get; set; }
        public dynamic GridLayoutAutoGenerate { get; set; }

        public bool IsSaveButtonEnable
        {
            get { return saveEnabled; }
            set { saveEnabled = value; RaisePropertyChanged(nameof(IsSaveButtonEnable)); }
        }

        public bool isDeleteBtnEnable
        {
            get { return deleteEnabled; }
            set { deleteEnabled = value; RaisePropertyChanged(nameof(isDeleteBtnEnable)); }
        }

        public defaults DefaultSettings => SessionState.Current.Settings;
        public company CompanySettings { get; set; }
        public List<dynamic> TranderColl { get; set; } = new List<dynamic>();
        public List<dynamic> PriceInformationsColl { get; set; } = new List<dynamic>();
        public List<Tax_Informations> TaxInformationsColl { get; set; } = new List<Tax_Informations>();
        public IEnumerable LocationsColl { get; set; }
        public IEnumerable<Custom_field_master> CustomfieldPurchaseHeaderColl { get; set; }
        public IEnumerable<Custom_field_master> CustomfieldPurchaseDetailsColl { get; set; }

        /// <summary>Reads the lists the order screens choose from: suppliers, price lists, taxes, locations and the company.</summary>
        public void OnInitialise()
        {
            var masterData = ServiceFactory.MasterData.GetMasterDataSet(false);
            TaxInformationsColl = masterData.Tax_Informations.ToList();
            PriceInformationsColl = masterData.Price_Informations.Cast<dynamic>().ToList();
            TranderColl = ServiceFactory.Accounting.GetTraders(false).Cast<dynamic>().ToList();
            LocationsColl = RepositoryServiceRouter.Instance.GetLocations("select * from Locations").ToList();
            CompanySettings = Global.CurrentCompany;
            RaisePropertyChanged(nameof(TranderColl));
            RaisePropertyChanged(nameof(PriceInformationsColl));
        }

        public void OnLoad()
        {
            ProfitOnLC = 0;
            ClearScreen();
        }

        /// <summary>A new, empty order dated on the login date.</summary>
        public void ClearScreen()
        {
            SelectedPurchaseHeader = new PO_header { PO_Date = Library.Utility.Instance.LoginDate };
            PurchaseInvoice = new ObservableCollection<PO_invoice>();
            SelectedIndex = -1;
            IsNew = true;
            Errors = 0;
            IsSaveButtonEnable = false;
            isDeleteBtnEnable = false;
            CalculateTotalAmount();
        }

        public void Refresh()
        {
            OnInitialise();
            LoadPurchaseCustomFields();
        }

        public void LoadPurchaseCustomFields()
        {
            var fields = ServiceFactory.MasterData.GetCustomFieldMaster(false);
            CustomfieldPurchaseHeaderColl = fields.Where(s => s.Purchase_Header).ToList();
            CustomfieldPurchaseDetailsColl = fields.Where(s => s.Purchase_Details).ToList();
        }

        public void AddNewPurchaseInvoice()
        {
            PurchaseInvoice.Add(new PO_invoice { PO_transaction_date = SelectedPurchaseHeader.PO_transaction_date });
            SelectedIndex = PurchaseInvoice.Count - 1;
            isDeleteBtnEnable = true;
        }

        /// <summary>Fills an order line from its item: unit, purchase price, MRP and selling rate.</summary>
        public void RefreshPurchaseInvoiceItem(dynamic items, dynamic itm_id, bool arg2)
        {
            PO_invoice line = items;
            Items item = ServiceFactory.Inventory.GetItemById((long)itm_id);
            if (line == null || item == null)
                return;
            line.Itm_Id = item.Id;
            line.Item_Id = item.Id;
            line.Unit = item.U_Name;
            line.Uom_Id = item.Unit;
            line.Price = item.P_Rate ?? item.PurchaseRate ?? 0;
            line.Existing_Rate = line.Price;
            line.Mrp = item.MRP;
            line.Selling_Rate = item.SalesRate;
            if ((line.Qty ?? 0) == 0)
                line.Qty = 1;
        }

        /// <summary>A line's amount: its quantity at its price, with its tax.</summary>
        public void CalculateItemAmount(dynamic selectedItm)
        {
            PO_invoice line = selectedItm;
            line.Rate = line.Price;
            line.Amount = (line.Qty ?? 0) * (line.Price ?? 0) + (line.Tax_Amt ?? 0);
        }

        public void CalculateTotalAmount()
        {
            TotalAmount = PurchaseInvoice.Sum(s => s.Amount ?? 0);
            RaisePropertyChanged(nameof(TotalAmount));
        }

        /// <summary>Loads the order whose number the header holds, with its lines; IsNew stays set when there is none.</summary>
        public void loadPurchase()
        {
            using (var connection = InvPlusDbHelper.Instance.CreateDbConnection())
            {
                PO_header header = Dapper.SqlMapper.Query<PO_header>(connection, "select * from PO_header where PORNo = @PORNo", SelectedPurchaseHeader).FirstOrDefault();
                if (header == null)
                    return;
                SelectedPurchaseHeader = header;
                PurchaseInvoice = Dapper.SqlMapper.Query<PO_invoice>(connection, "select * from PO_invoice where PO_journal_no = @PO_journal_no", header).ToObservableCollection();
            }
            foreach (var line in PurchaseInvoice)
                CalculateItemAmount(line);
            IsNew = false;
        }

        /// <summary>Saves the order (saveType 1) or deletes it (2).</summary>
        public void Save(int saveType)
        {
            string deleteQuery = IsNew ? "" : "delete from PO_invoice where PO_journal_no = " + SelectedPurchaseHeader.PO_journal_no
                                              + "; delete from PO_header where PO_journal_no = " + SelectedPurchaseHeader.PO_journal_no;
            if (saveType == 2)
            {
                using (var connection = InvPlusDbHelper.Instance.CreateDbConnection())
                    Dapper.SqlMapper.Execute(connection, "delete from PO_invoice where PO_journal_no = @PO_journal_no; delete from PO_header where PO_journal_no = @PO_journal_no", SelectedPurchaseHeader);
            }
            else
            {
                SelectedPurchaseHeader.Invoices = PurchaseInvoice.ToList();
                SelectedPurchaseHeader.PO_Number = RepositoryServiceRouter.Instance.SavePurchaseOrder(!IsNew, deleteQuery, SelectedPurchaseHeader, "");
            }
            logger.Info("Purchase order {0} saved ({1})", SelectedPurchaseHeader.PO_Number, saveType);
            ClearScreen();
        }

        /// <summary>Saves a generated order; the header gets its id (PO_journal_no), which the lines take.</summary>
        public void SaveAutoGeneratedInvoice()
        {
            RepositoryServiceRouter.Instance.SaveAutoGeneratedInvoice("", SelectedPurchaseHeader, PurchaseInvoice.Where(s => s.Item_Id != 0).ToList(), "");
            logger.Info("Purchase order {0} generated", SelectedPurchaseHeader.PO_journal_no);
            IsNew = false;
        }

        /// <summary>
        /// Builds order lines from the items asked for (one item, a category, or all): the reorder quantity, or with
        /// reorder level chosen what lacks to that level in stock; the supplier chosen goes on the header.
        /// </summary>
        public void GeneratePurchaseOrder(bool selectProduct, object productId, bool selectCategory, object categoryId, bool selectSupplier, object supplierId, bool byReorderLevel, bool byPurchaseQty, DateTime orderDate)
        {
            ClearScreen();
            SelectedPurchaseHeader.PO_Date = orderDate;
            if (selectSupplier && supplierId != null)
                SelectedPurchaseHeader.Supplier_Id = Convert.ToInt64(supplierId);
            foreach (Items item in ServiceFactory.Inventory.GetAllItems(false))
            {
                if ((selectProduct && productId != null && item.Id != Convert.ToInt64(productId))
                    || (selectCategory && categoryId != null && item.CategoryId != Convert.ToInt64(categoryId)))
                    continue;
                decimal qty = byPurchaseQty ? (item.Re_Order_Quantity ?? 0) : 0;
                if (byReorderLevel)
                    qty = (item.ReorderLevel ?? 0) - RepositoryServiceRouter.Instance.GetStockByQty(Library.Utility.Instance.GetSelectedBranchId(), item, "");
                if (qty <= 0)
                    continue;
                AddNewPurchaseInvoice();
                var line = PurchaseInvoice[SelectedIndex];
                RefreshPurchaseInvoiceItem(line, item.Id, false);
                line.Qty = qty;
                CalculateItemAmount(line);
            }
            CalculateTotalAmount();
        }

        /// <summary>The supplier's earlier order lines of the item, latest first.</summary>
        public object getItemPartyTransactions(long itm_Id, dynamic supplier_Id)
        {
            using (var connection = InvPlusDbHelper.Instance.CreateDbConnection())
                return Dapper.SqlMapper.Query<PO_invoice>(connection,
                    "select PO_invoice.* from PO_invoice inner join PO_header on PO_header.PO_journal_no = PO_invoice.PO_journal_no"
                    + " where PO_invoice.Itm_Id = @itemId and PO_header.Supplier_Id = @supplierId order by PO_invoice.PO_transaction_date desc",
                    new { itemId = itm_Id, supplierId = (long)supplier_Id }).ToList();
        }

        private DevExpress.XtraReports.UI.XtraReport reportDocument;

        /// <summary>The order's bill format (a Reports_Info id; the first when none is chosen, as for a purchase).</summary>
        public long PurchaseOrderBill_Format { get; set; }

        /// <summary>Loads the order's bill layout, as the purchase loads its bill's (PurchaseViewModel.BuildReportLayout).</summary>
        public void BuildReportLayout()
        {
            try
            {
                if (PurchaseOrderBill_Format == 0) PurchaseOrderBill_Format = 1;
                using (var layout = Library.Utility.Instance.GetReportStream(PurchaseOrderBill_Format))
                {
                    reportDocument = Library.Utility.Instance.CreateReportForPrint(PurchaseOrderBill_Format);
                    reportDocument.LoadLayout(layout);
                }
            }
            catch (Exception ex)
            {
                logger.Error(ex);
            }
        }

        /// <summary>The order's bill with its lines, as it is printed and mailed.</summary>
        private DevExpress.XtraReports.UI.XtraReport OrderReport()
        {
            if (reportDocument == null) BuildReportLayout();
            reportDocument.DataSource = PurchaseInvoice.ToList();
            reportDocument.CreateDocument();
            return reportDocument;
        }

        /// <summary>Prints the order when purchase-order printing is on: a preview, or straight to the purchase-order printer.</summary>
        public void PrintBill()
        {
            if (!GeneralSettings.PropertySettings.Instance.PurchaseOrderPrint) return;
            var report = OrderReport();
            if (GeneralSettings.PropertySettings.Instance.PurchaseOrderPrintPreview)
            {
                var preview = Views.DxPreview.GetInstance();
                preview.PreviewControl.DocumentSource = report;
                preview.Show();
            }
            else
                report.Print(Library.Utility.Instance.GetDefaultPrinter(GeneralSettings.PropertySettings.Instance.PurchaseOrderPrinterName));
        }

        /// <summary>Mails the order as a PDF to its supplier's address (nothing when the supplier has none).</summary>
        public void SendEmail()
        {
            Heads supplier = ServiceFactory.Accounting.GetTraders(false).FirstOrDefault(s => s.Id == SelectedPurchaseHeader.Supplier_Id);
            if (string.IsNullOrEmpty(supplier?.EmailAddress)) return;
            var pdf = new System.IO.MemoryStream();
            OrderReport().ExportToPdf(pdf, null);
            pdf.Seek(0, System.IO.SeekOrigin.Begin);
            Library.EmailUtility.SendEmail(supplier.EmailAddress, "", "Purchase order " + SelectedPurchaseHeader.PO_Number + " of " + SelectedPurchaseHeader.PO_Date.ToShortDateString(),
                "Purchase order " + SelectedPurchaseHeader.PO_Number, new System.Net.Mail.Attachment(pdf, "PurchaseOrder.pdf", "application/pdf"));
        }

        /// <summary>The order list: orders that meet the criteria, at most the number asked for.</summary>
        public List<InvoiceSummaryReport> SearchInvoice(string strCriteria, string text)
        {
            int count;
            var found = RepositoryServiceRouter.Instance.GetInvoiceSummaryReport("select * from Purchase_Order where " + strCriteria);
            return (int.TryParse(text, out count) && count > 0 ? found.Take(count) : found).ToList();
        }
    }
}
