/*
 * Hosts a report designer window for one report record. Assigning SelectedReportsInfo stores a
 * clone of the record and loads its layout into a new XtraReport, which is opened in the designer,
 * bound to data and rendered. The layout comes from the Rpx bytes, else the lpx bytes, else a text
 * file named by Title. On Loaded, a storage object built from the view model and the record is
 * handed to the designer, and SaveReportToDatabase writes the current report through that storage.
 */
using Business.Data;
using InventoryPlus.Services;
using InventoryPlus.ViewModel;
using NLog;
using System;
using System.IO;
using System.Windows;
using DevExpress.XtraReports.UI;
using Common;
using Common.Utilities;

namespace InventoryPlus.Views.Others
{
    public partial class ReportBuilder 
    {
        private static Logger _nlog = LogManager.GetCurrentClassLogger();

        public ReportConfigViewModel Vm { get; set; }
        /// <summary>
        /// Created only in InitializeReportStorage; while null, SaveReportToDatabase does nothing.
        /// </summary>
        InventoryPlusReportStorage ReportStorage;
        DevExpress.XtraReports.UI.XtraReport XtraReport;
        Stream ReportStream;
        Reports_Info _selectedReportsInfo;
        public ReportBuilder()
        {
            InitializeComponent();
            Vm = ViewModelFactory.GetReportConfigViewModel();
            DataContext = Vm;
            Loaded += ReportBuilder_Loaded;
        }

        private void ReportBuilder_Loaded(object sender, RoutedEventArgs e)
        {
            reportDesigner.PropertyGridOptions.UseOfficeInspiredView = true;
            // Storage is built only if the record was assigned before the window loaded; assigning
            // it later opens the report but leaves saving disabled.
            if (SelectedReportsInfo != null)
            {
                InitializeReportStorage();
            }
        }

        private void InitializeReportStorage()
        {
            if (SelectedReportsInfo == null || Vm == null)
                return;
            ReportStorage = new InventoryPlusReportStorage(Vm, SelectedReportsInfo);
            try
            {
                // Reflection finds a public ReportStorage property on the designer; if there is
                // none, or setting it throws, the designer silently keeps its own storage.
                var storageProperty = reportDesigner.GetType().GetProperty("ReportStorage");
                if (storageProperty != null)
                    storageProperty.SetValue(reportDesigner, ReportStorage);
            }
            catch (Exception) { }
        }

        public void SaveReportToDatabase()
        {
            try
            {
                if (XtraReport == null || ReportStorage == null || SelectedReportsInfo == null)
                    return;
                // The save name joins keyCode and ReportName with an underscore, so keyCode 12 and
                // ReportName "Sales" give "12_Sales".
                var xtrName = $"{SelectedReportsInfo.keyCode}_{SelectedReportsInfo.ReportName}";
                ReportStorage.SetData(XtraReport, xtrName);
            }
            catch (Exception ex)
            {
                System.Windows.MessageBox.Show($"Error saving report: {ex.DeepException()}", "Error", MessageBoxButton.OK, MessageBoxImage.Error);
            }
        }

        public Stream strmReport
        {
            set
            {
                ReportStream = value;
                // SelectedReportsInfo must already be set, because its ReportName is read here.
                OpenReport(ReportStream, SelectedReportsInfo.ReportName);
            }
        }

        public byte[] GetBuffer()
        {
            // Serializes the currently opened layout to XML bytes; XtraReport must have been
            // loaded first.
            using (var stream = new MemoryStream())
            {
                XtraReport.SaveLayoutToXml(stream);
                return stream.ToArray();
            }
        }

        public Reports_Info SelectedReportsInfo
        {
            get => _selectedReportsInfo;
            set
            {
                if (value == null)
                    return;
                // Later reads and edits use the copy returned by DeepClone, not the caller's
                // instance.
                _selectedReportsInfo = value.DeepClone();
                if (SelectedReportsInfo.IsRpx && SelectedReportsInfo.Rpx != null)
                {
                    OpenReport(new MemoryStream(SelectedReportsInfo.Rpx), SelectedReportsInfo.ReportName);
                    return;
                }

                if (SelectedReportsInfo.lpx != null)
                {
                    OpenReport(new MemoryStream(SelectedReportsInfo.lpx), SelectedReportsInfo.ReportName);
                    return;
                }

                // With no layout bytes and an empty Title, nothing is opened and any earlier
                // XtraReport stays in place.
                if (SelectedReportsInfo.Title == null || SelectedReportsInfo.Title.Length <= 0) return;
                // The file path is the resolved base path followed by a backslash and the Title.
                var stream = Common.Utilities.Extensions.LoadStreamFromTextFile(Mvx.ResolvePath(), $@"\{SelectedReportsInfo.Title}");
                OpenReport(stream, SelectedReportsInfo.ReportName);
            }
        }

        private void OpenReport(Stream report, string reportName)
        {
            if (report == null)
                return;
            try
            {
                // Each open replaces the previous report, so GetBuffer and saving always act on
                // the latest one.
                XtraReport = new XtraReport();
                XtraReport.LoadLayoutFromXml(report, false);
                reportDesigner.OpenDocument(XtraReport);
                // Data binding uses the record's ReportType and keyCode; CreateDocument runs last
                // so the rendered document includes the binding and designer parameters.
                ReportDataBinder.Instance.PrintReport(XtraReport, SelectedReportsInfo.ReportType, SelectedReportsInfo.keyCode);
                XtraReport.AddDesignerParameters(reportName);
                XtraReport.CreateDocument();
            }
            catch (Exception ex)
            {
                // Failures are logged and shown to the user but not rethrown, so callers of the
                // setters continue normally.
                _nlog.Error(ex, ex.DeepException());
                UiHelper.BeginBusyCheck();
                System.Windows.MessageBox.Show($"Error creating report designer {ex.DeepException()}",
                    "Error", MessageBoxButton.OK, MessageBoxImage.Error);
            }
        }


        protected override void OnClosing(System.ComponentModel.CancelEventArgs e)
        {
            // Runs only when a report was opened for a record; dropping ReportStorage here stops
            // any further saves.
            if (XtraReport != null && SelectedReportsInfo != null)
            {
                try
                {
                    SelectedReportsInfo = null;
                    ReportStorage = null;
                }
                catch { }
            }

            base.OnClosing(e);
        }
    }
}
