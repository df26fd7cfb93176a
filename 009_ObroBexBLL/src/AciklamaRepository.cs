/*
 * Inherits all behaviour from GenericDataRepository for DP_ACIKLAMA, adding no members.
 */
using ObroBex.DAL.Models;

namespace ObroBex.BLL
{
    public class AciklamaRepository : GenericDataRepository<DP_ACIKLAMA>
    {
    }
}
