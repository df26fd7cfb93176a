// InventoryPlus entity / report row written from its callers (001, 007, 008): a property is a column of the table of this name.
using System;
using System.Collections.Generic;
using System.Collections.ObjectModel;

namespace Business.Data
{
    public partial class Item_Bundle
    {
        public long Bill_Sequence { get; set; }
        public List<Business.Data.Item_Bundle_Details> BundleDetails { get; set; } = new List<Business.Data.Item_Bundle_Details>();
        public List<Business.Data.Item_Bundle_Details> Bundle_Details { get; set; } = new List<Business.Data.Item_Bundle_Details>();
        public string BundleName { get; set; }
        public long? CreatedBy { get; set; }
        public DateTime? CreatedDate { get; set; }
        public List<Business.Data.Item_Bundle_Details> Details { get; set; } = new List<Business.Data.Item_Bundle_Details>();
        public long Id { get; set; }
        public bool IsDeleted { get; set; }
        public List<Business.Data.Item_Bundle_Details> ItemBundleDetails { get; set; } = new List<Business.Data.Item_Bundle_Details>();
        public List<Business.Data.Item_Bundle_Details> Item_Bundle_Details { get; set; } = new List<Business.Data.Item_Bundle_Details>();
        [Dapper.NotMapped] public List<Business.Data.Item_Bundle_Details> item_bundle_details { get => Item_Bundle_Details; set => Item_Bundle_Details = value; }
        public long Item_Bundle_SysId { get; set; }
        public long? ModifiedBy { get; set; }
        public DateTime? ModifiedDate { get; set; }
        public string Name { get; set; }
        public long bundle_id { get; set; }
        public string bundle_name { get; set; }
        public bool is_deleted { get; set; }
    }
}
