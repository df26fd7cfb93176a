// InventoryPlus entity / report row written from its callers (001, 007, 008): a property is a column of the table of this name.
using System;
using System.Collections.Generic;
using System.Collections.ObjectModel;

namespace Business.Data
{
    public partial class BOM_Details
    {
        /// <summary>The line's bill is BOM_FK (BOMItemsViewModel); the save, the stock journal and the work orders
        /// name it BOMID, BOMId and BOM_Id.</summary>
        [Dapper.NotMapped] public long BOMID { get => BOM_FK; set => BOM_FK = value; }
        [Dapper.NotMapped] public long BOMId { get => BOM_FK; set => BOM_FK = value; }
        public long BOM_FK { get; set; }
        [Dapper.NotMapped] public long BOM_Id { get => BOM_FK; set => BOM_FK = value; }
        public long BOM_Type { get; set; }
        public string BatchCode { get; set; }
        public bool IsDestination { get; set; }
        public long ItemCode { get; set; }
        /// <summary>The line's place in its list (the bill's lines are read back in this order).</summary>
        public long LocationOrder { get; set; }
        public long Item_Id { get; set; }
        public long Quantity { get; set; }
        public string Remarks { get; set; }
        public int Value_Type { get; set; }
    }
}
