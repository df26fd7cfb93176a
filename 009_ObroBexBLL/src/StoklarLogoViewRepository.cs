using ObroBex.DAL;
using ObroBex.DAL.Models.LogoView;


namespace ObroBex.BLL
{
   /// <summary>
   /// Typed repository over OBROBEX_STOKLAR; every member is inherited from
   /// GenericLogoDataRepository.
   /// </summary>
   public class StoklarLogoViewRepository : GenericLogoDataRepository<OBROBEX_STOKLAR>
    {
        public StoklarLogoViewRepository() : base()
        {

        }
    }
}
