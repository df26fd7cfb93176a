/*
 * A WPF dialog for managing named variants of existing reports. On first load it fills the report
 * combo from the shared view model and starts from a blank selection. Picking a report loads that
 * report's variants, and reports in category 2 also get the label-building controls. Adding a
 * variant copies the base report's layout bytes. Building a label report fills in a bundled label
 * layout from the wizard-page settings, saves it and opens the report builder, whose result is
 * saved back. Saving goes through SaveReportMoreInfo: 1 after creating a variant, 2 after changing
 * an existing one.
 */
using DevExpress.Mvvm.POCO;
using DevExpress.Xpf.Core;
using DevExpress.Xpf.Printing;
using DevExpress.Xpf.Reports.UserDesigner;
using DevExpress.Xpf.Reports.UserDesigner.ReportWizard.Pages;
using InventoryPlus.Library;
using InventoryPlus.Properties;
using NLog;
using System;
using System.Collections.Generic;
using System.Globalization;
using System.IO;
using System.Linq;
using System.Windows;
using System.Windows.Input;
using System.Windows.Markup;
using static Business.Data.Constants;
using DevExpress.XtraReports.UI;
using DevExpress.XtraReports.Wizards;
using DevExpress.XtraReports.Wizards.Labels;
using Business.Data;
using InventoryPlus.ViewModel;
using System.Xml.Linq;
using System.Reflection;
using DevExpress.XtraPrinting;
using System.Drawing;
using Common.Utilities;

namespace InventoryPlus.Views
{
    /// <summary>
    /// File History
    /// </summary>
    public partial class ReportMoreDlg : ThemedWindow
    {
        /// <summary>
        /// Class-level NLog logger; the `new` modifier hides a member of the same name inherited
        /// from the base window.
        /// </summary>
        private static new readonly Logger Logger = LogManager.GetCurrentClassLogger();
        /// <summary>
        /// The view model that the XAML bindings read and that is handed to ReportBuilder; it is
        /// assigned only in the constructor.
        /// </summary>
        public ReportConfigViewModel Vm { get; private set; }

        public ReportMoreDlg()
        {
            InitializeComponent();
            Vm = ViewModelFactory.GetReportConfigViewModel();
            DataContext = Vm; 
            // The rest of the setup waits for Loaded, when the named controls are ready to be
            // enabled, filled and focused.
            this.Loaded += recDlg_Loaded;
        }
        private void recDlg_Loaded(object sender, RoutedEventArgs e)
        {
            // Without this, WPF formats bound dates and numbers as en-US rather than in the user's
            // current culture.
            this.Language = XmlLanguage.GetLanguage(CultureInfo.CurrentCulture.IetfLanguageTag);
            this.KeyDown += RecDlg_KeyDown;
            if (!AccessControlService.Instance.IsGranted(AccessRights.AddReport))
            {
                btnNew.IsEnabled = false;
            }
            // Loaded can fire more than once, so this guard makes the list load and the initial
            // reset run only the first time.
            if (cmbReports.ItemsSource == null)
            {
                Vm.onLoadReportInfo();
                // ToList gives the combo a snapshot of the reports as loaded.
                cmbReports.ItemsSource = Vm.ReportsInfo.ToList();
                CreateNewReport();
            }
            cmbReports.Focus();
        }

        private void RecDlg_KeyDown(object sender, KeyEventArgs e)
        {
            if (e.Key == Key.Escape)
            {
                this.Close();
            }
        }

        private void btnNew_Click(object sender, RoutedEventArgs e)
        {
            // Answering No keeps the current selection and any typed name.
            if (MessageBox.Show(Resources.PleaseConfirmMsg, Resources.Confirm, MessageBoxButton.YesNo, MessageBoxImage.Question) == MessageBoxResult.No) return;
            CreateNewReport();
        }

        /// <summary>
        /// Replaces both selections with empty objects, so the variant's report ID is the default.
        /// It then reloads variants the same way cmbReports_EditValueChanged does after it sets
        /// that ID.
        /// </summary>
        public void CreateNewReport()
        {
            Vm.SelectedReportsInfo = new Business.Data.Reports_Info();
            cmbReports.Focus();
            Vm.SelectedReportsMoreInfo = new Business.Data.Reports_Info_More();
            Vm.LoadReportMoreInfo();
        }
        private void CloseDialog_Click(object sender, RoutedEventArgs e)
        {
            this.Close();
        }
        private void btnAddNewReport_Click(object sender, RoutedEventArgs e)
        {
            var item = Vm.SelectedReportsMoreInfo;
            if (item == null) return;
            // A variant needs a name; the confirmation prompt shows that name.
            if (string.IsNullOrEmpty(Vm.SelectedReportsMoreInfo.Name)) return;
            if (MessageBox.Show(string.Concat(Resources.PleaseConfirmMsg, " ", Vm.SelectedReportsMoreInfo.Name), Resources.Confirm, MessageBoxButton.YesNo, MessageBoxImage.Question) == MessageBoxResult.No) return;
            UiHelper.BeginBusyCheck();
            // This assumes a report is selected in the combo. The variant is tied to that report
            // and starts from a copy of its current layout stream.
            Vm.SelectedReportsMoreInfo.InventoryReports_ID = ((Business.Data.Reports_Info)cmbReports.SelectedItem).InventoryReports_ID;
            Vm.SelectedReportsMoreInfo.Data = Utility.Instance.GetReportStream(Vm.SelectedReportsMoreInfo.InventoryReports_ID).ToArray();
            Vm.SaveReportMoreInfo(1);
            // Refreshes the grid so the saved variant appears without reloading the dialog.
            grdReports.RefreshData();
        }

        private void cmbReports_EditValueChanged(object sender, DevExpress.Xpf.Editors.EditValueChangedEventArgs e)
        {
            // Both controls are hidden first, so they stay visible only when the newly selected
            // report qualifies.
            grpLabelReport.Visibility = Visibility.Collapsed;
            btnBuildReport.Visibility = Visibility.Collapsed;

            if (cmbReports.SelectedItem != null)
            {
                Vm.SelectedReportsMoreInfo.InventoryReports_ID = ((Business.Data.Reports_Info)cmbReports.SelectedItem).InventoryReports_ID;

                Vm.LoadReportMoreInfo();
                // The name is cleared after the reload so the user types a fresh name for the next
                // variant.
                Vm.SelectedReportsMoreInfo.Name = "";
                txtName.Focus();

                // A zero ID, as left by the blank entry from CreateNewReport, skips the category
                // lookup.
                if (Vm.SelectedReportsMoreInfo.InventoryReports_ID > 0)
                {
                    if (Vm.ReportsInfo.Where(s => s.InventoryReports_ID == Vm.SelectedReportsMoreInfo.InventoryReports_ID).FirstOrDefault().InventoryReport_Category_ID == 2)
                    {
                        grpLabelReport.Visibility = Visibility.Visible;
                        btnBuildReport.Visibility = Visibility.Visible;
                    }
                }
            }
        }

        /// <summary>
        /// Works on a deep clone of the base report so the builder's edits don't change the shared
        /// ReportsInfo entry. A variant with its own Data overrides both Data and OriginalData, so
        /// the builder opens the variant's layout. After the modal dialog closes, the builder's
        /// buffer is stored on the variant and saved with mode 2, whatever way the dialog was
        /// closed.
        /// </summary>
        private void OpenReportBuilder(Business.Data.Reports_Info_More itm)
        {
            var reportBuilder = new Views.Others.ReportBuilder();
            reportBuilder.Vm = Vm;

            var reportInfo = Vm.ReportsInfo.Where(s => s.InventoryReports_ID == itm.InventoryReports_ID).FirstOrDefault().DeepClone();
            if (itm.Data != null)
            {
                reportInfo.Data = itm.Data;
                reportInfo.OriginalData = itm.Data;
            }

            reportBuilder.SelectedReportsInfo = reportInfo;
            reportBuilder.Title = string.Concat(reportBuilder.Title, " - ", itm.Name);
            reportBuilder.ShowDialog();

            itm.Data = reportBuilder.GetBuffer();
            Vm.SelectedReportsMoreInfo = itm;
            Vm.SaveReportMoreInfo(2);
        }

        private void grdReports_CellValueChanged(object sender, DevExpress.Xpf.Grid.CellValueChangedEventArgs e)
        {
            var item = e.Row as Business.Data.Reports_Info_More;
            if (item == null) return;
            // Only edits to the Create_Date column of a named row are saved.
            if (e.Column.FieldName != "Create_Date") return;
            if (string.IsNullOrEmpty(item.Name)) return;
            if (MessageBox.Show(string.Concat(Resources.PleaseConfirmMsg, " ", Vm.SelectedReportsMoreInfo.Name), Resources.Confirm, MessageBoxButton.YesNo, MessageBoxImage.Question) == MessageBoxResult.No) return;
            UiHelper.BeginBusyCheck();
            // The edited row briefly becomes the selection so SaveReportMoreInfo can save it. It
            // is then replaced with an empty object so the form no longer points at the grid row.
            Vm.SelectedReportsMoreInfo = item;
            Vm.SaveReportMoreInfo(2);
            Vm.SelectedReportsMoreInfo = new Business.Data.Reports_Info_More();
            MessageBox.Show(Resources.SaveSuccessMsg, Resources.Information);
        }

        private void btnBuild_LabelReport_Click(object sender, RoutedEventArgs e)
        {
            if (string.IsNullOrEmpty(Vm.SelectedReportsMoreInfo.Name)) return;
            UiHelper.BeginBusyCheck();

            // A DevExpress label wizard page is hosted in a plain themed window. Its template is
            // found by type, and only OK continues to building.
            var widnwLabelReport = new ThemedWindow();

            widnwLabelReport.Height = 500;
            widnwLabelReport.Width = 1100;
            widnwLabelReport.WindowStartupLocation = WindowStartupLocation.CenterScreen;
            widnwLabelReport.Topmost = true;

            CustomizeLabelPage vm = ViewModelSource.Create(() => new CustomizeLabelPage());
            SetupLabelPage(vm);

            widnwLabelReport.DataContext = vm;
            widnwLabelReport.ContentTemplate = this.TryFindResource(typeof(CustomizeLabelPage)) as DataTemplate;
            if (widnwLabelReport.ShowDialog(MessageBoxButton.OKCancel, null) != MessageBoxResult.OK) return;
            UiHelper.BeginBusyCheck();

            // The starting layout is the LABEL.repx resource embedded in this assembly.
            Stream template = Assembly.GetExecutingAssembly().GetManifestResourceStream("LABEL.repx");

            var x = new XtraReport();
            x.LoadLayout(template);

            // The report unit matches the scaling in ConvertSidesToPixels: millimetres ×10 become
            // tenths of a millimetre and inches ×100 become hundredths of an inch. For example,
            // the default 3 mm left margin becomes 30.
            if (vm.GraphicsUnit == DevExpress.Drawing.DXGraphicsUnit.Millimeter)
            {
                x.ReportUnit = DevExpress.XtraReports.UI.ReportUnit.TenthsOfAMillimeter;
            }
            if (vm.GraphicsUnit == DevExpress.Drawing.DXGraphicsUnit.Inch)
            {
                x.ReportUnit = DevExpress.XtraReports.UI.ReportUnit.HundredthsOfAnInch;
            }

            // The margins are scaled to the report unit and then truncated to whole numbers by
            // the int cast.
            x.Margins = new System.Drawing.Printing.Margins((int)this.ConvertSidesToPixels((float)vm.LeftMargin, vm.GraphicsUnit), (int)this.ConvertSidesToPixels((float)vm.RightMargin, vm.GraphicsUnit), (int)this.ConvertSidesToPixels((float)vm.TopMargin, vm.GraphicsUnit), (int)this.ConvertSidesToPixels((float)vm.BottomMargin, vm.GraphicsUnit));

            // The group header sets one label cell: its height is the vertical pitch and its width
            // is the label width. With the defaults that is 27 mm → 270 and 50 mm → 500. The
            // column spacing below is pitch minus width, 520 − 500 = 20.
            var groupHeader1 = x.FindControl("GroupHeader1", true);
            groupHeader1.HeightF = this.ConvertSidesToPixels(vm.VerticalPitch, vm.GraphicsUnit);
            groupHeader1.WidthF = this.ConvertSidesToPixels(vm.LabelWidth, vm.GraphicsUnit);

            (x.FindControl("GroupHeader1", true) as DevExpress.XtraReports.UI.DetailBand).MultiColumn.ColumnSpacing = this.ConvertSidesToPixels(vm.HorizontalPitch, vm.GraphicsUnit) - this.ConvertSidesToPixels(vm.LabelWidth, vm.GraphicsUnit);

            // The main label box takes the full label size, 500 × 250 with the defaults.
            x.FindControl("xrLabel1", true).SizeF = new System.Drawing.SizeF(this.ConvertSidesToPixels(vm.LabelWidth, vm.GraphicsUnit), this.ConvertSidesToPixels(vm.LabelHeight, vm.GraphicsUnit));

            var xrLabel2_1 = x.FindControl("xrLabel2_1", true);
            // Inner controls fit inside the label width, less their own left and right padding and
            // 2 more units. With padding of 2 on each side: 500 − 2 − 2 − 2 = 494.
            xrLabel2_1.WidthF = this.ConvertSidesToPixels(vm.LabelWidth, vm.GraphicsUnit) - xrLabel2_1.Padding.Left - xrLabel2_1.Padding.Right - 2;

            var xrBarCode1 = x.FindControl("xrBarCode1", true);
            xrBarCode1.WidthF = this.ConvertSidesToPixels(vm.LabelWidth, vm.GraphicsUnit) - xrBarCode1.Padding.Left - xrBarCode1.Padding.Right - 2;

            var xrLine1 = x.FindControl("xrLine1", true);
            xrLine1.WidthF = this.ConvertSidesToPixels(vm.LabelWidth, vm.GraphicsUnit) - xrLine1.Padding.Left - xrLine1.Padding.Right - 2;

            var xrLine2 = x.FindControl("xrLine2", true);
            xrLine2.WidthF = this.ConvertSidesToPixels(vm.LabelWidth, vm.GraphicsUnit) - xrLine2.Padding.Left - xrLine2.Padding.Right - 2;

            x.CreateDocument();

            using (var stream = new MemoryStream())
            {
                // The adjusted layout is serialized into the variant's Data and saved as a new
                // variant (mode 1) before the builder opens it.
                x.SaveLayoutToXml(stream);
                Vm.SelectedReportsMoreInfo.Data = stream.ToArray();
            }
            Vm.SaveReportMoreInfo(1);

            // Data is now set, so the builder opens this label layout rather than the base report.
            // The name box is cleared afterwards.
            OpenReportBuilder(Vm.SelectedReportsMoreInfo);
            txtName.Text = "";
        }
        /// <summary>
        /// Despite the name, this scales to report units rather than screen pixels. Millimetres and
        /// any other unit are multiplied by 10, inches by 100; for example, 1.5 inch → 150.
        /// </summary>
        private float ConvertSidesToPixels(float val, DevExpress.Drawing.DXGraphicsUnit unit)
        {
            var valGrapshicUnit = 10;
            if (unit == DevExpress.Drawing.DXGraphicsUnit.Millimeter)
            {
                valGrapshicUnit = 10;
            }
            if (unit == DevExpress.Drawing.DXGraphicsUnit.Inch)
            {
                valGrapshicUnit = 100;
            }
            return (float)(val * valGrapshicUnit);
        }

        private void SetupLabelPage(CustomizeLabelPage model)
        {
            model.GraphicsUnit = DevExpress.Drawing.DXGraphicsUnit.Inch;

            // Paper kinds come from the DevExpress label product repository and are shown with
            // display names in each kind's own unit.
            List<PaperKindData> paperKindData = LabelProductRepositoryFactory.GetRepository().PaperKinds.Values.ToList();
            List<PaperKindViewInfo> paperKinds = paperKindData.Select(data =>
            {
                var info = new PaperKindViewInfo();
                info.Id = data.Id;
                info.Size = data.Size;
                info.DisplayName = data.GetDisplayName(data.Unit);
                return info;
            }).ToList();

            model.PaperKinds = paperKinds;
            // Preselects the kind named "Custom", or none if no such kind exists.
            model.SelectedPaperKind = paperKinds.FirstOrDefault(x => x.DisplayName == "Custom");

            model.GraphicsUnit = DevExpress.Drawing.DXGraphicsUnit.Millimeter;
            // The defaults are in millimetres: 50 × 25 labels on a 52 × 27 pitch, leaving 2 mm
            // gaps across and down.
            model.LabelWidth = 50;
            model.LabelHeight = 25;
            model.HorizontalPitch = 52;
            model.VerticalPitch = 27;
            model.TopMargin = 5;
            model.LeftMargin = 3;
            model.RightMargin = 3;
            model.BottomMargin = 4;
        }
    }
}
