// InventoryPlus entity / report row written from its callers (001, 007, 008): a property is a column of the table of this name.
using System;
using System.Collections.Generic;
using System.Collections.ObjectModel;

namespace Business.Data
{
    public partial class InvoiceSummaryReport
    {
        public long? CompanyId { get; set; }
        public string Customer { get; set; }
        public long CustomerID { get; set; }
        [Dapper.NotMapped] public long? CustomerId { get; set; }
        public long? Customer_Id { get; set; }
        public string Customer_name { get; set; }
        public string Document_Type { get; set; }
        public string GroupName { get; set; }
        public DateTime? Inv_Date { get; set; }
        public long Inv_No { get; set; }
        public DateTime? InvoiceDate { get; set; }
        public long InvoiceId { get; set; }
        [Dapper.NotMapped] public long InvoiceID { get => InvoiceId; set => InvoiceId = value; }
        public decimal? InvoiceTotal { get; set; }
        public string Invoice_Type { get; set; }
        public long LedgerId { get; set; }
        public Business.Data.Heads Party { get; set; }
        public long PartyID { get; set; }
        public string PartyName { get; set; }
        public string Reference { get; set; }
        public string Refno { get; set; }
        public string RetailerName { get; set; }
        public string RevisionNo { get; set; }
        public decimal? RoundOff { get; set; }
        public string StateName { get; set; }
        public string TallyCustomerName { get; set; }
        public string TallyHeadName { get; set; }
        public decimal? TotalAmount { get; set; }
        public long TraderId { get; set; }
        public string cptype { get; set; }
        public string cusname { get; set; }
        public long custid { get; set; }
        public string paporcpname { get; set; }
    }
}
