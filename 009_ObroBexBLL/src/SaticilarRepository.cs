/*
 * Inherits all behaviour from GenericDataRepository for DP_SATICILAR, adding no members.
 */
using ObroBex.DAL.Models;

namespace ObroBex.BLL
{
    public class SaticilarRepository : GenericDataRepository<DP_SATICILAR>
    {


    }
}
