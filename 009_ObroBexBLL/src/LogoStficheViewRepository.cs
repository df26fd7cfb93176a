/*
 * Typed LOGO_STFICHE repository; it declares no members beyond GenericLogoDataRepository's own.
 */
using ObroBex.DAL;
using ObroBex.DAL.Models.LogoModel;

namespace ObroBex.BLL
{
   public class LogoStficheViewRepository : GenericLogoDataRepository<LOGO_STFICHE>
    {
        public LogoStficheViewRepository() : base()
        {

        }
    }
}
