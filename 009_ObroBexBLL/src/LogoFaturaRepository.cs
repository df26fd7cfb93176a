/*
 * Typed LOGO_INVOICE repository; it inherits all members from GenericLogoDataRepository.
 */
using ObroBex.DAL.Models.LogoModel;

namespace ObroBex.BLL
{
    public class LogoFaturaRepository : GenericLogoDataRepository<LOGO_INVOICE>
    {
        public LogoFaturaRepository() : base() { }
    }
}
