/*
 * Inherits all behaviour from GenericDataRepository for DP_FIS_HAREKETLERI, adding no members.
 */
using ObroBex.DAL.Models;

namespace ObroBex.BLL
{
    public class FisHareketleriRepository : GenericDataRepository<DP_FIS_HAREKETLERI>
    {


    }
}
