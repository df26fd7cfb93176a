/*
 * Inherits all behaviour from GenericDataRepository for DPV_MENSEI, adding no members.
 */
using ObroBex.DAL.Models;

namespace ObroBex.BLL
{
    public class MenseiRepository : GenericDataRepository<DPV_MENSEI>
    {


    }
}
