// InventoryPlus entity / report row written from its callers (001, 007, 008): a property is a column of the table of this name.
using System;
using System.Collections.Generic;
using System.Collections.ObjectModel;

namespace Business.Data
{
    public partial class BusinessDataSet
    {
        public List<Business.Data.Brokerage> BrokerColl { get; set; } = new List<Business.Data.Brokerage>();
        public List<Business.Data.Brokerage> Brokerage { get; set; }
        public List<Business.Data.Brokerage> Brokers { get; set; } = new List<Business.Data.Brokerage>();
        public List<Business.Data.Customer_Master> CustomerMasterColl { get; set; }
        public List<Business.Data.Discount_Coupon> DiscountCouponColl { get; set; }
        public List<Business.Data.Discount_Coupon> Discount_Coupon { get; set; } = new List<Business.Data.Discount_Coupon>();
    }
}
