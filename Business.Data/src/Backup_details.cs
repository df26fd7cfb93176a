// InventoryPlus entity / report row written from its callers (001, 007, 008): a property is a column of the table of this name.
using System;
using System.Collections.Generic;
using System.Collections.ObjectModel;

namespace Business.Data
{
    public partial class Backup_details
    {
        public string AutoDeleteOldBkp { get; set; }
        public bool? Auto_backup { get; set; }
        public string BackupLocation { get; set; }
        public string Backup_path { get; set; }
        public DateTime? BkpLastTimeDate { get; set; }
        public DateTime? Bkup_date { get; set; }
        public string Bkup_location { get; set; }
        public long CompanyId { get; set; }
        public string DbFilePath { get; set; }
        public string Folder_Name { get; set; }
        public long Id { get; set; }
        public bool? IsAutomaticBkpEnabled { get; set; }
        public bool Is_Active { get; set; }
        public string Server { get; set; }
    }
}
