// Members 007's code calls that no file of the first commit defines, written from their callers (names, parameter
// and result types from the calling code; "sites" name the callers). Where the callers do not show the logic the
// member keeps a default body (auto-property, default result); resource texts go through ResourceText (the key).
// OWN:InventoryPlus.Views.Others.GSTExtract   sites: 
namespace InventoryPlus.Views.Others {
partial class GSTExtract {
    // the CDNUR and HSN-B2B sections: no file shows their query type or columns
    internal void ExportGstExtract3() { }   // GSTExtract.WriteAndExtract.xaml.cs:197
    internal void PrepareGstReport() { }   // GSTExtract.WriteAndExtract.xaml.cs:181
    // a value as the extract shows it
    internal object GetDisplayValue(dynamic value) => value;   // GSTExtract.HsnB2cSection.cs:102
    internal object GetPlaceOfSupply(dynamic vatNo) => default;   // GSTExtract.B2clSection.xaml.cs:72
    internal object GetStateName(dynamic gSTState) => getState(System.Convert.ToString(gSTState));   // GSTExtract.ExportRow.cs:64
    // the window's view model (GeneralLedgerViewModel.GSTExtract builds each section's rows)
    internal dynamic ViewModel2 => Vm;   // GSTExtract.B2burSection.xaml.cs:15, GSTExtract.HsnSection.xaml.cs:28, GSTExtract.CdnrSection.xaml.cs:26
    // a section as a CSV file of its own in the chosen folder: the headers, then one line a row
    internal bool WriteReportCSV(string sheetName, string[] headers, System.Collections.Generic.IEnumerable<object> result, System.Func<object, object[]> dataMapper, int[] textColumnIndexes) {   // GSTExtract.WriteAndExtract.xaml.cs:96
        try {
            using (var writer = new System.IO.StreamWriter(System.IO.Path.Combine(txtLocation.Text, sheetName + ".csv")))
            using (var csv = new CsvHelper.CsvWriter(writer, System.Globalization.CultureInfo.InvariantCulture)) {
                foreach (string header in headers) csv.WriteField(header);
                csv.NextRecord();
                foreach (object item in result) {
                    foreach (object value in dataMapper(item)) csv.WriteField(value);
                    csv.NextRecord();
                }
            }
            return true;
        }
        catch (System.Exception ex) {
            System.Windows.MessageBox.Show($"Error writing data to the file '{sheetName}': {ex}", "Error", System.Windows.MessageBoxButton.OK, System.Windows.MessageBoxImage.Error);
            return false;
        }
    }
}
}
