/*
 * Holds the user name and password sent for a login.
 */
namespace ObroBex.DAL.Dto
{
    public class LoginRequestDto
    {
        public string KullaniciAdi { get; set; }
        public string Sifre { get; set; }
    }
}
