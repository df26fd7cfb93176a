// InventoryPlus entity / report row written from its callers (001, 007, 008): a property is a column of the table of this name.
using System;
using System.Collections.Generic;
using System.Collections.ObjectModel;

namespace Business.Data
{
    public partial class Branch_Info
    {
        [Dapper.NotMapped] public long Branch_Id { get => BranchID; set => BranchID = value; }
        [Dapper.Key] public long BranchID { get; set; }
        [Dapper.NotMapped] public long BranchId { get => BranchID; set => BranchID = value; }
        public List<Business.Data.Branch_Locations> BranchLocations { get; set; } = new List<Business.Data.Branch_Locations>();
        public string BranchName { get; set; }
        public long Branch_InfoKey { get; set; }
        public string Branch_InfoKeys { get; set; }
        public List<Business.Data.Branch_Locations> Branch_Locations_GridDataSource { get; set; } = new List<Business.Data.Branch_Locations>();
        public string FileName { get; set; }
        public long Id { get; set; }
        [Dapper.NotMapped] public long id { get => Id; set => Id = value; }
        [Dapper.NotMapped] public long ID { get => Id; set => Id = value; }
        public long LocationKey { get; set; }
        public string ModifyBy { get; set; }
        public DateTime? ModifyDate { get; set; }
        public string Name { get; set; }
        [Dapper.NotMapped] public string NAME { get => Name; set => Name = value; }
        [Dapper.NotMapped] public string name { get => Name; set => Name = value; }
        public string SRN { get; set; }
        public string syncCode { get; set; }
        public string SyncFolders { get; set; }
        public string TRANGUID { get; set; }
    }
}
