// Members 007's code calls that no file of the first commit defines, written from their callers (names, parameter
// and result types from the calling code; "sites" name the callers). Where the callers do not show the logic the
// member keeps a default body (auto-property, default result); resource texts go through ResourceText (the key).
// OWN:InvPlusDBProvider.InvDBProvider   sites: 
namespace InvPlusDBProvider {
partial class InvDBProvider {
    // a new, unopened connection to the company database (the one database the program has), for the caller to open and dispose
    internal static System.Data.IDbConnection GetNewConnection(dynamic inventoryPlusDB) => InvPlusDbHelper.Instance.GetNewConnection();   // RepositoryService.TaxEmailSmsPayment.cs:35, RepositoryService.TaxEmailSmsPayment.cs:140, RepositoryService.TaxEmailSmsPayment.cs:189
}
}
