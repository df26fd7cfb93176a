// Members 007's code calls that no file of the first commit defines, written from their callers (names, parameter
// and result types from the calling code; "sites" name the callers). Where the callers do not show the logic the
// member keeps a default body (auto-property, default result); resource texts go through ResourceText (the key).
// OWN:InventoryPlus.Library.ReportScheduler   sites: 
namespace InventoryPlus.Library {
partial class ReportScheduler {
    public globalstringsGroup globalstrings { get; set; } = new globalstringsGroup();   // ReportScheduler.cs:160
    public partial class globalstringsGroup {
        public StringsGroup Strings { get; set; } = new StringsGroup();
        public partial class StringsGroup {
            public dynamic E50518 { get; set; }
        }
    }
    public static SystemParameterSaverGroup SystemParameterSaver { get; set; } = new SystemParameterSaverGroup();   // ScheduledJobRegistry.cs:24
    public partial class SystemParameterSaverGroup {
        public System.DateTime? LastRunTime { get; set; }
    }
}
}
