/*
 * Inherits all behaviour from GenericDataRepository for DP_STOK_EK_BARKOD, adding no members.
 */
using ObroBex.DAL.Models;

namespace ObroBex.BLL
{
    public class StokKartEkBarkodRepository : GenericDataRepository<DP_STOK_EK_BARKOD>
    {
        
    }
}
