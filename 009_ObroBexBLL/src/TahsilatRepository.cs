/*
 * Inherits all behaviour from GenericDataRepository for DP_TAHSILATLAR, adding no members.
 */
using ObroBex.DAL.Models;

namespace ObroBex.BLL
{
    public class TahsilatRepository : GenericDataRepository<DP_TAHSILATLAR>
    {


    }
}
