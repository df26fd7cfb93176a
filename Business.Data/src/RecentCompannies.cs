// InventoryPlus entity / report row written from its callers (001, 007, 008): a property is a column of the table of this name.
using System;
using System.Collections.Generic;
using System.Collections.ObjectModel;

namespace Business.Data
{
    public partial class RecentCompannies
    {
        public object[] CoAddress { get; set; }
        public string Company { get; set; }
        public string CompanyFullPath { get; set; }
        public string CompanyName { get; set; }
        public string CompanyPath { get; set; }
        public DateTime? DefaultByTime { get; set; }
        public string File { get; set; }
        public string FileName { get; set; }
        public string filePath { get; set; }
        [Dapper.NotMapped] public string FilePath { get => filePath; set => filePath = value; }
        public string FullPath { get; set; }
        public bool IsActive { get; set; }
        public bool IsDefault { get; set; }
        public object[] IsPasswordProtect { get; set; }
        public bool IsRegistered { get; set; }
        public DateTime? LastAccessDate { get; set; }
        public DateTime LastOpened { get; set; }
        public DateTime? LastUpdatedDate { get; set; }
        public DateTime? ModifiedDate { get; set; }
        public object[] OpenTime { get; set; }
        public string Port { get; set; }
        public string ServerName { get; set; }
        public object[] Type { get; set; }
    }
}
