/*
 * Inherits all behaviour from GenericDataRepository for DPV_CARILER, adding no members.
 */
using ObroBex.DAL.Models;

namespace ObroBex.BLL
{
    public class CarilerViewRepository : GenericDataRepository<DPV_CARILER>
    {


    }
}
