// InventoryPlus entity / report row written from its callers (001, 007, 008): a property is a column of the table of this name.
using System;
using System.Collections.Generic;
using System.Collections.ObjectModel;

namespace Business.Data
{
    public partial class Item_uom
    {
        public string Bar_Code { get; set; }
        [Dapper.NotMapped] public string bar_code { get => Bar_Code; set => Bar_Code = value; }
        public string Barcode { get; set; }
        [Dapper.NotMapped] public string barcode { get => Barcode; set => Barcode = value; }
        public decimal? Base_Conversion_Qty { get; set; }
        public long base_uom_id { get; set; }
        [Dapper.NotMapped] public long Base_Uom_Id { get => base_uom_id; set => base_uom_id = value; }
        public long CompositeUnit { get; set; }
        public decimal Conversion { get; set; }
        public decimal? Conversion_Pur_Qty { get; set; }
        public decimal? Conversion_Qty { get; set; }
        public decimal? cost { get; set; }
        public string Flag { get; set; }
        public long Id { get; set; }
        public long ItemId { get; set; }
        public long Item_Id { get; set; }
        [Dapper.NotMapped] public long item_id { get => Item_Id; set => Item_Id = value; }
        public long Item_Ref_Id { get; set; }
        public long Key { get; set; }
        public decimal? MRP { get; set; }
        public string Pur_Uom_Id { get; set; }
        public decimal? Qty { get; set; }
        [Dapper.NotMapped] public decimal? qty { get => Qty; set => Qty = value; }
        public long SizeId { get; set; }
        public int StockUnit { get; set; }
        public long uom_id { get; set; }
        [Dapper.NotMapped] public long UOM_Id { get => uom_id; set => uom_id = value; }
        [Dapper.NotMapped] public long Uom_Id { get => uom_id; set => uom_id = value; }
        public string UOM_Name { get; set; }
        public long UTypeId { get; set; }
        public long UnitOfMeasureId { get; set; }
        public decimal? UnitValue { get; set; }
        [Dapper.NotMapped] public Business.Data.Unit_type Unit_type { get; set; }
        [Dapper.NotMapped] public long unit_type { get; set; }
        public string Unit_type_Code { get; set; }
        public long UomId { get; set; }
        public int base_result { get; set; }
        public long base_unit_id { get; set; }
        public long base_unit_uom_id { get; set; }
        public decimal? conversion_factor { get; set; }
        public long conversion_uom { get; set; }
        public decimal converter { get; set; }
        public decimal? factor { get; set; }
        public long item_UOM { get; set; }
        public decimal? item_cost { get; set; }
        public decimal item_qty { get; set; }
        public long link_inv_id { get; set; }
        public decimal? price_conversion_factor { get; set; }
        public string q_unit { get; set; }
        public decimal? quantity { get; set; }
        public decimal? sell_qty { get; set; }
        public long sell_unit_type { get; set; }
        public decimal? selling_price { get; set; }
        public long u_id { get; set; }
        public string u_name { get; set; }
        public bool u_type { get; set; }
        public string u_unitname { get; set; }
        public long unit { get; set; }
        public long unit_type_id { get; set; }
        public long uom { get; set; }
        public decimal uom_conv { get; set; }
        public long uom_item_uom { get; set; }
        public decimal uom_qty { get; set; }
    }
}
