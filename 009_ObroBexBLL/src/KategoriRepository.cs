/*
 * Inherits all behaviour from GenericDataRepository for DP_KATEGORI, adding no members.
 */
using ObroBex.DAL.Models;

namespace ObroBex.BLL
{
    public class KategoriRepository : GenericDataRepository<DP_KATEGORI>
    {


    }
}
