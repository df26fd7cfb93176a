// InventoryPlus entity / report row written from its callers (001, 007, 008): a property is a column of the table of this name.
using System;
using System.Collections.Generic;
using System.Collections.ObjectModel;

namespace Business.Data
{
    public partial class Sales_Header_Ledger
    {
        public decimal CardReceived { get; set; }
        public decimal? CashReceived { get; set; }
        public long? Cashier { get; set; }
        [Dapper.NotMapped] public Business.Data.Users CashierUser { get; set; }
        public string Change { get; set; }
        public long CounterId { get; set; }
        public long? CreatedUser { get; set; }
        [Dapper.NotMapped] public Business.Data.Users CreatedUserUser { get; set; }
        public DateTime? Date { get; set; }
        public long Id { get; set; }
        public long InvoiceNumber { get; set; }
        public string Payment_Mode { get; set; }
        public List<Business.Data.Sales_payment> Sales_payments_Ledger { get; set; } = new List<Business.Data.Sales_payment>();
    }
}
