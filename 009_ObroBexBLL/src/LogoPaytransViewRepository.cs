/*
 * Typed LOGO_PAYTRANS repository; all query and write members come from GenericLogoDataRepository.
 */
using ObroBex.DAL.Models.LogoModel;

namespace ObroBex.BLL
{
    public class LogoPaytransViewRepository : GenericLogoDataRepository<LOGO_PAYTRANS>
    {
        public LogoPaytransViewRepository() : base()
        {

        }
    }
}
