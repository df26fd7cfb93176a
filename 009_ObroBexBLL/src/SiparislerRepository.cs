/*
 * Inherits all behaviour from GenericDataRepository for DP_SIPARIS, adding no members.
 */
using ObroBex.DAL.Models;

namespace ObroBex.BLL
{
    public class SiparislerRepository : GenericDataRepository<DP_SIPARIS>
    {


    }
}
