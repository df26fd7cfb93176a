// InventoryPlus entity / report row written from its callers (001, 007, 008): a property is a column of the table of this name.
using System;
using System.Collections.Generic;
using System.Collections.ObjectModel;

namespace Business.Data
{
    public partial class sales_quicklink
    {
        public string Account_GUID { get; set; }
        public string Name { get; set; }
        public byte[] PictureFile { get; set; }
        public long QuicklinkId { get; set; }
        public DateTime created_at { get; set; }
        public string created_by { get; set; }
        public long salesquicklink_itemsid { get; set; }
        public string salesquicklink_name { get; set; }
    }
}
