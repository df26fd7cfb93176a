/*
 * Inherits all behaviour from GenericDataRepository for DPV_STOKLAR, adding no members.
 */
using ObroBex.DAL.Models;

namespace ObroBex.BLL
{
    public class StoklarViewRepository : GenericDataRepository<DPV_STOKLAR>
    {


    }
}
