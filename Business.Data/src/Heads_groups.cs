// InventoryPlus entity / report row written from its callers (001, 007, 008): a property is a column of the table of this name.
using System;
using System.Collections.Generic;
using System.Collections.ObjectModel;

namespace Business.Data
{
    public partial class Heads_groups
    {
        public string group_name { get; set; }
        [Dapper.NotMapped] public string Group_name { get => group_name; set => group_name = value; }
        public long ID { get; set; }
        [Dapper.NotMapped] public long Id { get; set; }
        public string head { get; set; }
        public long head_id { get; set; }
        public string sub_head_groups { get; set; }
    }
}
