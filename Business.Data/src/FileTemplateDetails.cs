// InventoryPlus entity / report row written from its callers (001, 007, 008): a property is a column of the table of this name.
using System;
using System.Collections.Generic;
using System.Collections.ObjectModel;

namespace Business.Data
{
    public partial class FileTemplateDetails
    {
        public string columnName { get; set; }
        [Dapper.NotMapped] public string ColumnName { get => columnName; set => columnName = value; }
        public string CreatedBy { get; set; }
        public string CreatedOn { get; set; }
        public string DisplayName { get; set; }
        public string FieldIndex { get; set; }
        public string fieldName { get; set; }
        [Dapper.NotMapped] public string FieldName { get => fieldName; set => fieldName = value; }
        public string FileHeaderName { get; set; }
        public long FileTemplateDetailId { get; set; }
        public long FileTemplateId { get; set; }
        public bool IsActive { get; set; }
        public bool IsRequired { get; set; }
        public string ModifiedBy { get; set; }
        public string ModifiedOn { get; set; }
        public int RowNo { get; set; }
        public long fieldNbr { get; set; }
        public long s_No { get; set; }
        public string startindex { get; set; }
    }
}
