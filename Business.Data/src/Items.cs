// InventoryPlus entity / report row written from its callers (001, 007, 008): a property is a column of the table of this name.
using System;
using System.Collections.Generic;
using System.Collections.ObjectModel;

namespace Business.Data
{
    public partial class Items
    {
        public string AdditionalInfo { get; set; }
        public bool Allow_negative_inventory { get; set; }
        public decimal? Alt_rate1 { get; set; }
        public decimal? Alt_rate2 { get; set; }
        public string AutoID { get; set; }
        public decimal? Avg_Cost { get; set; }
        public decimal? Balance_Value { get; set; }
        public string BarCode { get; set; }
        [Dapper.NotMapped] public string Barcode { get => BarCode; set => BarCode = value; }
        [Dapper.NotMapped] public string barcode { get => BarCode; set => BarCode = value; }
        public string Bar_Code { get; set; }
        public long BasicUnitId { get; set; }
        public long BranchId { get; set; }
        public long Brand { get; set; }
        [Dapper.NotMapped] public string brand { get; set; }
        public long brand_id { get; set; }
        [Dapper.NotMapped] public long Brand_Id { get => brand_id; set => brand_id = value; }
        public decimal? CalcTaxRate { get; set; }
        public long Categories { get; set; }
        public Business.Data.Item_Category Category { get; set; } = new Business.Data.Item_Category();
        [Dapper.NotMapped] public long? category { get => category_id; set => category_id = value; }
        [Dapper.NotMapped] public long Category_id { get => CategoryId; set => CategoryId = value; }
        public long CategoryId { get; set; }
        public decimal? Cess { get; set; }
        public Business.Data.Item_class Class { get; set; } = new Business.Data.Item_class();
        public string Code { get; set; }
        public long Color_Id { get; set; }
        public string Company { get; set; }
        public decimal? ConversionRate { get; set; }
        public decimal? Cost_Price { get; set; }
        [Dapper.NotMapped] public decimal? cost_price { get => Cost_Price; set => Cost_Price = value; }
        public int? CostingMethod { get; set; }
        public long? CreatedBy { get; set; }
        public DateTime? CreatedDate { get; set; }
        public decimal Current_stock { get; set; }
        [Dapper.NotMapped] public decimal current_stock { get => Current_stock; set => Current_stock = value; }
        public decimal? DefaultQty { get; set; }
        public decimal? DefaultQuantity { get; set; }
        public decimal? Default_Qty { get; set; }
        public long DepartmentId { get; set; }
        public long Department_id { get; set; }
        public string Description { get; set; }
        [Dapper.NotMapped] public string description { get => Description; set => Description = value; }
        public long Design_Id { get; set; }
        public string Details { get; set; }
        public string DisplayCode { get; set; }
        [Dapper.NotMapped] public bool? DisplayExpireDate { get => Display_Expire_Date; set => Display_Expire_Date = value ?? false; }
        public string DisplayName { get; set; }
        public bool Display_Expire_Date { get; set; }
        public decimal? ExRate { get; set; }
        public double FYValue { get; set; }
        public string FieldName { get; set; }
        public decimal? GovtSubsidy { get; set; }
        public decimal? GovtSubsidyPerc { get; set; }
        [Dapper.NotMapped] public long Group { get => Group_id; set => Group_id = value; }
        public long GroupCode { get; set; }
        public string GroupHead { get; set; }
        [Dapper.NotMapped] public long GroupId { get => Group_id; set => Group_id = value; }
        public bool GroupIsBulk { get; set; }
        public long GroupType { get; set; }
        public long Group_id { get; set; }
        [Dapper.NotMapped] public long group_id { get => Group_id; set => Group_id = value; }
        [Dapper.NotMapped] public long Group_ID { get => Group_id; set => Group_id = value; }
        public string HSN { get; set; }
        public string HSNCode { get; set; }
        [Dapper.NotMapped] public string HsnCode { get => HSNCode; set => HSNCode = value; }
        public string HSNCodes { get; set; }
        public string HSN_Code { get; set; }
        public long HasLocation { get; set; }
        [Dapper.Key] public long ID { get; set; }
        [Dapper.NotMapped] public long Id { get => ID; set => ID = value; }
        [Dapper.NotMapped] public long id { get => ID; set => ID = value; }
        public long IdInvItem { get; set; }
        public byte[] Image { get; set; }
        public bool IsCombineItem { get; set; }
        /// <summary>The item's delete mark as the items screen's Delete sets it (IsDeleted): is_deleted, which the items' cache (UpdateItemInCache) and the sync read and write.</summary>
        [Dapper.NotMapped] public bool IsDeleted { get => is_deleted; set => is_deleted = value; }
        public bool IsModified { get; set; }
        public bool IsProduction { get; set; }
        public bool IsSelected { get; set; }
        public int Is_Active { get; set; }
        public bool Is_Serial_tracking { get; set; }
        public string item_expiration_days { get; set; }
        public string ItemCode { get; set; }
        public string ItemEnglishName { get; set; }
        public Business.Data.Item_groups ItemGroup { get; set; }
        [Dapper.NotMapped] public long itemGroup { get; set; }
        /// <summary>The item's group as the items screen sets it (ItemGroupId) and its view model reads it (GroupId): Group_id.</summary>
        [Dapper.NotMapped] public long ItemGroupID { get => Group_id; set => Group_id = value; }
        [Dapper.NotMapped] public long ItemGroupId { get => ItemGroupID; set => ItemGroupID = value; }
        [Dapper.NotMapped] public long IG_id { get => ItemGroupID; set => ItemGroupID = value; }
        /// <summary>The item's group as the stock verification page and a sale's line read it (ItemGroup_id): Group_id.</summary>
        [Dapper.NotMapped] public long ItemGroup_id { get => Group_id; set => Group_id = value; }
        [Dapper.NotMapped] public long itemgroup_id { get => ItemGroup_id; set => ItemGroup_id = value; }
        /// <summary>The item's group as a sale's pick (ItemGrp) and a work order's (Item_Group_Id) look it up: Group_id.</summary>
        [Dapper.NotMapped] public long ItemGrp { get => Group_id; set => Group_id = value; }
        /// <summary>The item's key as the items screen tells a saved item by it (ItemId) and the estimation and the stock book read it: ID.</summary>
        [Dapper.NotMapped] public long ItemID { get => ID; set => ID = value; }
        [Dapper.NotMapped] public long ItemId { get => ItemID; set => ItemID = value; }
        public string ItemInfo { get; set; }
        /// <summary>The item's name as the items screen binds and checks it (ItemName): Name, which the view model, the provider and the stock pages read.</summary>
        [Dapper.NotMapped] public string ItemName { get => Name; set => Name = value; }
        [Dapper.NotMapped] public string itemname { get => ItemName; set => ItemName = value; }
        /// <summary>The rates as the items screen lists them (ItemRates) and the sync carries them (itemRates): the Item_Rates its view model fills and saves.</summary>
        [Dapper.NotMapped] public List<Business.Data.Item_rates> itemRates { get => Item_Rates; set => Item_Rates = value; }
        [Dapper.NotMapped] public List<Business.Data.Item_rates> ItemRates { get => Item_Rates; set => Item_Rates = value; }
        public string ItemSearchCode { get; set; }
        public string ItemSearchName { get; set; }
        public int ItemType { get; set; }
        public string ItemTypes1 { get; set; }
        public decimal? Item_AvgPurchasePrice { get; set; }
        public string Item_Barcode { get; set; }
        [Dapper.NotMapped] public string item_barcode { get => Item_Barcode; set => Item_Barcode = value; }
        public string Item_Code { get; set; }
        [Dapper.NotMapped] public string item_code { get => Item_Code; set => Item_Code = value; }
        [Dapper.NotMapped] public string Item_code { get => Item_Code; set => Item_Code = value; }
        public string Item_Color { get; set; }
        public decimal? Item_Cost_price { get; set; }
        public string Item_Description { get; set; }
        public DateTime? Item_Expiry_Date { get; set; }
        [Dapper.NotMapped] public Business.Data.Item_groups Item_Group { get; set; }
        [Dapper.NotMapped] public Business.Data.Item_groups Item_group { get; set; }
        [Dapper.NotMapped] public long item_group { get => Group_id; set => Group_id = value; }
        [Dapper.NotMapped] public long Item_Group_Id { get => Group_id; set => Group_id = value; }
        [Dapper.NotMapped] public long Item_group_id { get => Item_Group_Id; set => Item_Group_Id = value; }
        [Dapper.NotMapped] public long item_group_id { get => Item_Group_Id; set => Item_Group_Id = value; }
        public Business.Data.Item_groups Item_Groups { get; set; }
        [Dapper.NotMapped] public Business.Data.Item_groups Item_groups { get => Item_Groups; set => Item_Groups = value; }
        /// <summary>The item's group as the stock book's all-items extract reads it: Group_id.</summary>
        [Dapper.NotMapped] public long Item_GroupsId { get => Group_id; set => Group_id = value; }
        /// <summary>The item's id as the stock ledger and the order lines know it: its key (Item_Name is its Name).</summary>
        [Dapper.NotMapped] public long Item_Id { get => ID; set => ID = value; }
        [Dapper.NotMapped] public long Item_id { get => Item_Id; set => Item_Id = value; }
        [Dapper.NotMapped] public long item_id { get => Item_Id; set => Item_Id = value; }
        [Dapper.NotMapped] public long Item_ID { get => Item_Id; set => Item_Id = value; }
        public string Item_Image { get; set; }
        public bool Item_IsBatch { get; set; }
        [Dapper.NotMapped] public List<Business.Data.Item_uom> Item_Master_Units { get; set; } = new List<Business.Data.Item_uom>();
        public string Item_Masterbarcode { get; set; }
        public DateTime? Item_Mfd_Date { get; set; }
        public string Item_Model { get; set; }
        [Dapper.NotMapped] public string Item_Name { get => Name; set => Name = value; }
        [Dapper.NotMapped] public string Item_name { get => Item_Name; set => Item_Name = value; }
        [Dapper.NotMapped] public string item_name { get => Item_Name; set => Item_Name = value; }
        public string Item_Name_Local { get; set; }
        public string Item_Notes { get; set; }
        public string Item_Origin { get; set; }
        public string Item_Packing { get; set; }
        public long Item_Part_No { get; set; }
        public List<Business.Data.Item_rates> Item_Rates { get; set; } = new List<Business.Data.Item_rates>();
        [Dapper.NotMapped] public List<Business.Data.Item_rates> Item_rates { get => Item_Rates; set => Item_Rates = value; }
        [Dapper.NotMapped] public List<Business.Data.Item_rates> item_rates { get => Item_Rates; set => Item_Rates = value; }
        public Business.Data.Item_groups Item_Serial_No { get; set; }
        public string Item_Size { get; set; }
        public string Item_Specification { get; set; }
        public int Item_Type { get; set; }
        [Dapper.NotMapped] public int Item_type { get; set; }
        [Dapper.NotMapped] public int item_type { get => Item_Type; set => Item_Type = value; }
        public List<Business.Data.Item_uom> Item_UoM { get; set; } = new List<Business.Data.Item_uom>();
        [Dapper.NotMapped] public List<Business.Data.Item_uom> Item_uom { get => Item_UoM; set => Item_UoM = value; }
        [Dapper.NotMapped] public List<Business.Data.Item_uom> item_uom { get => Item_UoM; set => Item_UoM = value; }
        public string Item_Warranty { get; set; }
        public string Item_Weight { get; set; }
        public long? Item_category_id { get; set; }
        public decimal? Item_cost { get; set; }
        [Dapper.NotMapped] public decimal? item_cost { get => Item_cost; set => Item_cost = value; }
        public bool Item_service { get; set; }
        [Dapper.NotMapped] public Business.Data.Unit_type Item_unit { get; set; }
        public List<Business.Data.Item_uom> Item_units { get; set; } = new List<Business.Data.Item_uom>();
        public List<Business.Data.Item_uom> item_uoms { get; set; } = new List<Business.Data.Item_uom>();
        [Dapper.NotMapped] public List<Business.Data.Item_uom> Item_uoms { get => item_uoms; set => item_uoms = value; }
        public Business.Data.Item_groups ItemsGroup { get; set; }
        public long ItemsGroupId { get; set; }
        public Business.Data.Item_groups ItemsGroups { get; set; }
        public string Itm_Name { get; set; }
        public int Itm_Type { get; set; }
        public string KST { get; set; }
        public decimal? Last_Purchase_Rate { get; set; }
        public string LocalDescription { get; set; }
        public long Location_Id { get; set; }
        [Dapper.NotMapped] public long location_id { get => Location_Id; set => Location_Id = value; }
        public decimal? Loose_qty { get; set; }
        public decimal? MRP { get; set; }
        [Dapper.NotMapped] public decimal? mrp { get => MRP; set => MRP = value; }
        [Dapper.NotMapped] public decimal? Mrp { get => MRP; set => MRP = value; }
        public decimal? MRPPrice { get; set; }
        public decimal? MRPRate { get; set; }
        public decimal MinimumStock { get; set; }
        public Business.Data.Item_model Model { get; set; } = new Business.Data.Item_model();
        [Dapper.NotMapped] public string model { get => Model.Model_name; set => Model.Model_name = value; }
        public string ModelNo { get; set; }
        public long? ModifiedBy { get; set; }
        public DateTime? ModifiedDate { get; set; }
        public string Name { get; set; }
        [Dapper.NotMapped] public string name { get => Name; set => Name = value; }
        public decimal? OpeningQty { get; set; }
        public decimal? OpeningRate { get; set; }
        public decimal? Opening_Factor { get; set; }
        public decimal? Opening_Qty { get; set; }
        public List<Business.Data.Purchase_invoice> Opening_Stock { get; set; } = new List<Business.Data.Purchase_invoice>();
        public decimal? P_Rate { get; set; }
        public string Packing { get; set; }
        public decimal? PackingQuantity { get; set; }
        public string PartNo { get; set; }
        public string PartNumber { get; set; }
        public long Part_no { get; set; }
        [Dapper.NotMapped] public long part_no { get => Part_no; set => Part_no = value; }
        public long PartyID { get; set; }
        public decimal? PerTax { get; set; }
        public bool Per_Design_Rate { get; set; }
        public decimal? PreRate { get; set; }
        public int Precision { get; set; }
        public int PricingType { get; set; }
        public string PrintName { get; set; }
        public int ProductType { get; set; }
        public decimal? PurchasePrice { get; set; }
        public decimal? PurchaseRate { get; set; }
        public decimal? purchase_rate { get; set; }
        [Dapper.NotMapped] public decimal? Purchase_Rate { get => purchase_rate; set => purchase_rate = value; }
        public List<Business.Data.Purchase_invoice> Purchase_invoices { get; set; } = new List<Business.Data.Purchase_invoice>();
        public decimal? Qty { get; set; }
        public decimal? Quantity { get; set; }
        public string RackLocation { get; set; }
        public decimal? Rate { get; set; }
        public List<Business.Data.Item_rates> Rates { get; set; } = new List<Business.Data.Item_rates>();
        public short? Re_Order_Quantity { get; set; }
        public string Remarks { get; set; }
        public decimal? ReorderLevel { get; set; }
        public decimal? Reorder_Factor { get; set; }
        public decimal? Reorder_Level { get; set; }
        public decimal? RetailPrice { get; set; }
        [Dapper.NotMapped] public decimal? Sale_price { get => SalePrice; set => SalePrice = value; }
        [Dapper.NotMapped] public string saleitem_barcode { get => BarCode; set => BarCode = value; }
        [Dapper.NotMapped] public string saleitem_code { get => ItemCode; set => ItemCode = value; }
        [Dapper.NotMapped] public string saleitem_desc { get => Description; set => Description = value; }
        [Dapper.NotMapped] public string saleitem_name { get => ItemName; set => ItemName = value; }
        public string saleitem_spec_code { get; set; }
        public decimal? SalePrice { get; set; }
        public decimal? SalesPrice { get; set; }
        public decimal? SalesPriceInclusiveofTax { get; set; }
        public decimal? SalesRate { get; set; }
        public decimal? Sales_Price { get; set; }
        [Dapper.NotMapped] public long Searchable_Item_id { get => ID; set => ID = value; }
        public string Section { get; set; }
        public decimal Selling_Retail { get; set; }
        public decimal? selling_price { get; set; }
        [Dapper.NotMapped] public decimal? Selling_price { get => selling_price; set => selling_price = value; }
        public string SerialNo { get; set; }
        public string Short_code { get; set; }
        [Dapper.NotMapped] public short short_code { get; set; }
        public long Size_Id { get; set; }
        public decimal? Standard_rate { get; set; }
        public Business.Data.Item_state State { get; set; } = new Business.Data.Item_state();
        public long StateId { get; set; }
        public string Status { get; set; }
        public decimal Stock { get; set; }
        public decimal? StockQty { get; set; }
        public decimal? StockVal { get; set; }
        /// <summary>The opening-stock lines as the items screen sets them (Stock_Information): the purchase_invoice lines its save writes.</summary>
        [Dapper.NotMapped] public IEnumerable<Business.Data.Purchase_invoice> Stock_Information { get => purchase_invoice; set => purchase_invoice = new List<Business.Data.Purchase_invoice>(value); }
        public string Stock_item_name { get; set; }
        public Business.Data.Item_style Style { get; set; } = new Business.Data.Item_style();
        public long Style_Id { get; set; }
        public decimal? Tax { get; set; }
        public decimal? Tax1 { get; set; }
        public decimal? Tax_Percent { get; set; }
        public decimal? TaxationType { get; set; }
        public long UNIT_OF_MEASURE { get; set; }
        public long Uom_Id { get; set; }
        [Dapper.NotMapped] public long UOM_Id { get => Uom_Id; set => Uom_Id = value; }
        public string U_Name { get; set; }
        public long Unit { get; set; }
        [Dapper.NotMapped] public long unit { get => Unit; set => Unit = value; }
        public long UnitId { get; set; }
        [Dapper.NotMapped] public long UnitID { get => UnitId; set => UnitId = value; }
        public string UnitOfMeasureMain { get; set; }
        /// <summary>The item's unit as the items screen binds it (UnitTypeId): UnitId, which its view model and the provider read.</summary>
        [Dapper.NotMapped] public long UnitTypeId { get => UnitId; set => UnitId = value; }
        public long UnitType_Id { get; set; }
        public string Unit_Code { get; set; }
        public long Unit_id { get; set; }
        [Dapper.NotMapped] public long Unit_Id { get => Unit_id; set => Unit_id = value; }
        [Dapper.NotMapped] public long unit_id { get => Unit_id; set => Unit_id = value; }
        public string Unit_Name { get; set; }
        public decimal? Unit_price { get; set; }
        [Dapper.NotMapped] public Business.Data.Unit_type Unit_type { get; set; }
        [Dapper.NotMapped] public Business.Data.Unit_type Units { get; set; }
        public decimal UomId { get; set; }
        public List<Business.Data.Item_uom> Uoms { get; set; } = new List<Business.Data.Item_uom>();
        public decimal? WSP { get; set; }
        public decimal? WholesalePrice { get; set; }
        public decimal? WholesaleRate { get; set; }
        public decimal? actual_rate { get; set; }
        public bool additional_barcodegeneration { get; set; }
        public string alt_name { get; set; }
        public string auto_batch { get; set; }
        public long bank_ac_id { get; set; }
        public long baseuom { get; set; }
        public string brand_name { get; set; }
        public long? category_id { get; set; }
        public string color { get; set; }
        public string colour { get; set; }
        public decimal? cost { get; set; }
        public decimal? cost_per_unit { get; set; }
        public string custom_field10 { get; set; }
        public string custom_field14 { get; set; }
        public string custom_field15 { get; set; }
        public string custom_field17 { get; set; }
        public string custom_field18 { get; set; }
        public decimal? det_avg_cost { get; set; }
        public string exp_date_format { get; set; }
        public bool expiry_flag { get; set; }
        public string extra_attribute1 { get; set; }
        public string extra_attribute2 { get; set; }
        public string extra_attribute3 { get; set; }
        public string extra_attribute4 { get; set; }
        public string extra_attribute5 { get; set; }
        public string fiscal_year { get; set; }
        public long group__ { get; set; }
        public string hsnsac { get; set; }
        public long ig_id { get; set; }
        public string imei_no { get; set; }
        public bool is_deleted { get; set; }
        public int is_group { get; set; }
        public List<Business.Data.Item_uom> itemUom { get; set; } = new List<Business.Data.Item_uom>();
        public long? item_category { get; set; }
        public string item_code1 { get; set; }
        public long item_group_iden { get; set; }
        public long item_groups_id { get; set; }
        public long item_iden { get; set; }
        public long item_uom_iden { get; set; }
        /// <summary>The item's key under the name the items' cache (AddItemToCache) keys and lists them by.</summary>
        [Dapper.NotMapped] public long items_id { get => ID; set => ID = value; }
        public bool items_partsale { get; set; }
        public string itm { get; set; }
        public Business.Data.Item_groups itmGrp { get; set; }
        public long itm_groups_id { get; set; }
        // the item's key under the name 008 reads items and matches their rate rows by
        [Dapper.NotMapped] public long itm_id { get => ID; set => ID = value; }
        public long itmgrpId { get; set; }
        public string last_purchased_invoice_no { get; set; }
        public long ledger_id { get; set; }
        public decimal? listed_price { get; set; }
        public long locationid_ { get; set; }
        public string master_batch_id { get; set; }
        public string material { get; set; }
        public string note { get; set; }
        public string potency { get; set; }
        public Business.Data.Items printing_name { get; set; }
        public long? proj_id { get; set; }
        public decimal? pur_rate { get; set; }
        public decimal? purchase_cost { get; set; }
        public List<Business.Data.Purchase_invoice> purchase_invoice { get; set; } = new List<Business.Data.Purchase_invoice>();
        public string rack_no { get; set; }
        public string rate_key { get; set; }
        public decimal? retail_rate_excluding_tax { get; set; }
        public string s_ref_no { get; set; }
        public decimal? sale_price_mrp { get; set; }
        public string saleitem_idx { get; set; }
        public decimal? sales_rate { get; set; }
        public long sales_unit { get; set; }
        public int separate_inventory_flag { get; set; }
        public string size { get; set; }
        public decimal? standard_cost { get; set; }
        public string stockindate { get; set; }
        public string stockoutdate { get; set; }
        public long sttoGROUP { get; set; }
        public long trader_id { get; set; }
        public long u_id { get; set; }
        public long unit_type_id { get; set; }
        public long uom { get; set; }
        public string weight_kgs { get; set; }
        public decimal? weighted_average_cost { get; set; }
        public decimal? wholesale_rate { get; set; }
        public decimal? wholesale_rate_vatinc { get; set; }
    }
}
