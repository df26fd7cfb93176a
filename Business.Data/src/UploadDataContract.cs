// InventoryPlus entity / report row written from its callers (001, 007, 008): a property is a column of the table of this name.
using System;
using System.Collections.Generic;
using System.Collections.ObjectModel;

namespace Business.Data
{
    public partial class UploadDataContract
    {
        public string ColumnHeader { get; set; }
        public long ColumnId { get; set; }
        public string ColumnName { get; set; }
        public string ColumnValue { get; set; }
        public string Data { get; set; }
        public string ExcelColumnNo { get; set; }
        public string ExcelColumnValue { get; set; }
        public string FieldIndex { get; set; }
        public string FieldName { get; set; }
        public string FileHeaderFieldName { get; set; }
        public string FileHeaderName { get; set; }
        public bool IsMandatory { get; set; }
        public bool IsRequired { get; set; }
        public int RecordIndex { get; set; }
        public int RowNo { get; set; }
        public long TemplateColumnId { get; set; }
        public string Value { get; set; }
    }
}
