// InventoryPlus entity / report row written from its callers (001, 007, 008): a property is a column of the table of this name.
using System;
using System.Collections.Generic;
using System.Collections.ObjectModel;

namespace Business.Data
{
    public partial class UsersRole
    {
        public string AccessRights { get; set; }
        public int EnumId { get; set; }
        public bool IsEnabled { get; set; }
        public bool IsSelected { get; set; }
        public string Role { get; set; }
        // the role is the AccessRights name the user holds (the users screen sets it, the sign-in reads it as RoleName)
        [Dapper.NotMapped] public string RoleName { get => AccessRights; set => AccessRights = value; }
        public string Roles { get; set; }
        // the user the role belongs to: SaveUser sets Users_ID, the sign-in groups by User_Id
        [Dapper.NotMapped] public long User_Id { get => Users_ID; set => Users_ID = value; }
        public long Users_ID { get; set; }
    }
}
