/*
 * Inherits all behaviour from GenericDataRepository for DP_VARLIK, adding no members.
 */
using ObroBex.DAL.Models;

namespace ObroBex.BLL
{
    public class VarliklarRepository : GenericDataRepository<DP_VARLIK>
    {


    }
}
