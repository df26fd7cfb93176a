// Members 007's code calls that no file of the first commit defines, written from their callers (names, parameter
// and result types from the calling code; "sites" name the callers). Where the callers do not show the logic the
// member keeps a default body (auto-property, default result); resource texts go through ResourceText (the key).
// OWN:Business.Data.Common.Session   sites: 
namespace Business.Data.Common {
partial class Session {
    internal static dynamic CurrentUser { get; set; }   // ServiceManager.cs:37
}
}
// OWN:Session   sites: 
partial class Session {
    internal ActiveBranchGroup ActiveBranch { get; set; } = new ActiveBranchGroup();   // SyncService.cs:92
    public partial class ActiveBranchGroup {
        public dynamic ID { get; set; }
    }
    internal static dynamic AppName { get; set; }   // CouponMasterDlg.xaml.cs:81, CouponMasterDlg.xaml.cs:222, CouponMasterDlg.xaml.cs:240
    internal dynamic CategoryCodeOne { get; set; }   // FinancialYearWizard.xaml.cs:657, FinancialYearWizard.xaml.cs:1115
    internal dynamic CategoryCodeTwo { get; set; }   // FinancialYearWizard.xaml.cs:656, FinancialYearWizard.xaml.cs:1114
    internal dynamic CentralTraderId { get; set; }   // FinancialYearWizard.xaml.cs:658, FinancialYearWizard.xaml.cs:1116
    internal CompanyGroup Company { get; set; } = new CompanyGroup();   // FinancialYearWizard.xaml.cs:50, FinancialYearWizard.xaml.cs:59, FinancialYearWizard.xaml.cs:61
    public partial class CompanyGroup {
        public dynamic CompanyName { get; set; }
        public bool DatabaseIsCompresssed { get; set; }
        public string DatabaseNewFyPath { get; set; }
        public string DatabasePath { get; set; }
        public bool ShowBatchNo { get; set; }
    }
    internal CurrentBranchGroup CurrentBranch { get; set; } = new CurrentBranchGroup();   // CouponMasterDlg.xaml.cs:63, CouponMasterDlg.xaml.cs:64, CouponMasterDlg.xaml.cs:414
    public partial class CurrentBranchGroup {
        public string currency { get; set; }
    }
    internal long CurrentBranchId { get; set; }   // SyncService.cs:185, SyncService.cs:195
    internal long CustomerKey { get; set; }   // FinancialYearWizard.xaml.cs:779, FinancialYearWizard.xaml.cs:1204
    internal System.Collections.IEnumerable Departments { get; set; }   // CouponMasterDlg.xaml.cs:356
    internal System.DateTime FinancialPeriodFrom { get; set; }   // SyncService.cs:191
    internal System.DateTime FinancialPeriodTo { get; set; }   // SyncService.cs:94, SyncService.cs:192, SyncService.cs:236
    // the company signed in to: the open company
    internal static dynamic LoginCompany => global::GlobalProperty.CompanyId;   // LocationsViewModel.cs:184, LocationsViewModel.cs:260, LocationsViewModel.cs:312
    internal static dynamic SelectedCompany { get; set; }   // LocationsViewModel.cs:139
    internal ServerGroup Server { get; set; } = new ServerGroup();   // ReportingServiceClient.cs:70, ReportingServiceClient.cs:70
    public partial class ServerGroup {
        public string Address { get; set; }
        public dynamic Port { get; set; }
    }
    internal dynamic TraderBranchId { get; set; }   // FinancialYearWizard.xaml.cs:659, FinancialYearWizard.xaml.cs:1117
    internal void TranslateChoiceList(System.Collections.Generic.List<Business.Data.ChoiceList> intervales) { }   // SchedulingViewModel.cs:149
}
