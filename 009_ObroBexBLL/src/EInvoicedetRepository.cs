/*
 * Inherits all behaviour from GenericLogoDataRepository for LOGO_EINVOICEDET, adding no members.
 */
using ObroBex.DAL.Models;
using ObroBex.DAL.Models.LogoModel;

namespace ObroBex.BLL
{
    public class EInvoicedetRepository : GenericLogoDataRepository<LOGO_EINVOICEDET>
    {


    }
}
