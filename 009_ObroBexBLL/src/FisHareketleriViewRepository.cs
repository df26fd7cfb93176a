/*
 * Inherits all behaviour from GenericDataRepository for DPV_FIS_HAREKETLERI, adding no members.
 */
using ObroBex.DAL.Models;

namespace ObroBex.BLL
{
    public class FisHareketleriViewRepository : GenericDataRepository<DPV_FIS_HAREKETLERI>
    {


    }
}
