/*
 * Inherits all behaviour from GenericDataRepository for DP_CALLERID, adding no members.
 */
using ObroBex.DAL.Models;

namespace ObroBex.BLL
{
    public class CallerIDRepository : GenericDataRepository<DP_CALLERID>
    {
    }
}
