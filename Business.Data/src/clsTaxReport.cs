// InventoryPlus entity / report row written from its callers (001, 007, 008): a property is a column of the table of this name.
using System;
using System.Collections.Generic;
using System.Collections.ObjectModel;

namespace Business.Data
{
    public partial class clsTaxReport
    {
        public decimal? Billamount { get; set; }
        public string BookType { get; set; }
        public decimal? CESS_Amount { get; set; }
        public decimal? CGST_Amount { get; set; }
        public string Cashorcredit { get; set; }
        public decimal? Cgst { get; set; }
        public string CustomerGSTType { get; set; }
        public long CustomerId { get; set; }
        public DateTime? Date { get; set; }
        public DateTime? FromDate { get; set; }
        public decimal GST_Group { get; set; }
        public string GroupName { get; set; }
        public string GroupNature { get; set; }
        public string HSNCode { get; set; }
        public decimal? IGST_Amount { get; set; }
        public decimal ITEM_CESS_PC { get; set; }
        public decimal ITEM_GST_CGST_PC { get; set; }
        public decimal ITEM_GST_IGST_PC { get; set; }
        public decimal ITEM_GST_SGST_PC { get; set; }
        public decimal? Igst { get; set; }
        public decimal? ItemAmount { get; set; }
        public DateTime? LastUpdated { get; set; }
        public long LedgerId { get; set; }
        public string MKT { get; set; }
        public string PartyName { get; set; }
        public string ReportGroupName { get; set; }
        public string ReportType { get; set; }
        public int RoundUp { get; set; }
        public decimal? SGST_Amount { get; set; }
        public string Sac { get; set; }
        public decimal? Sgst { get; set; }
        public decimal? Tax { get; set; }
        public decimal? TaxRate { get; set; }
        public decimal? TotalChallanAmount { get; set; }
        public decimal? TotalInvoiceAmount { get; set; }
        public string TranType { get; set; }
        public decimal? VatAmount { get; set; }
        public string VchNo { get; set; }
        public string VoucherSource { get; set; }
        public string invoiceNo { get; set; }
        public string notes { get; set; }
        public DateTime? toDate { get; set; }
    }
}
