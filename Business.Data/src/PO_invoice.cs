// InventoryPlus entity / report row written from its callers (001, 007, 008): a property is a column of the table of this name.
using System;
using System.Collections.Generic;
using System.Collections.ObjectModel;

namespace Business.Data
{
    public partial class PO_invoice
    {
        public decimal? Amount { get; set; }
        public string Bar_Code { get; set; }
        public string Barcode { get; set; }
        public decimal? Batch_Qty { get; set; }
        public long? Bill_No { get; set; }
        public string Company_GUID { get; set; }
        public decimal? Existing_Rate { get; set; }
        public long FKReferenceRNo { get; set; }
        public long Item_Id { get; set; }
        public long Itm_Id { get; set; }
        public decimal? Mrp { get; set; }
        [Dapper.NotMapped] public decimal? MRP { get => Mrp; set => Mrp = value; }
        public string PO_Invoice_No { get; set; }
        public long PO_journal_no { get; set; }
        public DateTime? PO_transaction_date { get; set; }
        public decimal? Price { get; set; }
        public decimal? Profit_Per { get; set; }
        public decimal? Profit_Percentage { get; set; }
        public decimal? Qty { get; set; }
        public decimal? Rate { get; set; }
        public decimal? Selling_Rate { get; set; }
        public decimal? Tax_Amt { get; set; }
        public string Unit { get; set; }
        public long Uom_Id { get; set; }
        public int st_ID { get; set; }
    }
}
