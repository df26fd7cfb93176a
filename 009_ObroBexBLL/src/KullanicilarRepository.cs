/*
 * Inherits all behaviour from GenericDataRepository for DP_KULLANICI, adding no members.
 */
using ObroBex.DAL.Models;

namespace ObroBex.BLL
{
    public class KullanicilarRepository : GenericDataRepository<DP_KULLANICI>
    {


    }
}
