// InventoryPlus entity / report row written from its callers (001, 007, 008): a property is a column of the table of this name.
using System;
using System.Collections.Generic;
using System.Collections.ObjectModel;

namespace Business.Data
{
    public partial class Locations
    {
        public long BranchKey { get; set; }
        public int DefaultLocation { get; set; }
        public string Default_Expense_Head { get; set; }
        public string DisplayName { get; set; }
        public long Id { get; set; }
        [Dapper.NotMapped] public int ID { get; set; }
        public bool IsDeleted { get; set; }
        public long Lid { get; set; }
        public long LocId { get; set; }
        public string Location { get; set; }
        /// <summary>The location's key as the stock pages and the location-name lookup read it.</summary>
        [Dapper.NotMapped] public long LocationId { get => Locations_ID; set => Locations_ID = value; }
        [Dapper.NotMapped] public long LocationID { get => LocationId; set => LocationId = value; }
        public long Location_id { get; set; }
        public string Location_name { get; set; }
        /// <summary>The location's id as the screens know it: its key.</summary>
        [Dapper.NotMapped] public long LocationsID { get => Locations_ID; set => Locations_ID = value; }
        [Dapper.NotMapped] public long LocationsKey { get => Locations_ID; set => Locations_ID = value; }
        [Dapper.Key] public long Locations_ID { get; set; }
        public string ModifyBy { get; set; }
        public DateTime? ModifyDate { get; set; }
        public string Name { get; set; }
        public long ObjId { get; set; }
        public string PrintName { get; set; }
        public string Status { get; set; }
        public long department_id { get; set; }
        public string department_name { get; set; }
    }
}
