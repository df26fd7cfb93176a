// InventoryPlus entity / report row written from its callers (001, 007, 008): a property is a column of the table of this name.
using System;
using System.Collections.Generic;
using System.Collections.ObjectModel;

namespace Business.Data
{
    public partial class FieldList
    {
        public string fieldName { get; set; }
        [Dapper.NotMapped] public string FieldName { get => fieldName; set => fieldName = value; }
        public string FileHeaderFieldName { get; set; }
        public long fieldId { get; set; }
    }
}
