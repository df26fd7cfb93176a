// InventoryPlus entity / report row written from its callers (001, 007, 008): a property is a column of the table of this name.
using System;
using System.Collections.Generic;
using System.Collections.ObjectModel;

namespace Business.Data
{
    public partial class Item_groups
    {
        public bool Add_In_Invoice { get; set; }
        public bool AllowSeparateWeight { get; set; }
        public bool? Allow_negative_inventory { get; set; }
        public bool AskBatchDetails { get; set; }
        public bool? Batch { get; set; }
        public long BatchCounter { get; set; }
        public string BatchGenerationMode { get; set; }
        public string BatchNumbering { get; set; }
        public long BatchSequence { get; set; }
        public string Batch_Numbering { get; set; }
        public int Behavior { get; set; }
        public long Branch_Id { get; set; }
        public bool bulk { get; set; }
        public long Current_No { get; set; }
        public string custom_field_values { get; set; }
        public string description { get; set; }
        public string description_memo_text { get; set; }
        public string diamondtype { get; set; }
        public string Discount_perc { get; set; }
        public bool? DisplayExpireDate { get; set; }
        public bool Generate_Batch_Label { get; set; }
        [Dapper.NotMapped] public long Group_ID { get => Item_groups_ID; set => Item_groups_ID = value; }
        [Dapper.NotMapped] public long GroupId { get => Item_groups_ID; set => Item_groups_ID = value; }
        public string GroupName { get; set; }
        public long GroupState { get; set; }
        public long GroupType { get; set; }
        public string group_name { get; set; }
        [Dapper.NotMapped] public string Group_Name { get => group_name; set => group_name = value; }
        [Dapper.NotMapped] public string Group_name { get => group_name; set => group_name = value; }
        public int Group_Type { get; set; }
        [Dapper.NotMapped] public int group_type { get => Group_Type; set => Group_Type = value; }
        public string Grouping { get; set; }
        /// <summary>The group's key as the groups window keys a group (GrpId, sgi: edit or add, delete).</summary>
        [Dapper.NotMapped] public long GrpId { get => Item_groups_ID; set => Item_groups_ID = value; }
        public string HSNCode { get; set; }
        public bool HasAttributes { get; set; }
        public bool HasExpiry { get; set; }
        public bool Has_Attributes { get; set; }
        public bool? Has_Expirables { get; set; }
        public bool Has_Serial_Numbers { get; set; }
        /// <summary>The group's id as the screens and their statements know it: its key.</summary>
        [Dapper.NotMapped] public long Id { get => Item_groups_ID; set => Item_groups_ID = value; }
        [Dapper.NotMapped] public long id { get => Id; set => Id = value; }
        [Dapper.NotMapped] public long ID { get => Id; set => Id = value; }
        public bool is_hidden { get; set; }
        public bool IsActive { get; set; }
        public bool? IsBakery { get; set; }
        public bool IsBatchWise { get; set; }
        public bool IsDeleted { get; set; }
        public bool IsLot { get; set; }
        public bool IsProduction { get; set; }
        public bool Is_batch_item { get; set; }
        [Dapper.NotMapped] public long item_groups_id { get => Item_groups_ID; set => Item_groups_ID = value; }
        public string ItemGroupFields7 { get; set; }
        public long ItemGroupID { get; set; }
        /// <summary>The group's key as the stock book's all-items extract looks groups up by it.</summary>
        [Dapper.NotMapped] public long ItemGroupsId { get => Item_groups_ID; set => Item_groups_ID = value; }
        public int ItemType { get; set; }
        public string Item_Group_Code { get; set; }
        /// <summary>The group's key as the service calendar finds an item's group by it.</summary>
        [Dapper.NotMapped] public long Item_Group_Id { get => Item_groups_ID; set => Item_groups_ID = value; }
        public string Item_Group_Name { get; set; }
        /// <summary>The group's inventory type as the stock verification page reads it: sgi_stock_type, which the groups window writes.</summary>
        [Dapper.NotMapped] public int Item_Name { get => sgi_stock_type; set => sgi_stock_type = (short)value; }
        public int Item_type { get; set; }
        [Dapper.NotMapped] public int Item_Type { get; set; }
        [Dapper.Key] public long Item_groups_ID { get; set; }
        public long Last_Batch_Number { get; set; }
        [Dapper.NotMapped] public string Name { get => GroupName; set => GroupName = value; }
        public string PackingType { get; set; }
        public long Parent_Id { get; set; }
        public bool Per_Design_Rate { get; set; }
        public bool Per_Piece_Rate { get; set; }
        public string Perc_method { get; set; }
        public int Precision { get; set; }
        public int PricingType { get; set; }
        public bool RootId { get; set; }
        /// <summary>The group's selling price as the bulk update writes it (Selling_Price) and its dialog shows it (SellingPrice).</summary>
        [Dapper.NotMapped] public decimal? SellingPrice { get => Selling_Price; set => Selling_Price = value; }
        public decimal? Selling_Price { get; set; }
        public string Serial_No { get; set; }
        public string service_policy { get; set; }
        public string ServiceInterval { get; set; }
        public string Service_Category_id { get; set; }
        public string Service_Description { get; set; }
        public string Service_Duration { get; set; }
        public string Service_Intervals { get; set; }
        public string Service_Required_id { get; set; }
        public long Service_Type_Id { get; set; }
        public string Service_Types { get; set; }
        public int Service_status { get; set; }
        public string service_type { get; set; }
        [Dapper.NotMapped] public string Service_type { get => service_type; set => service_type = value; }
        public string Services { get; set; }
        public string Statuses { get; set; }
        public DateTime? Sync_Date { get; set; }
        public long User_Id { get; set; }
        public string attribute1_options { get; set; }
        public string attribute2_options { get; set; }
        public string attribute3_options { get; set; }
        public string attribute4_options { get; set; }
        public bool auto_batch_flag { get; set; }
        public bool bi_enable_attribute_generation { get; set; }
        public string brn_prefix { get; set; }
        public long company_id { get; set; }
        public string default_Status { get; set; }
        public bool? expiry_flag { get; set; }
        /// <summary>The group's key as the group cache finds, adds and updates groups by it (GetItemsGroupById).</summary>
        [Dapper.NotMapped] public long group_id { get => Item_groups_ID; set => Item_groups_ID = value; }
        public bool? has_expiry_date { get; set; }
        public bool has_serial_no { get; set; }
        public long ig_id { get; set; }
        public string ig_name { get; set; }
        public bool is_Service { get; set; }
        public bool is_above_cost_price { get; set; }
        public bool is_below_cost_price { get; set; }
        public long item_group_iden { get; set; }
        public bool? item_has_batch { get; set; }
        public bool item_has_expiry { get; set; }
        public bool item_has_serial_no { get; set; }
        public long item_last_serial { get; set; }
        public string item_serial_code { get; set; }
        public int item_type_id { get; set; }
        public long itm_group_id { get; set; }
        public string last_serial_number { get; set; }
        public string lot_no { get; set; }
        public string material_group_enum { get; set; }
        public bool mfd_flag { get; set; }
        public int separate_inventory_flag { get; set; }
        public string services { get; set; }
        public bool sg_auto_generation { get; set; }
        /// <summary>The group's name as the groups window writes it: GroupName, which the items screen lists.</summary>
        [Dapper.NotMapped] public string sg_name { get => GroupName; set => GroupName = value; }
        public string sg_owner { get; set; }
        [Dapper.NotMapped] public long sgi { get => Item_groups_ID; set => Item_groups_ID = value; }
        public bool sgi_allow_backorders { get; set; }
        public bool sgi_allow_membership { get; set; }
        public short sgi_stock_type { get; set; }
        public string ssg_attribute_format { get; set; }
        public string ssg_batch_format_code { get; set; }
        public string ssg_batch_prefix { get; set; }
        public int ssg_number_of_digits { get; set; }
        public decimal? ssg_product_batch_auto_generate_format_type { get; set; }
        public string ssg_service_label { get; set; }
        public string ssg_service_option_1 { get; set; }
        public string ssg_service_option_2 { get; set; }
        public string ssg_service_option_3 { get; set; }
        public string ssg_service_selection { get; set; }
        public string template { get; set; }
    }
}
