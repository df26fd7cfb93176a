// InventoryPlus entity / report row written from its callers (001, 007, 008): a property is a column of the table of this name.
using System;
using System.Collections.Generic;
using System.Collections.ObjectModel;

namespace Business.Data
{
    public partial class defaults
    {
        public bool AllowDescriptionEdit { get; set; }
        public string AutoPrintEdit { get; set; }
        public string AutoPrintNew { get; set; }
        public long CashAccountId { get; set; }
        public decimal DEFAULT_DISCOUNT { get; set; }
        public string DefaultVoucherNo { get; set; }
        public string Filling_Period_From_Date { get; set; }
        public int InvoiceTemplateId { get; set; }
        public bool IsShowDiscountPer { get; set; }
        public bool IsShowMRP { get; set; }
        public bool IsShowPurchaseRate { get; set; }
        public bool Is_tax_inclusive { get; set; }
        public long Last_Sales_Ledger_Id { get; set; }
        public string Lastused_cash_voucher { get; set; }
        public string Lastused_jv_voucher { get; set; }
        public string Lastused_payment_voucher { get; set; }
        public int MemoNumber_Serial { get; set; }
        public bool NEGATIVE_STOCK { get; set; }
        public long Next_Sales_Id { get; set; }
        public bool Price_Includes_Tax { get; set; }
        public int PrimaryMaster_Serial { get; set; }
        public string PrintCopies { get; set; }
        public string PrinterName { get; set; }
        public int Purchase_Serial { get; set; }
        public int RoundOfUpTo { get; set; }
        public long SalesLedgerId { get; set; }
        public int Sales_Invoice_Serial { get; set; }
        public int Sales_Return_Serial { get; set; }
        public int Scrapping_Serial { get; set; }
        public bool ShowMrp { get; set; }
        public bool ShowPurchasePrice { get; set; }
        public long StockJournalNo { get; set; }
        public bool Tranfers_btwn_companies { get; set; }
        public string Voucher_Preview { get; set; }
        public string Voucher_Print { get; set; }
        public int Voucher_Serial { get; set; }
        public long W_id { get; set; }
        public bool bln_Pricing_RetailPrice { get; set; }
        public string image_folder_path { get; set; }
        public string ins_num_gen_offset { get; set; }
        public string ins_num_padding { get; set; }
        public bool load1of3level { get; set; }
        public bool load2of3levelCategory { get; set; }
        public bool load3of3levelSubCategory { get; set; }
        public string lrn_num_gen_offset { get; set; }
        public string lrn_num_padding { get; set; }
        public bool sales_tax_method_enabled { get; set; }
        public string serial_number_generation_offset { get; set; }
        public string serial_number_padding { get; set; }
        public string spl_num_gen_offset { get; set; }
        public string spl_num_padding { get; set; }
        public string trf_num_gen_offset { get; set; }
        public string trf_num_padding { get; set; }
        public long voucher_running_no { get; set; }
    }
}
