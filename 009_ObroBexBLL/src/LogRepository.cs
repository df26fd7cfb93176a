/*
 * Inherits all behaviour from GenericDataRepository for DP_LOG, adding no members.
 */
using ObroBex.DAL.Models;

namespace ObroBex.BLL
{
    public class LogRepository : GenericDataRepository<DP_LOG>
    {


    }
}
