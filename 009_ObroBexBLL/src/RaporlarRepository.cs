/*
 * Inherits all behaviour from GenericDataRepository for DP_RAPOR, adding no members.
 */
using ObroBex.DAL.Models;

namespace ObroBex.BLL
{
    public class RaporlarRepository : GenericDataRepository<DP_RAPOR>
    {


    }
}
