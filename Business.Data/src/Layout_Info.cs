// InventoryPlus entity / report row written from its callers (001, 007, 008): a property is a column of the table of this name.
using System;
using System.Collections.Generic;
using System.Collections.ObjectModel;

namespace Business.Data
{
    public partial class Layout_Info
    {
        public string Company_GUID { get; set; }
        public byte[] CustomLayout { get; set; }
        public long FormId { get; set; }
        public int FormName { get; set; }
        public long Form_ID { get; set; }
        public long Host_Id { get; set; }
        public DateTime? LastUpdated { get; set; }
        public byte[] layout_content { get; set; }
        [Dapper.NotMapped] public long layout_Id { get => Layout_ID; set => Layout_ID = value; }
        public byte[] LayoutData { get; set; }
        public byte[] LayoutInfo { get; set; }
        public byte[] LayoutInfoData { get; set; }
        public int LayoutType { get; set; }
        public string Layout_Data { get; set; }
        public long Layout_ID { get; set; }
        public long Lid { get; set; }
        public byte[] PurchaseLayout { get; set; }
        public long ReportId { get; set; }
        public int ScreenType { get; set; }
        public string Style_Name { get; set; }
        public string Trans_type { get; set; }
        public long branch_id { get; set; }
        public int layout_type { get; set; }
    }
}
