// InventoryPlus entity / report row written from its callers (001, 007, 008): a property is a column of the table of this name.
using System;
using System.Collections.Generic;
using System.Collections.ObjectModel;

namespace Business.Data
{
    public partial class Custom_field_master
    {
        public long Cfid { get; set; }
        public int Cm_cnt { get; set; }
        public string Cm_name { get; set; }
        public int custom_field_no { get; set; }
        public string CustomFieldType { get; set; }
        public string CustomValues { get; set; }
        public string Custom_Field_Mask { get; set; }
        public bool Customers { get; set; }
        public string dimesion_name { get; set; }
        public long FieldId { get; set; }
        public string FieldLabel { get; set; }
        public string FieldValues { get; set; }
        public long field_id { get; set; }
        [Dapper.NotMapped] public int Field_ID { get; set; }
        public string Field_Label { get; set; }
        public long field_number { get; set; }
        [Dapper.NotMapped] public int Field_number { get; set; }
        public int Form_Type { get; set; }
        public short Head_transaction { get; set; }
        public bool Items { get; set; }
        public bool Journal_Details { get; set; }
        public string Master_type { get; set; }
        public string ModifiedBy { get; set; }
        public string ModifiedOn { get; set; }
        public string Module_code { get; set; }
        public string name { get; set; }
        [Dapper.NotMapped] public string Name { get => name; set => name = value; }
        public int ObjectType { get; set; }
        public short Page_defualt { get; set; }
        public bool Purchase_Details { get; set; }
        public bool Purchase_Header { get; set; }
        public bool Sales_Details { get; set; }
        public bool Sales_Header { get; set; }
        public bool? Status { get; set; }
        public string ValidationRegEx { get; set; }
        public long attribute_id { get; set; }
        public string cf_name { get; set; }
        public long cf_no { get; set; }
        public string clm_name { get; set; }
        public long custom_field_id { get; set; }
        public int customfield { get; set; }
        public string data_type { get; set; }
        public string default_value { get; set; }
        public string field_name { get; set; }
        public string fieldname { get; set; }
        public int pos { get; set; }
    }
}
