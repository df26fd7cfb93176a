/*
 * Inherits all behaviour from GenericDataRepository for DPV_MARKALAR, adding no members.
 */
using ObroBex.DAL.Models;

namespace ObroBex.BLL
{
    public class MarkalarRepository : GenericDataRepository<DPV_MARKALAR>
    {
      


    }
}
