/*
 * Inherits all behaviour from GenericDataRepository for DPV_BIRIMLER, adding no members.
 */
using ObroBex.DAL.Models;

namespace ObroBex.BLL
{
    public class BirimlerRepository : GenericDataRepository<DPV_BIRIMLER>
    {


    }
}
