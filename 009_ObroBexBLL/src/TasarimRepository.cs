/*
 * Inherits all behaviour from GenericDataRepository for DP_TASARIM, adding no members.
 */
using ObroBex.DAL.Models;

namespace ObroBex.BLL
{
    public class TasarimRepository : GenericDataRepository<DP_TASARIM>
    {
      

    }
}
