/*
 * Checks a username and password against Users rows cached in a static list. On first use it loads
 * those rows and their roles from the database, then returns a User built from the match.
 * ResetUsers empties the cache, so the next AuthenticateUser call reloads everything.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Security.Authentication;
using System.Windows.Controls;
using Dapper;
using LocalResources;
using DevExpress.Xpf.Grid;
using DevExpress.Xpf.Grid.LookUp;
using DevExpress.Xpf.Editors.EditStrategy;
using DevExpress.Xpf.Editors;
using DevExpress.Data.Filtering;
using Microsoft.ApplicationInsights;
using Microsoft.ApplicationInsights.DataContracts;
using Business.Data.Common;
namespace InventoryPlus.Library
{
     class AuthenticationService : IAuthenticationService
    {
         static List<Business.Data.Users> _users = new List<Business.Data.Users>();
        public User AuthenticateUser(string username, string clearTextPassword)
        {
            // An empty cache triggers the load, so a database with no undeleted users is queried
            // again on every call.
            if (_users != null && _users.Count == 0)
            {
                _users = DBHelper.Instance.DbConnection.Query<Business.Data.Users>("select * from Users where is_deleted=0").ToList();
                foreach (Business.Data.Users user in _users)
                {
                    user.Roles = DBHelper.Instance.DbConnection.Query<Business.Data.UsersRole>("select * from UsersRole where UsersId=@UsersId", new { UsersId = user.Id }).ToList();
                }
            }
            // Usernames match after trimming and upper-casing both sides, so " admin" matches
            // "ADMIN"; passwords are only trimmed, so their case must match exactly.
            var found = _users.FirstOrDefault(u => u.Username.Trim().ToUpper().Equals(username.Trim().ToUpper()) && u.Password.Trim().Equals(clearTextPassword.Trim()));

            if (found == null)
            {
                throw new UnauthorizedAccessException("Access denied. Please provide valid credential.");
            }

            return new User(found.Id,found.Branch_Id,found.Default_Loc_Id,found.Username, found.Email, found.LocalCulture,
                found.Roles == null ? null : found.Roles.Select(s => s.Role).ToArray()
               );
        }
        public void ResetUsers()
        { _users = new List<Business.Data.Users>(); }
    }
}
