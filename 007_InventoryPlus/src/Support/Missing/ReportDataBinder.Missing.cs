// Members 007's code calls that no file of the first commit defines, written from their callers (names, parameter
// and result types from the calling code; "sites" name the callers). Where the callers do not show the logic the
// member keeps a default body (auto-property, default result); resource texts go through ResourceText (the key).
// OWN:ReportDataBinder   sites: 
partial class ReportDataBinder {
    public etqGroup etq { get; set; } = new etqGroup();   // ReportDataBinder.cs:113
    public partial class etqGroup {
        public System.Collections.Generic.List<Business.Data.BarcodeReportList> agxq() => default;
    }
    public etyGroup ety { get; set; } = new etyGroup();   // ReportDataBinder.cs:124
    public partial class etyGroup {
        public void agyg(Business.Data.BarcodeReportList p0, string p1) { }
    }
    public etzGroup etz { get; set; } = new etzGroup();   // ReportDataBinder.cs:123
    public partial class etzGroup {
        public void agyi(Business.Data.BarcodeReportList p0, dynamic p1) { }
    }
    public euaGroup eua { get; set; } = new euaGroup();   // ReportDataBinder.cs:118
    public partial class euaGroup {
        public void agyk(Business.Data.BarcodeReportList p0, dynamic p1) { }
    }
    public eucGroup euc { get; set; } = new eucGroup();   // ReportDataBinder.cs:139
    public partial class eucGroup {
        public void agyo(Business.Data.BarcodeReportList p0, string p1) { }
    }
    public eueGroup eue { get; set; } = new eueGroup();   // ReportDataBinder.cs:140
    public partial class eueGroup {
        public void agys(Business.Data.BarcodeReportList p0, string p1) { }
    }
    public eumGroup eum { get; set; } = new eumGroup();   // ReportDataBinder.cs:116
    public partial class eumGroup {
        public Business.Data.BarcodeReportList agzi() => default;
    }
    public eupGroup eup { get; set; } = new eupGroup();   // ReportDataBinder.cs:138
    public partial class eupGroup {
        public void agzo(Business.Data.BarcodeReportList p0, dynamic p1) { }
    }
    public ewtGroup ewt { get; set; } = new ewtGroup();   // ReportDataBinder.cs:577
    public partial class ewtGroup {
        public dynamic ahdu() => default;
    }
    public exiGroup exi { get; set; } = new exiGroup();   // ReportDataBinder.cs:375
    public partial class exiGroup {
        public dynamic ahey() => default;
    }
    public eywGroup eyw { get; set; } = new eywGroup();   // ReportDataBinder.cs:298
    public partial class eywGroup {
        public dynamic ahia() => default;
    }
    public eztGroup ezt { get; set; } = new eztGroup();   // ReportDataBinder.cs:418
    public partial class eztGroup {
        public dynamic ahju() => default;
    }
    public ggkGroup ggk { get; set; } = new ggkGroup();   // ReportDataBinder.cs:688
    public partial class ggkGroup {
        public System.Collections.Generic.List<Business.Data.PrintWorkOrderDetails> ajwu() => default;
    }
    public ghwGroup ghw { get; set; } = new ghwGroup();   // ReportDataBinder.cs:501, ReportDataBinder.cs:539
    public partial class ghwGroup {
        public dynamic ajzs() => default;
    }
    public gkhGroup gkh { get; set; } = new gkhGroup();   // ReportDataBinder.cs:462
    public partial class gkhGroup {
        public dynamic akeo() => default;
    }
}
