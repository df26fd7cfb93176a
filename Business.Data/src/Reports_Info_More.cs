// InventoryPlus entity / report row written from its callers (001, 007, 008): a property is a column of the table of this name.
using System;
using System.Collections.Generic;
using System.Collections.ObjectModel;

namespace Business.Data
{
    public partial class Reports_Info_More
    {
        public long? Created_By { get; set; }
        public DateTime? Created_On { get; set; }
        public byte[] Data { get; set; }
        public byte[] ImageEmbedded { get; set; }
        public long InventoryReports_ID { get; set; }
        public DateTime? Last_Updated_By { get; set; }
        public string Name { get; set; }
        [Dapper.Key] public long Report_Info_Id { get; set; }
        public long Report_Info_More_Id { get; set; }
        public long Report_Key { get; set; }
    }
}
