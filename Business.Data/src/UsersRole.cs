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
        public string RoleName { get; set; }
        public string Roles { get; set; }
        public long User_Id { get; set; }
        public long Users_ID { get; set; }
    }
}
