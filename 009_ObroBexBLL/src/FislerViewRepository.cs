/*
 * Inherits all behaviour from GenericDataRepository for DPV_FISLER, adding no members.
 */
using ObroBex.DAL.Models;

namespace ObroBex.BLL
{
    public class FislerViewRepository : GenericDataRepository<DPV_FISLER>
    {


    }
}
