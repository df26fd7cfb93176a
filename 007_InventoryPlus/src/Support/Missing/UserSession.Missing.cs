// Members 007's code calls that no file of the first commit defines, written from their callers (names, parameter
// and result types from the calling code; "sites" name the callers). Where the callers do not show the logic the
// member keeps a default body (auto-property, default result); resource texts go through ResourceText (the key).
// OWN:UserSession   sites: 
partial class UserSession {
    public static CurrentGroup Current { get; set; } = new CurrentGroup();   // Voucher.cs:58, Voucher.cs:59, Voucher.cs:677
    public partial class CurrentGroup {
        public long CreditorsGroupId { get; set; }
        public long DebtorsGroupId { get; set; }
        public System.DateTime? FinancialYearEnd { get; set; }
        public System.DateTime? FinancialYearStart { get; set; }
        // the branch chosen for the session (MainViewModel.LoadBranch), the open company, and the branch the program works in now
        public long BranchId { get; set; }
        public long CompanyId => SessionState.Current.CompanyId;
        public BranchGroup Branch => new BranchGroup { Id = InventoryPlus.Library.Utility.Instance.GetSelectedBranchId() };
        public partial class BranchGroup {
            public long Id { get; set; }
        }
    }
}
