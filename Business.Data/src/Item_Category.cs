// InventoryPlus entity / report row written from its callers (001, 007, 008): a property is a column of the table of this name.
using System;
using System.Collections.Generic;
using System.Collections.ObjectModel;

namespace Business.Data
{
    public partial class Item_Category
    {
        public DateTime Added_At { get; set; }
        public long AssignedBranchId { get; set; }
        [Dapper.NotMapped] public long CategoryId { get => category_id; set => category_id = value; }
        /// <summary>The category's id as the screens know it: its key.</summary>
        [Dapper.NotMapped] public long Id { get => Item_Category_ID; set => Item_Category_ID = value; }
        public bool IsDeleted { get; set; }
        public string ItemCategory { get; set; }
        [Dapper.Key] public long Item_Category_ID { get; set; }
        [Dapper.NotMapped] public long item_category_id { get => Item_Category_ID; set => Item_Category_ID = value; }
        public long LeafNodeID { get; set; }
        public DateTime? ModifyDate { get; set; }
        public string Name { get; set; }
        [Dapper.NotMapped] public string name { get => Name; set => Name = value; }
        public long Number { get; set; }
        public long Parent_Id { get; set; }
        public string Print_Type { get; set; }
        public string Printer_name { get; set; }
        public long Store_ID { get; set; }
        public string Template_id { get; set; }
        public long category_id { get; set; }
        public string category_name { get; set; }
    }
}
