// InventoryPlus entity / report row written from its callers (001, 007, 008): a property is a column of the table of this name.
using System;
using System.Collections.Generic;
using System.Collections.ObjectModel;

namespace Business.Data
{
    public partial class Label_Info
    {
        public string CurrentBatchNumber { get; set; }
        public string DefaultText { get; set; }
        public string Default_Caption { get; set; }
        public string Default_Label { get; set; }
        public string Edited_Value { get; set; }
        public string Label_Value { get; set; }
        public string LabelKey { get; set; }
        public string LabelText { get; set; }
        public string Label_Caption { get; set; }
        public string Label_Text { get; set; }
        public string Label_code { get; set; }
        public long Label_no { get; set; }
        public string Lable_Name { get; set; }
        public long Lid { get; set; }
        public string Module { get; set; }
        public string ModuleName { get; set; }
        public string Name { get; set; }
        public string Printer_name { get; set; }
        public string source_name { get; set; }
        public int Visibility { get; set; }
        public int VoucherType { get; set; }
        public long label_type_id { get; set; }
        public string source1 { get; set; }
    }
}
