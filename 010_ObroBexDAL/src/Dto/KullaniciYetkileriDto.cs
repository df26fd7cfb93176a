/*
 * Permissions parsed from a user's JSON; a new instance means not admin.
 */
namespace ObroBex.DAL.Dto
{
    public class KullaniciYetkileriDto
    {
        public bool IsAdmin { get; set; }
    }
}
