// Members 007's code calls that no file of the first commit defines, written from their callers (names, parameter
// and result types from the calling code; "sites" name the callers). Where the callers do not show the logic the
// member keeps a default body (auto-property, default result); resource texts go through ResourceText (the key).
// OWN:InventoryPlus.ViewModel.PurchaseViewModel   sites: 
namespace InventoryPlus.ViewModel {
partial class PurchaseViewModel {
    internal string AddChargeesRate { get; set; }   // PurchaseViewModel.ExcelImport.cs:328
    internal string ConsignmentStatus1 { get; set; }   // PurchaseViewModel.ExcelImport.cs:376
    internal string ConsignmentType { get; set; }   // PurchaseViewModel.ExcelImport.cs:367
    internal string DamageQty { get; set; }   // PurchaseViewModel.ExcelImport.cs:237
    internal string DocNo2 { get; set; }   // PurchaseViewModel.ExcelImport.cs:411
    internal string EmployeeDiscountRate { get; set; }   // PurchaseViewModel.ExcelImport.cs:341
    internal string ExpDate { get; set; }   // PurchaseViewModel.ExcelImport.cs:123
    internal string FreeQty { get; set; }   // PurchaseViewModel.ExcelImport.cs:224
    internal string GateNO { get; set; }   // PurchaseViewModel.ExcelImport.cs:421
    internal dynamic getTaxCategory(long item_id) => default;   // PurchaseViewModel.LineItemAndSave.cs:75
    internal dynamic GETTransactionDate() => default;   // PurchaseViewModel.LineItemAndSave.cs:75
    internal global_varGroup global_var { get; set; } = new global_varGroup();   // PurchaseViewModel.LineItemAndSave.cs:412, PurchaseViewModel.LineItemAndSave.cs:412, PurchaseViewModel.LineItemAndSave.cs:419
    public partial class global_varGroup {
        public int Credit_Note { get; set; }
        public int Debit_Note { get; set; }
        public int DeliveryChallan { get; set; }
        public dynamic Not_Exists { get; set; }
        public dynamic pending { get; set; }
        public int Purchase_Invoice { get; set; }
        public int Sales_Invoice { get; set; }
        public dynamic success { get; set; }
    }
    internal string InvoiceItemNo { get; set; }   // PurchaseViewModel.ExcelImport.cs:74
    internal string InvoiceItemQty { get; set; }   // PurchaseViewModel.ExcelImport.cs:198
    internal string InvoiceItemRate { get; set; }   // PurchaseViewModel.ExcelImport.cs:128
    internal string InvoiceItemUnit { get; set; }   // PurchaseViewModel.ExcelImport.cs:97
    internal string ItemDiscountRate { get; set; }   // PurchaseViewModel.ExcelImport.cs:289
    internal ItemTransactions_PurchaseGroup ItemTransactions_Purchase { get; set; } = new ItemTransactions_PurchaseGroup();   // PurchaseItem.xaml.cs:27
    public partial class ItemTransactions_PurchaseGroup {
        public dynamic name { get; set; }
    }
    internal string LocationId { get; set; }   // PurchaseViewModel.ExcelImport.cs:404
    internal string LossOrExcessQty { get; set; }   // PurchaseViewModel.ExcelImport.cs:263
    internal string ManuDate { get; set; }   // PurchaseViewModel.ExcelImport.cs:116
    internal dynamic Merge(string arg0) => default;   // PurchaseViewModel.LineItemAndSave.cs:469
    internal modelpurchaseGroup modelpurchase { get; set; } = new modelpurchaseGroup();   // PurchaseViewModel.cs:462, PurchaseViewModel.cs:462
    public partial class modelpurchaseGroup {
        public string _404(string p0) => default;
    }
    internal string MRP { get; set; }   // PurchaseViewModel.ExcelImport.cs:148
    internal string NetWithoutVatCost { get; set; }   // PurchaseViewModel.ExcelImport.cs:181
    internal string OfferDiscountRate { get; set; }   // PurchaseViewModel.ExcelImport.cs:302
    // raises PropertyChanged for the property (BindableBase)
    internal void OnPropertyChanged(string propertyName) => RaisePropertyChanged(propertyName);   // PurchaseViewModel.LineItemAndSave.cs:348
    internal string PalletNo { get; set; }   // PurchaseViewModel.ExcelImport.cs:426
    internal string PaymentType { get; set; }   // PurchaseViewModel.ExcelImport.cs:436
    internal dynamic PlacesOfSupply { get; set; }   // PurchaseViewModel.ReportLayoutAndCsv.cs:75
    internal string PONo { get; set; }   // PurchaseViewModel.ExcelImport.cs:111
    internal dynamic PrintWithCopies { get; set; }   // PurchaseViewModel.PrintAndRenumber.cs:90
    internal purchaseInvoiceViewModelGroup purchaseInvoiceViewModel { get; set; } = new purchaseInvoiceViewModelGroup();   // PurchaseViewModel.LineItemAndSave.cs:323
    public partial class purchaseInvoiceViewModelGroup {
        public void UpdatePurchase_invoice(Business.Data.Purchase_invoice p0) { }
    }
    internal string ReceivedQty { get; set; }   // PurchaseViewModel.ExcelImport.cs:250
    internal void RefreshMasterData() { }   // PurchaseViewModel.LineItemAndSave.cs:346, PurchaseViewModel.LineItemAndSave.cs:369, PurchaseViewModel.LineItemAndSave.cs:517
    internal string TableDiscountRate { get; set; }   // PurchaseViewModel.ExcelImport.cs:276
    internal string TotalDiscountAmount { get; set; }   // PurchaseViewModel.ExcelImport.cs:354
    internal string TranderId { get; set; }   // PurchaseViewModel.ExcelImport.cs:395
    internal string TransferNo { get; set; }   // PurchaseViewModel.ExcelImport.cs:416
    internal string Transporter { get; set; }   // PurchaseViewModel.ExcelImport.cs:431
    internal System.Threading.Tasks.Task<string> UploadImageDocs(string image_folder_path, dynamic message, string storePath) => System.Threading.Tasks.Task.FromResult<string>(default);   // PurchaseViewModel.LineItemAndSave.cs:477
    internal string VAT_Rate { get; set; }   // PurchaseViewModel.ExcelImport.cs:211
    // the purchase screen's options: a save asks for an internet connection only when "Internet Connectivity" is set
    internal System.Collections.Generic.Dictionary<string, bool> ViewDataCollection { get; set; } = new System.Collections.Generic.Dictionary<string, bool> { ["Internet Connectivity"] = false };   // PurchaseViewModel.LineItemAndSave.cs:395
    internal string WholeDiscountRate { get; set; }   // PurchaseViewModel.ExcelImport.cs:315
    internal string WithOutVatCost { get; set; }   // PurchaseViewModel.ExcelImport.cs:165
}
}
