// InventoryPlus entity / report row written from its callers (001, 007, 008): a property is a column of the table of this name.
using System;
using System.Collections.Generic;
using System.Collections.ObjectModel;

namespace Business.Data
{
    public partial class BackupRestoreDetails
    {
        public DateTime? BackupSetFinishDateTimeUTC { get; set; }
        public string DatabaseType { get; set; }
        [Dapper.NotMapped] public string File_name { get => FileName; set => FileName = value; }
        public string FileName { get; set; }
        public string InventoryCompany { get; set; }
        public DateTime? ModifiedDate { get; set; }
        public string Path { get; set; }
    }
}
