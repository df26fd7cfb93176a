// InventoryPlus entity / report row written from its callers (001, 007, 008): a property is a column of the table of this name.
using System;
using System.Collections.Generic;
using System.Collections.ObjectModel;

namespace Business.Data
{
    public partial class FileTemplate
    {
        public string CreatedBy { get; set; }
        public string CreatedOn { get; set; }
        [Dapper.Key] public long FileTemplateId { get; set; }
        [Dapper.NotMapped] public long fileTemplateId { get => FileTemplateId; set => FileTemplateId = value; }
        public bool IsActive { get; set; }
        public string ModifiedBy { get; set; }
        public string ModifiedOn { get; set; }
        public int fileType { get; set; }
        public string Sheet_name { get; set; }
        public string templateName { get; set; }
    }
}
