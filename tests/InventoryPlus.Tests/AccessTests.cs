using System;
using System.Threading;
using InventoryPlus.Library;
using Xunit;
using static Business.Data.Constants;

namespace InventoryPlus.Tests
{
    /// <summary>Access rights of the signed-in user, by role (the login window signs the user in to the thread's principal).</summary>
    public class AccessTests
    {
        private static CustomPrincipal SignIn(string roles)
        {
            var principal = new CustomPrincipal();
            Thread.CurrentPrincipal = principal;
            principal.Login($"7; 1; 2; clerk; clerk@example.com; en-GB; {DateTime.Now}; {roles}");
            return principal;
        }

        [Fact]
        public void RightsFollowTheUsersRoles()
        {
            SignIn("CheckLocal,SalesEntry");
            Assert.True(AccessControlService.Instance.IsGranted(AccessRights.CheckAll));
            Assert.True(AccessControlService.Instance.IsGranted(AccessRights.SalesEntry));
            Assert.False(AccessControlService.Instance.IsGranted(AccessRights.PurchaseControlAll));
        }

        [Fact]
        public void NoAccessRoleOverridesAdministrator()
        {
            Assert.True(SignIn("Administrator,NoAcceess").IsAdmin);
            Assert.False(AccessControlService.Instance.IsGranted(AccessRights.CheckAll));
        }

        [Fact]
        public void UserWithoutRolesIsNotSignedIn()
        {
            var principal = new CustomPrincipal();
            Assert.Throws<UnauthorizedAccessException>(() => principal.Login($"7; 1; 2; clerk; ; en-GB; {DateTime.Now}; "));
            Assert.False(principal.Identity.IsAuthenticated);
        }
    }
}
