using System;
using System.Collections.Generic;
using System.IO;
using System.Windows;
using Business.Data;
using DevExpress.Xpf.Dialogs;
using DevExpress.Xpf.Reports.UserDesigner;
using DevExpress.XtraReports.UI;
using InventoryPlus.ViewModel;
using NLog;

namespace InventoryPlus.Services
{
    /// <summary>
    /// Provides report storage functionality for the InventoryPlus Report Designer.
    /// </summary>
    public class InventoryPlusReportStorage : IReportStorage
    {
        private readonly ReportConfigViewModel _viewModel;
        private Reports_Info _currentReport;
        private static Logger _logger = NLog.LogManager.GetCurrentClassLogger();

        /// <summary>
        /// Initializes a new instance of the <see cref="InventoryPlusReportStorage"/> class.
        /// </summary>
        /// <param name="viewModel">The report configuration view model.</param>
        /// <param name="currentReport">The current report being edited.</param>
        /// <exception cref="ArgumentNullException">Thrown when viewModel or currentReport is null</exception>
        public InventoryPlusReportStorage(ReportConfigViewModel viewModel, Reports_Info currentReport)
        {
            // The constructor guarantees _currentReport is non-null. The null checks further down
            // only matter if the field is changed elsewhere.
            if (viewModel == null)
                throw new ArgumentNullException(nameof(viewModel));
            if (currentReport == null)
                throw new ArgumentNullException(nameof(currentReport));

            _viewModel = viewModel;
            _currentReport = currentReport;
        }

        /// <summary>
        /// Determines whether a new report can be created.
        /// </summary>
        /// <returns>Always returns true.</returns>
        public bool CanCreateNew() => true;

        /// <summary>
        /// Creates a new report from the current report's layout data.
        /// </summary>
        /// <returns>A new XtraReport instance.</returns>
        public XtraReport CreateNew()
        {
            try
            {
                var report = new XtraReport();
                if (_currentReport == null)
                    return report;

                byte[] layoutData = null;
                // Layout_Data is used only when Layout_Data_Is_Null is not set and Layout_Data holds
                // bytes; otherwise report_data is used. A record with neither gives a blank report
                // rather than an error.
                if (!_currentReport.Layout_Data_Is_Null && _currentReport.Layout_Data != null)
                {
                    layoutData = _currentReport.Layout_Data;
                }
                else if (_currentReport.report_data != null)
                {
                    layoutData = _currentReport.report_data;
                }

                if (layoutData != null)
                {
                    using (var stream = new System.IO.MemoryStream(layoutData))
                    {
                        // The false argument is passed through to LoadLayoutFromXml unchanged in
                        // every load path of this class.
                        report.LoadLayoutFromXml(stream, false);
                    }
                }

                return report;
            }
            catch (Exception ex)
            {
                // A layout that fails to parse gives an empty report instead of surfacing an error
                // to the designer.
                _logger.Error(ex, "CreateNew - Unhandled error in CreateNew: " + ex.Message);
                return new XtraReport();
            }
        }

        /// <summary>
        /// Creates a new subreport.
        /// </summary>
        /// <returns>A new XtraReport instance.</returns>
        public XtraReport CreateNewSubreport()
        {
            return new XtraReport();
        }

        /// <summary>
        /// Determines whether a report can be opened.
        /// </summary>
        /// <returns>Always returns true.</returns>
        public bool CanOpen() => true;

        /// <summary>
        /// Opens a report file and loads it into the current report storage.
        /// </summary>
        /// <param name="reportDesignerUI">The report designer user interface.</param>
        /// <returns>The file path or report identifier.</returns>
        public string Open(IReportDesignerUI reportDesignerUI)
        {
            try
            {
                DXOpenFileDialog openFileDialog = new DXOpenFileDialog();
                openFileDialog.Multiselect = false;
                openFileDialog.OpenFileDialogMode = OpenFileDialogMode.Files;
                openFileDialog.Filter = "Layout Files (*.repx)|*.repx";
                openFileDialog.DefaultExt = "repx";
                openFileDialog.Title = "Open report";

                bool? result = openFileDialog.ShowDialog();
                if (result == true)
                {
                    // The busy indicator starts once the user confirms the dialog. No path in this
                    // method ends it.
                    UiHelper.BeginBusyCheck();
                    string filePath = openFileDialog.FileName;
                    if (File.Exists(filePath))
                    {
                        try
                        {
                            byte[] reportData;
                            if (_currentReport != null)
                            {
                                reportData = File.ReadAllBytes(filePath);
                                _currentReport.report_data = reportData;
                                // Setting this flag along with report_data is repeated in Save and
                                // SetData. Load, CreateNew and GetData all read the flag before
                                // they pick which byte field to return.
                                _currentReport.Layout_Data_Is_Null = true;

                                if (InventoryPlus.Library.Utility.Instance?.CurrentIdentity != null)
                                {
                                    // Convert.ToInt64 throws if CurrentIdentity cannot be turned
                                    // into a number. Here the inner catch logs it and shows a
                                    // message, and the record is left with report_data already
                                    // replaced but not saved.
                                    _currentReport.Modified_By_Identity_id = System.Convert.ToInt64(InventoryPlus.Library.Utility.Instance.CurrentIdentity);
                                }

                                // The timestamp is always set in UTC, whether or not an identity
                                // is available to stamp.
                                _currentReport.Modified_On_UTC = System.DateTime.UtcNow;
                                // This persists the whole record through the view model. It
                                // happens only after a file was read, so a cancelled dialog or a
                                // missing file leaves the stored report untouched.
                                _viewModel.SaveReport(_currentReport);

                                return "report://" + GetReportIdentifier(_currentReport);
                            }
                            else
                            {
                                return filePath;
                            }
                        }
                        catch (Exception ex)
                        {
                            _logger.Error(ex, "Open - Unhandled error in Open: " + ex.Message);
                            MessageBox.Show("Failed to load report: " + ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error);
                        }
                    }
                    else
                    {
                        MessageBox.Show("Report opening was cancelled.", "Information", MessageBoxButton.OK, MessageBoxImage.Information);
                    }
                }

                // This is reached after a cancelled dialog, a missing file, or a read or save
                // failure that was already shown to the user. The plain identifier is returned in
                // each case, so the designer keeps the current report.
                if (_currentReport != null)
                {
                    return GetReportIdentifier(_currentReport);
                }
                else
                {
                    return string.Empty;
                }
            }
            catch (Exception ex)
            {
                _logger.Error(ex, "Open - Unhandled error in Open: " + ex.Message);
                MessageBox.Show("Failed to open report: " + ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error);
                return string.Empty;
            }
        }

        /// <summary>
        /// Loads a report from the specified URL or loads the current report.
        /// </summary>
        /// <param name="url">The URL or identifier of the report to load.</param>
        /// <param name="reportSerializer">The report serializer.</param>
        /// <returns>The loaded XtraReport instance.</returns>
        public XtraReport Load(string url, IReportSerializer reportSerializer)
        {
            try
            {
                if (!string.IsNullOrWhiteSpace(url) && System.IO.File.Exists(url) && url.EndsWith(".repx"))
                {
                    var report = new XtraReport();
                    using (var stream = System.IO.File.OpenRead(url))
                    {
                        report.LoadLayoutFromXml(stream, false);
                    }
                    return report;
                }

                if (_currentReport != null)
                {
                    var report = new XtraReport();
                    byte[] layoutData = null;
                    if (!_currentReport.Layout_Data_Is_Null && _currentReport.Layout_Data != null)
                    {
                        layoutData = _currentReport.Layout_Data;
                    }
                    else if (_currentReport.report_data != null)
                    {
                        layoutData = _currentReport.report_data;
                    }
                    else if (!string.IsNullOrEmpty(_currentReport.Path))
                    {
                        // This fallback exists only in Load, not in CreateNew or GetData. The
                        // stored Path is taken as relative to the "Reports" folder under the app
                        // folder, so a Path of "Stock.repx" reads AppFolder\Reports\Stock.repx. A
                        // missing file throws, and the outer catch reports it and returns an empty
                        // report.
                        layoutData = File.ReadAllBytes(Path.Combine(Core.Config.AppFolder, "Reports\\" + _currentReport.Path));
                    }

                    if (layoutData != null)
                    {
                        using (var stream = new System.IO.MemoryStream(layoutData))
                        {
                            report.LoadLayoutFromXml(stream, false);
                        }
                        return report;
                    }
                }

                return new XtraReport();
            }
            catch (Exception ex)
            {
                _logger.Error(ex, "Load - Unhandled error in Load: " + ex.Message);
                MessageBox.Show("Failed to load report: " + ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error);
                return new XtraReport();
            }
        }

        /// <summary>
        /// Saves the report to the specified URL.
        /// </summary>
        /// <param name="url">The URL or identifier to save the report to.</param>
        /// <param name="reportProvider">The provider that supplies the report content.</param>
        /// <param name="saveAs">If true, shows a save dialog.</param>
        /// <param name="reportTitle">The title for the report.</param>
        /// <param name="reportDesignerUI">The report designer user interface.</param>
        /// <returns>The URL or identifier where the report was saved.</returns>
        public string Save(string url, IReportProvider reportProvider, bool saveAs, string reportTitle, IReportDesignerUI reportDesignerUI)
        {
            try
            {
                if (_currentReport != null)
                {
                    if (reportProvider != null)
                    {
                        XtraReport reportToSave = null;
                        try
                        {
                            // A provider failure is swallowed and treated as having nothing to
                            // save. The method then returns the URL as if the save had happened.
                            reportToSave = reportProvider.GetReport(url);
                        }
                        catch
                        {
                        }

                        if (reportToSave != null)
                        {
                            // Save As only writes a .repx file. It never updates or persists the
                            // record, so the stored layout keeps its previous content.
                            if (saveAs)
                            {
                                var saveFileDialog = new DXSaveFileDialog();
                                saveFileDialog.FilterIndex = 1;
                                saveFileDialog.DefaultExt = "repx";
                                saveFileDialog.Filter = "Layout files (*.repx)|*.repx";
                                saveFileDialog.Title = "Save layout";

                                if (!string.IsNullOrWhiteSpace(reportTitle))
                                {
                                    saveFileDialog.FileName = reportTitle;
                                }
                                else
                                {
                                    if (string.IsNullOrWhiteSpace(_currentReport.Name) == false)
                                    {
                                        saveFileDialog.FileName = _currentReport.Name;
                                    }
                                }

                                bool? result = saveFileDialog.ShowDialog();
                                if (result == true)
                                {
                                    string filePath = saveFileDialog.FileName;
                                    try
                                    {
                                        using (var stream = System.IO.File.Create(filePath))
                                        {
                                            reportToSave.SaveLayoutToXml(stream);
                                        }

                                        MessageBox.Show("Report saved successfully to: " + filePath, "Success", MessageBoxButton.OK, MessageBoxImage.Information);
                                        // The file path becomes the designer's URL from here on.
                                        // Later calls to Load with it read the file, and
                                        // CanSetData rejects it.
                                        return filePath;
                                    }
                                    catch (Exception ex)
                                    {
                                        _logger.Error(ex, "Save - Unhandled error in Save: " + ex.Message);
                                        MessageBox.Show("Failed to save report: " + ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error);
                                        // The error is shown here and rethrown. The outer catch
                                        // logs it a second time before passing it to the designer.
                                        throw;
                                    }
                                }
                            }
                            else
                            {
                                using (var stream = new System.IO.MemoryStream())
                                {
                                    reportToSave.SaveLayoutToXml(stream);
                                    // ToArray copies the buffer before the stream is disposed, so
                                    // the record does not depend on the stream.
                                    _currentReport.report_data = stream.ToArray();
                                    _currentReport.Layout_Data_Is_Null = true;

                                    if (InventoryPlus.Library.Utility.Instance?.CurrentIdentity != null)
                                    {
                                        _currentReport.Modified_By_Identity_id = System.Convert.ToInt64(InventoryPlus.Library.Utility.Instance.CurrentIdentity);
                                    }

                                    _currentReport.Modified_On_UTC = System.DateTime.UtcNow;
                                    _viewModel.SaveReport(_currentReport);
                                }
                            }
                        }
                    }
                }

                // A null URL falls back to the record identifier. If the user cancels the Save As
                // dialog, the incoming URL is returned unchanged.
                return url ?? GetReportIdentifier(_currentReport);
            }
            catch (Exception ex)
            {
                _logger.Error(ex, "Save - Unhandled error in Save: " + ex.Message);
                throw;
            }
        }

        /// <summary>
        /// Gets the error message for the specified exception.
        /// </summary>
        /// <param name="exception">The exception to get the error message for.</param>
        /// <returns>The error message string.</returns>
        public string GetErrorMessage(Exception exception)
        {
            if (exception == null)
            {
                return string.Empty;
            }

            // Every error the designer asks to format is logged here, even if it was already
            // logged elsewhere.
            _logger.Error(exception, "GetErrorMessage - Message: " + exception.Message);

            return "General error occurred: " + exception.Message;
        }

        /// <summary>
        /// Determines whether the report data can be set for the specified URL.
        /// </summary>
        /// <param name="url">The URL to check.</param>
        /// <returns>True if the data can be set; otherwise, false.</returns>
        public bool CanSetData(string url)
        {
            if (string.IsNullOrWhiteSpace(url))
            {
                return false;
            }
            else
            {
                // This is an ordinal, case-sensitive comparison against the identifier as it is at
                // this moment.
                return string.Equals(url, GetReportIdentifier(_currentReport));
            }
        }

        /// <summary>
        /// Determines whether the specified URL is valid.
        /// </summary>
        /// <param name="url">The URL to validate.</param>
        /// <returns>True if the URL is valid; otherwise, false.</returns>
        public bool IsValidUrl(string url)
        {
            return !string.IsNullOrWhiteSpace(url);
        }

        /// <summary>
        /// Gets the report data for the specified URL.
        /// </summary>
        /// <param name="url">The URL or identifier of the report.</param>
        /// <returns>The report data as a byte array, or null if not found.</returns>
        public byte[] GetData(string url)
        {
            try
            {
                if (_currentReport != null)
                {
                    // GetData follows the same precedence as Load, except that it never reads the
                    // layout file under the app folder and returns null when no bytes are stored.
                    if (!_currentReport.Layout_Data_Is_Null)
                    {
                        if (_currentReport.Layout_Data != null)
                        {
                            return _currentReport.Layout_Data;
                        }
                    }

                    if (_currentReport.report_data != null)
                    {
                        return _currentReport.report_data;
                    }
                }

                return null;
            }
            catch (Exception ex)
            {
                _logger.Error(ex, "GetData - Unhandled error in GetData: " + ex.Message);
                return null;
            }
        }

        /// <summary>
        /// Gets a dictionary of URLs and their corresponding display names for available reports.
        /// </summary>
        /// <returns>A dictionary mapping URLs to report display names.</returns>
        public Dictionary<string, string> GetUrls()
        {
            var urls = new System.Collections.Generic.Dictionary<string, string>();
            try
            {
                if (_currentReport != null)
                {
                    string identifier = GetReportIdentifier(_currentReport);
                    // There is at most one entry. Add would throw only on a duplicate key, which
                    // cannot happen with a single insert.
                    urls.Add(identifier, _currentReport.Name);
                }
            }
            catch (Exception ex)
            {
                _logger.Error(ex, "GetUrls - Unhandled error in GetUrls: " + ex.Message);
            }

            return urls;
        }

        /// <summary>
        /// Sets the report data for the specified report and URL.
        /// </summary>
        /// <param name="report">The report to set data for.</param>
        /// <param name="url">The URL or identifier to save to.</param>
        public void SetData(XtraReport report, string url)
        {
            try
            {
                // Writes happen only for the exact identifier of the current record. Other URLs
                // are ignored silently, with no exception.
                if (_currentReport != null && CanSetData(url))
                {
                    using (var stream = new System.IO.MemoryStream())
                    {
                        // A null report throws here. The exception is logged and rethrown to the
                        // caller.
                        report.SaveLayoutToXml(stream);
                        _currentReport.report_data = stream.ToArray();
                        _currentReport.Layout_Data_Is_Null = true;

                        if (InventoryPlus.Library.Utility.Instance?.CurrentIdentity != null)
                        {
                            _currentReport.Modified_By_Identity_id = System.Convert.ToInt64(InventoryPlus.Library.Utility.Instance.CurrentIdentity);
                        }

                        _currentReport.Modified_On_UTC = System.DateTime.UtcNow;
                        _viewModel.SaveReport(_currentReport);
                    }
                }
            }
            catch (Exception ex)
            {
                _logger.Error(ex, "SetData - Unhandled error in SetData: " + ex.Message);
                throw;
            }
        }

        /// <summary>
        /// The return value is always the current record's identifier, whether or not SetData
        /// actually wrote anything for defaultUrl.
        /// </summary>
        public string SetNewData(XtraReport report, string defaultUrl)
        {
            SetData(report, defaultUrl);
            return GetReportIdentifier(_currentReport);
        }

        private string GetReportIdentifier(Reports_Info report)
        {
            if (report == null)
            {
                return string.Empty;
            }

            // The identifier mixes Id and Name, so renaming the record changes it. CanSetData then
            // stops matching URLs built before the rename. For Id 12 and Name "Stock", the
            // identifier is "InventoryPlus_12_Stock".
            return string.Format("InventoryPlus_{0}_{1}", report.Id, report.Name);
        }
    }
}
