// InventoryPlus entity / report row written from its callers (001, 007, 008): a property is a column of the table of this name.
using System;
using System.Collections.Generic;
using System.Collections.ObjectModel;

namespace Business.Data
{
    public partial class Profit_Loss
    {
        public string AccountName { get; set; }
        public string AccountNameCredit { get; set; }
        public decimal? Amount { get; set; }
        public decimal? AmountCredit { get; set; }
        public string Code { get; set; }
        public decimal? CodeCredit { get; set; }
        public decimal? DebitIndirectExp { get; set; }
        public decimal? DebitIndirectInc { get; set; }
        public decimal? DebitOpening { get; set; }
        public string Deleted { get; set; }
        public string Description { get; set; }
        public decimal? DescriptionCredit { get; set; }
        public string Direct_exp_Header { get; set; }
        public string Direct_inc_Header { get; set; }
        public long Expenses { get; set; }
        public string Indirect_exp_Header { get; set; }
        public long Indirect_exp_Ledger { get; set; }
        public string Indirect_inc_Header { get; set; }
        public long Indirect_inc_Ledger { get; set; }
        public string Nominal { get; set; }
        public decimal? NominalCredit { get; set; }
        public string Sales_account { get; set; }
        public decimal? Sales_amount { get; set; }
        public string account { get; set; }
        public decimal? opening_balance { get; set; }
    }
}
