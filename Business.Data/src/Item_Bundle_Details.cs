// InventoryPlus entity / report row written from its callers (001, 007, 008): a property is a column of the table of this name.
using System;
using System.Collections.Generic;
using System.Collections.ObjectModel;

namespace Business.Data
{
    public partial class Item_Bundle_Details
    {
        public long BundleItemId { get; set; }
        public decimal? BundleItemQuantity { get; set; }
        public long CategoryId { get; set; }
        public long ItemId { get; set; }
        public long Item_Bundle_Id { get; set; }
        public long Item_Bundle_SysId { get; set; }
        public long Item_Id { get; set; }
        public long Itm_id { get; set; }
        public long Price_List_Id { get; set; }
        public decimal? qty { get; set; }
        [Dapper.NotMapped] public decimal? Qty { get => qty; set => qty = value; }
        public int Quantity { get; set; }
        public int Status { get; set; }
        public long menuId { get; set; }
        public long rtl_item { get; set; }
    }
}
