// InventoryPlus entity / report row written from its callers (001, 007, 008): a property is a column of the table of this name.
using System;
using System.Collections.Generic;
using System.Collections.ObjectModel;

namespace Business.Data
{
    public partial class Users
    {
        public string arad { get; set; }
        public long BranchId { get; set; }
        public long Branch_Id { get; set; }
        public long? CreatedBy { get; set; }
        public DateTime? CreatedDate { get; set; }
        public long Default_Loc_Id { get; set; }
        public string Email { get; set; }
        public int ExpenseApproval { get; set; }
        // the user's key (Users_ID) under the names the screens (Id) and the sign-in (oid) use
        [Dapper.NotMapped] public long Id { get => Users_ID; set => Users_ID = value; }
        [Dapper.NotMapped] public long ID { get => Users_ID; set => Users_ID = value; }
        public int IsActive { get; set; }
        public string Language { get; set; }
        public string LanguageCode { get; set; }
        public string LocalCulture { get; set; }
        public long? ModifiedBy { get; set; }
        public DateTime? ModifiedDate { get; set; }
        public int MonthlyExpiry { get; set; }
        public string Nickname { get; set; }
        public string Password { get; set; }
        public int PurchaseOrderApproval { get; set; }
        public List<Business.Data.UsersRole> Roles { get; set; } = new List<Business.Data.UsersRole>();
        public string SecurityQuesId1 { get; set; }
        public string SecurityQuesId2 { get; set; }
        public string SecurityQuestion1 { get; set; }
        public string SecurityQuestion2 { get; set; }
        [Dapper.NotMapped] public string SelectedTheme { get => ThemeName; set => ThemeName = value; }
        public string ThemeName { get; set; }
        [Dapper.NotMapped] public string User_name { get => UserName; set => UserName = value; }
        public string UserId { get; set; }
        public string UserName { get; set; }
        [Dapper.NotMapped] public string Username { get => UserName; set => UserName = value; }
        public List<Business.Data.UsersRole> UserRoles { get; set; } = new List<Business.Data.UsersRole>();
        public List<Business.Data.UsersRole> UsersRole { get; set; } = new List<Business.Data.UsersRole>();
        [Dapper.Key] public long Users_ID { get; set; }
        [Dapper.NotMapped] public long oid { get => Users_ID; set => Users_ID = value; }
        public long user_id { get; set; }
    }
}
