// InventoryPlus entity / report row written from its callers (001, 007, 008): a property is a column of the table of this name.
using System;
using System.Collections.Generic;
using System.Collections.ObjectModel;

namespace Business.Data
{
    public partial class Coupon_Type
    {
        public static int Amount { get; set; }
        public static int Percent { get; set; }
        public static int PercentageType { get; set; }
        public static string PromotionCoupon { get; set; }
        public static string RedeemOnTakeAway { get; set; }
        public static int Scheme { get; set; }
    }
}
