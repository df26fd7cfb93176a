/*
 * Inherits all behaviour from GenericDataRepository for DP_CARILER, adding no members.
 */
using ObroBex.DAL.Models;

namespace ObroBex.BLL
{
    public class CariKartRepository : GenericDataRepository<DP_CARILER>
    {


    }
}
