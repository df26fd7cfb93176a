/*
 * Inherits all behaviour from GenericDataRepository for DP_RESTORAN_URUNLERI, adding no members.
 */
using ObroBex.DAL.Models;

namespace ObroBex.BLL
{
    public class RestoranUrunleriRepository : GenericDataRepository<DP_RESTORAN_URUNLERI>
    {


    }
}
