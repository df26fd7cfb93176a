/*
 * Inherits all behaviour from GenericDataRepository for DPV_TAHSILATLAR, adding no members.
 */
using ObroBex.DAL.Models;

namespace ObroBex.BLL
{
    public class TahsilatlarViewRepository : GenericDataRepository<DPV_TAHSILATLAR>
    {


    }
}
