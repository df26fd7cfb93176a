// InventoryPlus entity / report row written from its callers (001, 007, 008): a property is a column of the table of this name.
using System;
using System.Collections.Generic;
using System.Collections.ObjectModel;

namespace Business.Data
{
    public partial class Item_rates
    {
        public long CompanyId { get; set; }
        public decimal? discount_percentage { get; set; }
        public bool Enable { get; set; }
        public decimal? ex_vat { get; set; }
        public long Id { get; set; }
        public long ItemId { get; set; }
        public long Item_Id { get; set; }
        [Dapper.NotMapped] public long item_id { get => Item_Id; set => Item_Id = value; }
        public long Key { get; set; }
        public decimal? LSQty { get; set; }
        public decimal? MarkUp { get; set; }
        [Dapper.NotMapped] public decimal? markup { get => MarkUp; set => MarkUp = value; }
        public string MarkUpPer { get; set; }
        public decimal? Mrp { get; set; }
        public decimal? Pdis { get; set; }
        public long Price_Id { get; set; }
        public long PriceId { get; set; }
        public string PriceName { get; set; }
        public decimal? Rate { get; set; }
        [Dapper.NotMapped] public decimal? rate { get => Rate; set => Rate = value; }
        public decimal? tax_type { get; set; }
        public decimal Value { get; set; }
        public decimal? WSQty { get; set; }
        public decimal? Whsrate { get; set; }
        public decimal? actual_rate { get; set; }
        public long astid { get; set; }
        public long cat_id { get; set; }
        public decimal? discount { get; set; }
        public decimal? discount_amount { get; set; }
        public decimal? discount_rate { get; set; }
        public string hsn_code { get; set; }
        public bool is_tax1 { get; set; }
        public long item_rate_id { get; set; }
        public long itm_groups_id { get; set; }
        public long link_inv_id { get; set; }
        public decimal margin { get; set; }
        public decimal? prate { get; set; }
        public long proj_id { get; set; }
        public long rate_id { get; set; }
        public string rate_name { get; set; }
        public decimal? retail_price { get; set; }
        public decimal? selling_price { get; set; }
        /// <summary>The rate as the sale reads it (selling_rate): the Rate the items screen and the bulk update write.</summary>
        [Dapper.NotMapped] public decimal selling_rate { get => Rate ?? 0; set => Rate = value; }
        public decimal? selling_rate_with_tax { get; set; }
        public decimal? srate { get; set; }
        public long t_id { get; set; }
        public long tax_id { get; set; }
        public decimal? tax_information_1 { get; set; }
        public long tax_scheme_id { get; set; }
        public long u_id { get; set; }
        public long uom_conversion_scheme_id { get; set; }
        public decimal? wholesale_rate { get; set; }
        public decimal? wholesale_rate_vatinc { get; set; }
    }
}
