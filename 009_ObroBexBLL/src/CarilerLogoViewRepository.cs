using ObroBex.DAL;
using ObroBex.DAL.Models.LogoView;

namespace ObroBex.BLL
{
    /// <summary>
    /// Typed repository over OBROBEX_CARILER; all query and write members come from
    /// GenericLogoDataRepository.
    /// </summary>
    public class CarilerLogoViewRepository : GenericLogoDataRepository<OBROBEX_CARILER>
    {
        public CarilerLogoViewRepository()
        {

        }
    }
}
