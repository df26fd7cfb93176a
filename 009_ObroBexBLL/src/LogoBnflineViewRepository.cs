/*
 * Typed LOGO_BNFLINE repository; all members are inherited from GenericLogoDataRepository
 * unchanged.
 */
using ObroBex.DAL.Models.LogoModel;

namespace ObroBex.BLL
{
    public class LogoBnflineViewRepository : GenericLogoDataRepository<LOGO_BNFLINE>
    {
        public LogoBnflineViewRepository() : base()
        {

        }
    }
}
