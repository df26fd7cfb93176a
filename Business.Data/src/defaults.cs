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
        public bool? Barcode_Entry { get; set; }
        public bool Batch_Entry { get; set; }
        public long CashAccountId { get; set; }
        public decimal? closing_stock { get; set; }
        public int decimal_places { get; set; }
        public decimal DEFAULT_DISCOUNT { get; set; }
        public string DefaultVoucherNo { get; set; }
        public long? DefCustHeadId { get; set; }
        public bool DisplayQuantityWarnings { get; set; }
        public bool DisplayReorderWarnings { get; set; }
        public bool EnableDiscountOnSaleMode { get; set; }
        public bool EnableMultiLocation { get; set; }
        public bool? EnterCharMove_PO { get; set; }
        public string Filling_Period_From_Date { get; set; }
        [Dapper.Key] public long ID { get; set; }
        public int InvoiceTemplateId { get; set; }
        public bool IsShowDiscountPer { get; set; }
        public bool IsShowMRP { get; set; }
        public bool IsShowPurchaseRate { get; set; }
        public bool Is_tax_inclusive { get; set; }
        public long Last_Sales_Ledger_Id { get; set; }
        public long Lastused_cash_voucher { get; set; }
        public long Lastused_jv_voucher { get; set; }
        public long Lastused_payment_voucher { get; set; }
        public bool? LoadAllItems { get; set; }
        public int MemoNumber_Serial { get; set; }
        public bool NEGATIVE_STOCK { get; set; }
        public long Next_Sales_Id { get; set; }
        public decimal? opening_stock { get; set; }
        public bool Price_Includes_Tax { get; set; }
        public int PrimaryMaster_Serial { get; set; }
        public string PrintCopies { get; set; }
        public string PrinterName { get; set; }
        public decimal? profit_loss { get; set; }
        public bool ProfitOnLandingCost { get; set; }
        public int Purchase_Serial { get; set; }
        public decimal? round_off_amount { get; set; }
        public int RoundOfUpTo { get; set; }
        public long Rpt_has_BranchID { get; set; }
        public long SalesLedgerId { get; set; }
        public int Sales_Invoice_Serial { get; set; }
        public int Sales_Return_Serial { get; set; }
        public int Scrapping_Serial { get; set; }
        public long? ServerDateTime { get; set; }
        [Dapper.NotMapped] public bool Show_Mrp { get => ShowMrp; set => ShowMrp = value; }
        public bool ShowBatchNo { get; set; }
        public bool ShowMrp { get; set; }
        public bool ShowPurchasePrice { get; set; }
        public long StockJournalNo { get; set; }
        public bool Tranfers_btwn_companies { get; set; }
        public bool UseLastPurchaseCost { get; set; }
        public bool User_setting_default_1 { get; set; }
        public bool User_setting_default_2 { get; set; }
        public bool User_setting_default_3 { get; set; }
        public bool User_setting_default_4 { get; set; }
        public bool User_setting_default_5 { get; set; }
        public bool User_setting_default_6 { get; set; }
        public bool User_setting_default_7 { get; set; }
        public string Voucher_Preview { get; set; }
        public string Voucher_Print { get; set; }
        public int Voucher_Serial { get; set; }
        public long W_id { get; set; }
        public bool bln_Pricing_RetailPrice { get; set; }
        public string image_folder_path { get; set; }
        public int ins_num_gen_offset { get; set; }
        public int ins_num_padding { get; set; }
        public bool load1of3level { get; set; }
        public bool load2of3levelCategory { get; set; }
        public bool load3of3levelSubCategory { get; set; }
        public int lrn_num_gen_offset { get; set; }
        public int lrn_num_padding { get; set; }
        public bool sales_tax_method_enabled { get; set; }
        public int serial_number_generation_offset { get; set; }
        public int serial_number_padding { get; set; }
        public int spl_num_gen_offset { get; set; }
        public int spl_num_padding { get; set; }
        public int trf_num_gen_offset { get; set; }
        public int trf_num_padding { get; set; }
        public long voucher_running_no { get; set; }
    }
}
