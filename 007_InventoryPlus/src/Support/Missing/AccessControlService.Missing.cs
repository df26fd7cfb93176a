// Members 007's code calls that no file of the first commit defines, written from their callers (names, parameter
// and result types from the calling code; "sites" name the callers). Where the callers do not show the logic the
// member keeps a default body (auto-property, default result); resource texts go through ResourceText (the key).
// OWN:InventoryPlus.Library.AccessControlService   sites: 
namespace InventoryPlus.Library {
partial class AccessControlService {
    internal string CompanyId { get; set; }   // Utility.Reports.cs:32, Utility.Reports.cs:34
    // the signed-in user (this run's principal)
    internal LoggedUserGroup LoggedUser => new LoggedUserGroup { Id = (System.Threading.Thread.CurrentPrincipal as CustomPrincipal)?.UserId ?? 0 };   // HeadsDlg.xaml.cs:153
    public partial class LoggedUserGroup {
        public long Id { get; set; }
    }
    internal void Validate(bool arg0) { }   // SalesTransaction.xaml.cs:210, SalesTransaction.xaml.cs:217
}
}
