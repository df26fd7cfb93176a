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

            var rolesDict = RepositoryServiceRouter.Instance.GetUsersRole(StringJoiner.UsersRoleWhere("oid", String.Join(",", _usersDB.Select(u => u.oid)), "")).ToList().GroupBy(r => r.User_Id).ToDictionary(g => g.Key, g => g.ToList());

            foreach (var user in _usersDB)
            {
                if (rolesDict.TryGetValue(user.oid, out var roles))
                {
                    user.UserRoles = roles;
                }
                else
                {
                    user.UserRoles = new List<UsersRole>();
                }
            }
        }
        var user2 = _usersDB.FirstOrDefault(u => u.Username.Trim().ToLower() == username.Trim().ToLower() && u.Password == ClassUtils.FilterString(clearTextPassword));

        if (user2 == null)
            throw new System.Security.SecurityException("نام کاربری  یا کلمه عبور اشتباه است"); 

        return new UserSession(user2.oid, user2.Branch_Id,user2.Default_Loc_Id, user2.Username, user2.Email, user2.LocalCulture, user2.SelectedTheme, user2.arad, user2.UserRoles?.Select(s => s.RoleName)?.ToArray());


    }
    public void ClearUserCache()
    {
        _usersDB = new List<Users>();
    }

}
