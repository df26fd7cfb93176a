/*
 * Inherits all behaviour from GenericDataRepository for DP_FIS_SABLON, adding no members.
 */
using ObroBex.DAL.Models;

namespace ObroBex.BLL
{
    public class FisSablonRepository : GenericDataRepository<DP_FIS_SABLON>
    {


    }
}
