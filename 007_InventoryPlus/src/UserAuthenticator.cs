/*
 * Authenticates a login against a static in-memory user list that is loaded on first use. Users
 * come from the repository router, and their roles are fetched in one query over all user oids and
 * attached to each user. A user is then matched and turned into a UserSession. ClearUserCache
 * empties the list, so the next Authenticate call reloads it.
 */
using Business.Data;
using DevExpress.Xpo;
using Dapper;
using System;
using System.Collections.Generic;
using System.Linq;
using System.Security;

internal partial class UserAuthenticator : AuthenticatorBase
{
    private static List<Users> _usersDB = new List<Users>();

    public override UserSession Authenticate(string username, string clearTextPassword)
    {
        if (_usersDB == null || _usersDB.Count() == 0)
        {
            _usersDB = RepositoryServiceRouter.Instance.GetUsers( userWithoutPass()).ToList();

            // Grouping roles by User_Id lets each user's roles be found with one dictionary lookup
            // instead of a scan per user.
            var rolesDict = RepositoryServiceRouter.Instance.GetUsersRole(StringJoiner.UsersRoleWhere("oid", String.Join(",", _usersDB.Select(u => u.oid)), "")).ToList().GroupBy(r => r.User_Id).ToDictionary(g => g.Key, g => g.ToList());

            foreach (var user in _usersDB)
            {
                if (rolesDict.TryGetValue(user.oid, out var roles))
                {
                    user.UserRoles = roles;
                }
                else
                {
                    // Users with no roles get an empty list, so UserRoles is never null after
                    // loading.
                    user.UserRoles = new List<UsersRole>();
                }
            }
        }
        // Usernames match regardless of case and surrounding spaces, while the stored password
        // must equal the filtered input exactly.
        var matchingUser = _usersDB.FirstOrDefault(u => u.Username.Trim().ToLower() == username.Trim().ToLower() && u.Password == ClassUtils.FilterString(clearTextPassword));

        if (matchingUser == null)
            throw new System.Security.SecurityException("نام کاربری  یا کلمه عبور اشتباه است"); 

        return new UserSession(matchingUser.oid, matchingUser.Branch_Id,matchingUser.Default_Loc_Id, matchingUser.Username, matchingUser.Email, matchingUser.LocalCulture, matchingUser.SelectedTheme, matchingUser.arad, matchingUser.UserRoles?.Select(s => s.RoleName)?.ToArray());


    }
    public void ClearUserCache()
    {
        _usersDB = new List<Users>();
    }

}
