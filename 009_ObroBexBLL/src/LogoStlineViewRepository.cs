/*
 * Typed LOGO_STLINE repository; it relies entirely on GenericLogoDataRepository's inherited
 * members.
 */
using ObroBex.DAL.Models.LogoModel;

namespace ObroBex.BLL
{
    public class LogoStlineViewRepository : GenericLogoDataRepository<LOGO_STLINE> 
    { 
        public LogoStlineViewRepository() : base()
        {

        }
    }
}
