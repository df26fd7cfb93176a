/*
 * Typed LOGO_CLFLINE repository; all of its behaviour comes from GenericLogoDataRepository
 * unchanged.
 */
using ObroBex.DAL.Models.LogoModel;

namespace ObroBex.BLL
{
    public class LogoClflineViewRepository : GenericLogoDataRepository<LOGO_CLFLINE>
    {
        public LogoClflineViewRepository() : base()
        {

        }
    }
}
