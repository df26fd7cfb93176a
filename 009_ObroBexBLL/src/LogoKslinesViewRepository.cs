/*
 * Typed LOGO_KSLINES repository; it adds only a parameterless constructor over
 * GenericLogoDataRepository.
 */
using ObroBex.DAL.Models.LogoModel;

namespace ObroBex.BLL
{
    public class LogoKslinesViewRepository : GenericLogoDataRepository<LOGO_KSLINES>
    {
        public LogoKslinesViewRepository() : base()
        {

        }
    }
}
