/*
 * Inherits all behaviour from GenericDataRepository for DP_BOLGE, adding no members.
 */
using ObroBex.DAL.Models;

namespace ObroBex.BLL
{
    public class BolgeRepository : GenericDataRepository<DP_BOLGE>
    {
    }
}
