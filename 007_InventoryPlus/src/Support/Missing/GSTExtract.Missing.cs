// Members 007's code calls that no file of the first commit defines, written from their callers (names, parameter
// and result types from the calling code; "sites" name the callers). Where the callers do not show the logic the
// member keeps a default body (auto-property, default result); resource texts go through ResourceText (the key).
// OWN:InventoryPlus.Views.Others.GSTExtract   sites: 
namespace InventoryPlus.Views.Others {
partial class GSTExtract {
    internal void ExportGstExtract3() { }   // GSTExtract.3.xaml.cs:197
    internal object GetDisplayValue(dynamic arg0) => default;   // GSTExtract.2.cs:102
    internal object GetPlaceOfSupply(dynamic vatNo) => default;   // GSTExtract.5.xaml.cs:72
    internal object GetStateName(dynamic gSTState) => default;   // GSTExtract.3.cs:64
    internal void PrepareGstReport() { }   // GSTExtract.3.xaml.cs:181
    internal ViewModel2Group ViewModel2 { get; set; } = new ViewModel2Group();   // GSTExtract.4.xaml.cs:15, GstExtract.6.xaml.cs:28, GSTExtract.7.xaml.cs:26
    public partial class ViewModel2Group {
        public dynamic GSTExtract(dynamic p0, dynamic p1, string p2) => default;
    }
    internal bool WriteReportCSV(string sheetName, string[] headers, System.Collections.Generic.IEnumerable<object> result, System.Func<object, object[]> dataMapper, int[] textColumnIndexes) => default;   // GSTExtract.3.xaml.cs:96
}
}
