// InventoryPlus entity / report row written from its callers (001, 007, 008): a property is a column of the table of this name.
using System;
using System.Collections.Generic;
using System.Collections.ObjectModel;

namespace Business.Data
{
    public partial class Discount_Coupon
    {
        public decimal? Amount { get; set; }
        public int BalanceType { get; set; }
        public bool ByOther { get; set; }
        public int CHP_Applicable_Months { get; set; }
        public string Code { get; set; }
        [Dapper.NotMapped] public string Coupon_Title { get => Title; set => Title = value; }
        // the code a sale looks the coupon up by is the name the coupon screen fills (dc_name)
        [Dapper.NotMapped] public string CouponCode { get => dc_name; set => dc_name = value; }
        public long CouponId { get; set; }
        // the coupon's type as its save reads it: the Coupon_Type the coupon screen's type list sets and the sale reads
        [Dapper.NotMapped] public Business.Data.Coupon_Type CouponType { get => (Business.Data.Coupon_Type)Coupon_Type; set => Coupon_Type = (int)value; }
        public string Coupon_Code { get; set; }
        public int Coupon_Type { get; set; }
        [Dapper.NotMapped] public int coupon_type { get => Coupon_Type; set => Coupon_Type = value; }
        public long Created_By_UserID { get; set; }
        public int Customer_Id { get; set; }
        public string DealName { get; set; }
        public bool DeleteStatus { get; set; }
        public string Description { get; set; }
        public long DiscCouponID { get; set; }
        public string DiscCouponIDName { get; set; }
        public long DiscountCoupon { get; set; }
        public List<Business.Data.Discount_Items> DiscountItems { get; set; } = new List<Business.Data.Discount_Items>();
        public decimal? DiscountOn { get; set; }
        public int DiscountType { get; set; }
        public decimal DiscountValue { get; set; }
        [Dapper.Key] public long Discount_Coupon_ID { get; set; }
        // the coupon's name, as the coupon screen fills it (dc_name)
        [Dapper.NotMapped] public string Discount_Coupon_Name { get => dc_name; set => dc_name = value; }
        public Business.Data.Discount_ItemsCollection Discount_Items { get; set; } = new Business.Data.Discount_ItemsCollection();
        public static Business.Data.Discount_Coupon Empty { get; set; }
        public DateTime? EndDate { get; set; }
        public int Expires_In_Months { get; set; }
        public long Id { get; set; }
        public bool IsDeleted { get; set; }
        public long LastEdit_By_UserID { get; set; }
        public DateTime? LastEdit_Date_Time { get; set; }
        public long Location_Id { get; set; }
        public bool Loyalty_Programs { get; set; }
        public decimal? MaxDiscount { get; set; }
        // the uses a sale allows (-1: no limit), in all and per customer: the coupon screen's Times and Times per user
        [Dapper.NotMapped] public int MaxUsage { get => coupon_can_be_used; set => coupon_can_be_used = value; }
        [Dapper.NotMapped] public int MaxUsageByCustomer { get => coupon_can_be_used_by_user; set => coupon_can_be_used_by_user = value; }
        public decimal? MinPurchase { get; set; }
        public DateTime? Post_Date_Time { get; set; }
        public bool Post_Status { get; set; }
        public DateTime? StartDate { get; set; }
        public bool Temporary_Customer { get; set; }
        public string Title { get; set; }
        public int UsageCount { get; set; }
        public int active { get; set; }
        public int coupon_can_be_used { get; set; }
        public int coupon_can_be_used_by_user { get; set; }
        public decimal coupon_value { get; set; }
        // the coupon screen tells a saved coupon by dc_id: its key
        [Dapper.NotMapped] public long dc_id { get => Discount_Coupon_ID; set => Discount_Coupon_ID = value; }
        public string dc_name { get; set; }
        public decimal? discount_amount_on { get; set; }
        public decimal? discount_type_on { get; set; }
        public long? loyalty_program_sub_id { get; set; }
        public long sales_number { get; set; }
        public decimal? selDiscountCouponType { get; set; }
        public decimal total_discount { get; set; }
        public decimal total_max_discount { get; set; }
        public int type_of_discount { get; set; }
        public decimal? variable_percent { get; set; }
    }
}
