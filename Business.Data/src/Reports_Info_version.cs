// InventoryPlus entity / report row written from its callers (001, 007, 008): a property is a column of the table of this name.
using System;
using System.Collections.Generic;
using System.Collections.ObjectModel;

namespace Business.Data
{
    public partial class Reports_Info_version
    {
        public DateTime? Last_Issued_Date { get; set; }
        public string Report_Data { get; set; }
        public long Report_Details_Id { get; set; }
        public string Report_Name { get; set; }
        public int Version_Type { get; set; }
    }
}
