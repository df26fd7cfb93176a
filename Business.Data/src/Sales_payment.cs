// InventoryPlus entity / report row written from its callers (001, 007, 008): a property is a column of the table of this name.
using System;
using System.Collections.Generic;
using System.Collections.ObjectModel;

namespace Business.Data
{
    public partial class Sales_payment
    {
        public decimal? Amount { get; set; }
        public decimal? Amount_payment { get; set; }
        public decimal? Cash_Recd { get; set; }
        public decimal? ChangeTheBalance { get; set; }
        public long? Head { get; set; }
        public bool IsReceipt { get; set; }
        public decimal? PaidAmt { get; set; }
        public long Pay_Mode_Id { get; set; }
        public long PaymentModeID { get; set; }
        public string Payment_Mode { get; set; }
        public string Payment_Type { get; set; }
        public long Payment_id { get; set; }
        public decimal? Receive_amt { get; set; }
        public decimal? credit { get; set; }
        public decimal? credit_payment_mode_index { get; set; }
        public DateTime? dateAdded { get; set; }
        public decimal paid { get; set; }
        public decimal paidamount { get; set; }
        public decimal? ReceivedAmt { get; set; }
    }
}
