/*
 * Inherits all behaviour from GenericLogoDataRepository for LOGO_EARCHIVEDET, adding no members.
 */
using ObroBex.DAL.Models;
using ObroBex.DAL.Models.LogoModel;

namespace ObroBex.BLL
{
    public class EarchiveRepository : GenericLogoDataRepository<LOGO_EARCHIVEDET>
    {


    }
}
