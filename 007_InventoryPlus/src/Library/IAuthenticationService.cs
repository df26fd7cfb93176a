/*
 * Declares a credentials check returning a User, plus a parameterless reset.
 */
namespace InventoryPlus.Library
{
    interface IAuthenticationService
    {
        User AuthenticateUser(string username, string password);
        void ResetUsers();
    }
}
