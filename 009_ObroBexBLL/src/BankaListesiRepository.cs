/*
 * Inherits all behaviour from GenericDataRepository for DPV_BANKALISTESI, adding no members.
 */
using ObroBex.DAL.Models;

namespace ObroBex.BLL
{
    public class BankaListesiRepository : GenericDataRepository<DPV_BANKALISTESI>
    {


    }
}
