/*
 * Inherits all behaviour from GenericDataRepository for DPV_Grouplar, adding no members.
 */
using ObroBex.DAL.Models;

namespace ObroBex.BLL
{
    public class GroupRepository : GenericDataRepository<DPV_Grouplar>
    {


    }
}
