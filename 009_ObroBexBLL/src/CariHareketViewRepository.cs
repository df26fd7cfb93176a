using ObroBex.DAL;

using ObroBex.DAL.Models;

namespace ObroBex.BLL
{
    /// <summary>
    /// Typed repository over DPV_CARI_HAREKETLER, bound to the ObroBexModel context through
    /// GenericDataRepository.
    /// </summary>
    public class CariHareketViewRepository : GenericDataRepository<DPV_CARI_HAREKETLER>
    {
        public CariHareketViewRepository() : base()
        {

        }
    }
}
