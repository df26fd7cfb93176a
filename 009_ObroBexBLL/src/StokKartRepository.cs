/*
 * Inherits all behaviour from GenericDataRepository for DP_STOKLAR, adding no members.
 */
using ObroBex.DAL.Models;

namespace ObroBex.BLL
{
    public class StokKartRepository : GenericDataRepository<DP_STOKLAR>
    {
        
    }
}
