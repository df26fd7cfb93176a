/*
 * Inherits all behaviour from GenericDataRepository for DP_AYARLAR, adding no members.
 */
using ObroBex.DAL.Models;
using ObroBex.DAL.Models.LogoModel;

namespace ObroBex.BLL
{
    public class AyarlarRepository : GenericDataRepository<DP_AYARLAR>
    {


    }
}
