// InventoryPlus entity / report row written from its callers (001, 007, 008): a property is a column of the table of this name.
using System;
using System.Collections.Generic;
using System.Collections.ObjectModel;

namespace Business.Data
{
    public partial class BOM_Header
    {
        /// <summary>The bill's key is ID (BOMItemsViewModel, the delete SQL); the repository's save and ItemsBOM name it
        /// BOMID and Id.</summary>
        [Dapper.NotMapped] public long BOMID { get => ID; set => ID = value; }
        public long HD_ID { get; set; }
        public decimal HD_Qty { get; set; }
        [Dapper.Key] public long ID { get; set; }
        [Dapper.NotMapped] public long Id { get => ID; set => ID = value; }
        public List<Business.Data.BOM_Details> ItemDetails { get; set; } = new List<Business.Data.BOM_Details>();
        public DateTime? LastUpdate { get; set; }
        public List<Business.Data.BOM_Details> MaterialDetails { get; set; } = new List<Business.Data.BOM_Details>();
        public string Name { get; set; }
        public string OriginLoc_FK { get; set; }
        public bool Status { get; set; }
    }
}
