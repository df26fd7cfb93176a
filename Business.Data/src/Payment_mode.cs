// InventoryPlus entity / report row written from its callers (001, 007, 008): a property is a column of the table of this name.
using System;
using System.Collections.Generic;
using System.Collections.ObjectModel;

namespace Business.Data
{
    public partial class Payment_mode
    {
        public string Description { get; set; }
        public long ID { get; set; }
        [Dapper.NotMapped] public long Id { get => ID; set => ID = value; }
        [Dapper.NotMapped] public long id { get => ID; set => ID = value; }
        public int Id_physical_stock { get; set; }
        public int Is_default { get; set; }
        public string ModifiedBy { get; set; }
        public string Name { get; set; }
        [Dapper.NotMapped] public string Payment_mode_name { get => Name; set => Name = value; }
        [Dapper.Key] public long PaymentModeId { get; set; }
        public long Payment_mode_id { get; set; }
        public string Payment_type { get; set; }
        public long head_id { get; set; }
        public bool is_cash_mode { get; set; }
    }
}
