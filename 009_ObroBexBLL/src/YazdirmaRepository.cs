/*
 * Inherits all behaviour from GenericDataRepository for DP_YAZDIRMA, adding no members.
 */
using ObroBex.DAL.Models;

namespace ObroBex.BLL
{
    public class YazdirmaRepository : GenericDataRepository<DP_YAZDIRMA>
    {


    }
}
