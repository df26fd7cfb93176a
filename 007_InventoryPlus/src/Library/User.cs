/*
 * Holds the authenticated user's ids, name, email, culture and role names, taken from constructor
 * arguments in that order; Roles can be null, as AuthenticationService passes null when the stored
 * user has no role list.
 */
using System;
using System.Security.Principal;
using System.Security.Authentication;
using System.Windows.Controls;

namespace InventoryPlus.Library
{
    class User
    {
        public User(long UserId,long branch_Id,long loc_id, String username, String email, String localCulture, String[] roles)
        {
            this.Id = UserId; this.Branch_Id = branch_Id;
            this.Default_Loc_Id = loc_id;
            this.Username = username;
            this.Email = email; this.LocalCulture = localCulture; this.Roles = roles;
        }
        public long Id { get; set; }
        public string Username { get; set; }
        public string Email { get; set; }
        public string LocalCulture { get; set; }
        public long Default_Loc_Id { get; set; }
        public long Branch_Id { get; set; }
        public string[] Roles { get; set; }
       
    }
}
