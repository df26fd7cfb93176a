// InventoryPlus entity / report row written from its callers (001, 007, 008): a property is a column of the table of this name.
using System;
using System.Collections.Generic;
using System.Collections.ObjectModel;

namespace Business.Data
{
    public partial class clsGSTExtract
    {
        public decimal? Accessable_Value { get; set; }
        public string AdjustmentsIncreasingPurchases { get; set; }
        public string CapitalGoods { get; set; }
        public string ClaimReason { get; set; }
        public string description { get; set; }
        [Dapper.NotMapped] public string Description { get => description; set => description = value; }
        public decimal? DoCreditClaim { get; set; }
        public decimal Exempt { get; set; }
        public decimal Export { get; set; }
        public string GSTchargedonsalesorivceOUT { get; set; }
        public string GrossPurchases { get; set; }
        public string IRD { get; set; }
        public long Id { get; set; }
        public decimal Import { get; set; }
        public string Invoice { get; set; }
        public string NoVATDeclarationReason { get; set; }
        public string Receipt { get; set; }
        public decimal? ReducedRated { get; set; }
        public decimal? StandardRated { get; set; }
        public decimal? StandardRatedNZ { get; set; }
        public DateTime? trandate { get; set; }
        [Dapper.NotMapped] public DateTime? TranDate { get => trandate; set => trandate = value; }
        public string VATGSTPurchases { get; set; }
        public string VATGSTonPurchases { get; set; }
        public string VATonAdjustmentClaim { get; set; }
        public string VATonSale { get; set; }
        public string VatNZ { get; set; }
        public string VatonZero { get; set; }
        public decimal? ZeroRated { get; set; }
        public decimal? amount { get; set; }
        public decimal cash { get; set; }
        public decimal exported { get; set; }
        public decimal gst { get; set; }
        public string gst_reg_no { get; set; }
        public decimal? input_amount_gst { get; set; }
        public decimal? input_amount_gstrate_6 { get; set; }
        public string input_gst_code { get; set; }
        public string input_gst_code_6 { get; set; }
        public bool isFixed { get; set; }
        public decimal membership { get; set; }
        public string operating_location { get; set; }
        public decimal other { get; set; }
        public decimal? servicesrates { get; set; }
        public long supplier_id { get; set; }
        public decimal supplies { get; set; }
        public decimal? supplies_gst_rate { get; set; }
        public decimal? supplies_gst_rate_6 { get; set; }
        public decimal? total { get; set; }
        public string transno { get; set; }
        public string type { get; set; }
        public decimal? zeroratedsupplies { get; set; }
    }
}
