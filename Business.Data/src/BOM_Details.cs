// InventoryPlus entity / report row written from its callers (001, 007, 008): a property is a column of the table of this name.
using System;
using System.Collections.Generic;
using System.Collections.ObjectModel;

namespace Business.Data
{
    public partial class BOM_Details
    {
        public long BOMID { get; set; }
        [Dapper.NotMapped] public long BOMId { get => BOMID; set => BOMID = value; }
        public long BOM_FK { get; set; }
        public long BOM_Id { get; set; }
        public long BOM_Type { get; set; }
        public string BatchCode { get; set; }
        public bool IsDestination { get; set; }
        public long ItemCode { get; set; }
        public long Item_Id { get; set; }
        public long Quantity { get; set; }
        public string Remarks { get; set; }
        public int Value_Type { get; set; }
    }
}
