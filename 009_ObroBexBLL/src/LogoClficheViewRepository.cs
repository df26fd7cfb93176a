/*
 * Typed LOGO_CLFICHE repository; it inherits every query and write member from
 * GenericLogoDataRepository.
 */
using ObroBex.DAL.Models.LogoModel;

namespace ObroBex.BLL
{
    public class LogoClficheViewRepository : GenericLogoDataRepository<LOGO_CLFICHE>
    {
        public LogoClficheViewRepository() : base()
        {

        }
    }
}
