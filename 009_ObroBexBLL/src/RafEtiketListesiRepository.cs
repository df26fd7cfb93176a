/*
 * Inherits all behaviour from GenericDataRepository for DP_RAF_ETIKET_LISTESI, adding no members.
 */
using ObroBex.DAL.Models;

namespace ObroBex.BLL
{
    public class RafEtiketListesiRepository : GenericDataRepository<DP_RAF_ETIKET_LISTESI>
    {


    }
}
