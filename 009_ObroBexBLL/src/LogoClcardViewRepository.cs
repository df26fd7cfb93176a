/*
 * Typed LOGO_CLCARD repository; it adds nothing beyond GenericLogoDataRepository's members.
 */
using ObroBex.DAL.Models.LogoModel;

namespace ObroBex.BLL
{
    public class LogoClcardViewRepository : GenericLogoDataRepository<LOGO_CLCARD>
    {
        public LogoClcardViewRepository() : base()
        {

        }
    }
}
