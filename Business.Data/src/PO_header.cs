// InventoryPlus entity / report row written from its callers (001, 007, 008): a property is a column of the table of this name.
using System;
using System.Collections.Generic;
using System.Collections.ObjectModel;

namespace Business.Data
{
    public partial class PO_header
    {
        public string Account_GUID { get; set; }
        public string Company_GUID { get; set; }
        public List<Business.Data.PO_invoice> Invoices { get; set; } = new List<Business.Data.PO_invoice>();
        public string Particulars { get; set; }
        public long PORNo { get; set; }
        [Dapper.NotMapped] public long PO_Number { get => PORNo; set => PORNo = value; }
        [Dapper.NotMapped] public long Inv_No { get => PORNo; set => PORNo = value; }
        [Dapper.Key] public long PO_journal_no { get; set; }
        [Dapper.NotMapped] public long PO_Trans_Id { get => PO_journal_no; set => PO_journal_no = value; }
        public DateTime? PO_transaction_date { get; set; }
        [Dapper.NotMapped] public DateTime PO_Date { get => PO_transaction_date ?? DateTime.Today; set => PO_transaction_date = value; }
        [Dapper.NotMapped] public DateTime Inv_Date { get => PO_Date; set => PO_Date = value; }
        public long Price_Info_Id { get; set; }
        public long Price_List_Id { get; set; }
        public long Supplier_Id { get; set; }

        /// <summary>The order's id, date and supplier, as a purchase takes them when it loads the order
        /// (PurchaseViewModel.loadFromPurchaseOrder(OrderId, OrderDt, HeadId)).</summary>
        public long IsBatchAvailableInPO() => PO_journal_no;
        public DateTime HasPurchaseCostInSalesTax() => PO_Date;
        public long Purchase_Order_Id() => Supplier_Id;
    }
}
