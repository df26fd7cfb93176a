// InventoryPlus entity / report row written from its callers (001, 007, 008): a property is a column of the table of this name.
using System;
using System.Collections.Generic;
using System.Collections.ObjectModel;

namespace Business.Data
{
    public partial class BarcodeReportList : BarcodeSticker
    {
        public string BarCode { get; set; }
        [Dapper.NotMapped] public string barcode { get => BarCode; set => BarCode = value; }
        public string BarCodeBindingTop { get; set; }
        public string BarcodeLabel { get; set; }
        public decimal? CostPrice { get; set; }
        public string ExpiryDate { get; set; }
        public Business.Data.Items Item { get; set; }
        public long ItemId { get; set; }
        public string ItemName { get; set; }
        public decimal? MRP { get; set; }
        public string NoOfLabel { get; set; }
        public int PrintCount { get; set; }
        public DateTime? PrintDate { get; set; }
        public long PrintLabelSettingsId { get; set; }
        public DateTime? PrintTime { get; set; }
        public DateTime? PurchaseDate { get; set; }
        public long PurchaseTransactionNo { get; set; }
        public decimal? SalePrice { get; set; }
        public string TransactionType { get; set; }
        public string UnitId { get; set; }
        public string UnitName { get; set; }
        public decimal? WholeSaleMRP { get; set; }
        public string company { get; set; }
        public string name { get; set; }
        public string phone { get; set; }
        public decimal? rate { get; set; }
    }
}
