/*
 * Inherits all behaviour from GenericDataRepository for DP_SIPARIS_HAREKETLERI, adding no members.
 */
using ObroBex.DAL.Models;

namespace ObroBex.BLL
{
    public class SiparisHareketRepository : GenericDataRepository<DP_SIPARIS_HAREKETLERI>
    {
        
    }
}
