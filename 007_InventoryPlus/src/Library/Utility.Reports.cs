/*
 * Holds report-related helpers for the partial Utility class: loading report text files, counting
 * sales records, building and watermarking DevExpress reports, fetching report images and setting
 * up custom-field editor masks. It also runs a startup check that can show an UnLicense dialog,
 * depending on access rights, registration state and a registry date. The report builders share
 * the IsRegistered flag and the login membership type to decide whether to hook
 * ApplyReportPrintSettings into printing. Most methods that touch external data catch every
 * exception and fall back to a default result.
 */
using System;
using System.ComponentModel;
using System.IO;
using System.Linq;
using System.Reflection;
using System.Windows;
using System.Windows.Threading;
using Business.Data;
using DevExpress.Mvvm;
using DevExpress.Xpf.Editors;
using DevExpress.XtraPrinting;
using DevExpress.XtraReports.UI;
using InventoryPlus.Service;
using Microsoft.Win32;

namespace InventoryPlus.Library
{
    internal partial class Utility : BindableBase
    {
        /// <summary>
        /// Only the last backslash-separated segment of filename is kept, so "Reports\Sales" reads
        /// BaseDirectory\Properties\Reports\Sales.txt.
        /// </summary>
        public string LoadFileContent(string filename)
        {
            // This makes filename a full path; any "Reports/" substring is removed after
            // combining.
            filename = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Properties", "Reports", 
                                             filename.Split('\\').Last()).Replace("Reports/", "");
            // Because filename is already rooted, Path.Combine returns it unchanged, so the result
            // is that path plus ".txt".
            return File.ReadAllText(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Properties", "Reports", 
                                              filename + ".txt"));
        }

        /// <summary>
        /// Counts salesBill_Info rows for the current company whose barcode belongs to a
        /// barcode_info row in the appuser_id filter and to the current company.
        /// </summary>
        public long CountRecords()
        {
            // InvPlusDbHelper.Instance and CompanyId are spliced into the SQL as text through
            // their string forms.
            string SQL = "SELECT COUNT(*) FROM [salesBill_Info] AS B "
                 + "INNER JOIN (SELECT * FROM barcode_info where appuser_id in " + InvPlusDbHelper.Instance + ") AS C ON B.Barcode_id = C.Barcode_id "
                 + "WHERE B.Company_id = " + AccessControlService.Instance.CompanyId
                 + " AND C.Barcode_id IN (SELECT Barcode_id FROM " + InvPlusDbHelper.Instance
                 + " WHERE Company_id = " + AccessControlService.Instance.CompanyId + ")";
            return RepositoryServiceRouter.Instance.RecordCount(SQL);
        }

        /// <summary>
        /// Returns the first attribute of attributeType declared on the assembly, ignoring
        /// inherited ones, or null when there is none.
        /// </summary>
        private Attribute GetAssemblyAttribute(Assembly assembly,Type attributeType)
        {
            object[] obj = assembly.GetCustomAttributes(attributeType,false);
            if(obj.Length == 0)
            {
                return null;
            }
            return (Attribute)obj[0];
        }

        /// <summary>
        /// The check only runs for users granted DesignerFunction who are registered; in every
        /// other case it returns at once.
        /// </summary>
        public void RunStartupRegistrationCheck(Assembly mainAssembly)
        {
            if (!AccessControlService.Instance.IsGranted(Constants.AccessRights.DesignerFunction))
                return;

            if (!instance.IsRegistered) return;

            try
            {
                var regCompany = (AssemblyCompanyAttribute)GetAssemblyAttribute(mainAssembly, typeof(AssemblyCompanyAttribute));
                var regProduct = (AssemblyTitleAttribute)GetAssemblyAttribute(mainAssembly, typeof(AssemblyTitleAttribute));

                // Without a title attribute, the assembly's file name stands in as the product
                // name.
                var Product = regProduct != null ? regProduct.Title : Path.GetFileName(mainAssembly.Location);

                var Publisher = regCompany != null ? regCompany.Company : "";
                // With a company the key is SOFTWARE\Company\Product; with none or a blank one it
                // is SOFTWARE\Product, under HKEY_CURRENT_USER.
                Publisher = !string.IsNullOrWhiteSpace(Publisher) ? $"SOFTWARE\\{Publisher}\\{Product}" : $@"SOFTWARE\{Product}";

                using (var localKey = Registry.CurrentUser.OpenSubKey(Publisher))
                {
                    if (localKey != null)
                    {
                        var value = localKey.GetValue(@"UpgradeDate");
                        if (value != null)
                        {
                            // The stored UpgradeDate is moved back seven days; with an UpgradeDate
                            // ten days ahead the threshold is three days ahead, so Now is earlier
                            // and no dialog is shown.
                            var date = Convert.ToDateTime(value).AddDays(Convert.ToInt32(@"-7"));
                            if (DateTime.Now < date) return;
                        }
                        localKey.Close();
                    }
                    // Reached when the key is missing, has no UpgradeDate, or Now is within seven
                    // days of or past it; the dialog is queued for when the application is idle.
                    Application.Current.Dispatcher.BeginInvoke(new Action(delegate { LaunchExternalUrl(); }), DispatcherPriority.ApplicationIdle);
                }
            }
            catch 
            {

            }
        }

        /// <summary>
        /// Shows the UnLicense window modally.
        /// </summary>
        private void LaunchExternalUrl()
        {
            var b = new UnLicense();
            var d = b.ShowDialog();
        }

        /// <summary>
        /// Shows a WindowBusy splash with msg as its status, centred on its owner and without input
        /// blocking; the caller gets the manager back to close it later.
        /// </summary>
        public DevExpress.Xpf.Core.SplashScreenManager ShowBusySplash(string msg)
        {
            var splash = new DevExpress.Xpf.Core.SplashScreenManager(
                   () => new InventoryPlus.Views.WindowBusy(), new global::DevExpress.Mvvm.DXSplashScreenViewModel
                   {
                       Status = msg
                   }
                   );

            splash.Show(null, WindowStartupLocation.CenterOwner, true, 
                DevExpress.Xpf.Core.InputBlockMode.None, 50);
            return splash;
        }
     

        /// <summary>
        /// Positive ids look up cached master data and negative ids query the repository by their
        /// absolute value; null comes back when nothing matches or any exception occurs.
        /// </summary>
        public Stream GetReportStream(Int64 Id)
        {
            Stream imgStream = null;
            try
            {
                if (Id > 0)
                {
                    var reportMoreColl = InventoryPlus.Service.ServiceFactory.MasterData.GetMasterDataSet(false)
                        .Where(s => s.Id == Id).FirstOrDefault();
                    // Embedded image bytes are only used when visual plugins exist or the app is
                    // registered; otherwise the image file path below is tried.
                    if (Instance.HasVisualPlugins || Instance.IsRegistered)
                    {
                        if (reportMoreColl?.ImageEmbedded?.Length > 0)
                        {
                            imgStream = new System.IO.MemoryStream(reportMoreColl.ImageEmbedded);
                            return imgStream;
                        }
                    }
                    if (reportMoreColl?.ImageFile != null && reportMoreColl.ImageFile.Length > 0)
                    {
                        // ImageFile is resolved as a manifest resource named
                        // "InventoryPlus.Reports." plus the file name.
                        imgStream = Assembly.GetExecutingAssembly().GetManifestResourceStream("InventoryPlus.Reports." + reportMoreColl.ImageFile);
                        return imgStream;
                    }
                }
                else
                {
                    // An id of -12 becomes the filter "Id=12"; an id of 0 also lands here as
                    // "Id=0".
                    var reportMore = RepositoryServiceRouter.Instance.GetReportsMoreColl("Id=" + Math.Abs(Id)).FirstOrDefault();

                    if (reportMore?.ImageEmbedded?.Length > 0)
                    {
                        imgStream = new System.IO.MemoryStream(reportMore.ImageEmbedded);
                        return imgStream;
                    }
                }
            }
            catch
            {
            }
            return imgStream;
        }
        /// <summary>
        /// Returns the first company settings record from master data, or null when there is none.
        /// </summary>
        public company_Info GetCompanyInfo()
        {
            return InventoryPlus.Service.ServiceFactory.MasterData.GetCompanySettings(false).FirstOrDefault();
        }
        /// <summary>
        /// Same settings as CreatePrintableReport, but the print hook is attached first and any
        /// exception still returns the report.
        /// </summary>
        public XtraReport CreateReportForPrint(long id)
        {
            XtraReport _rpt = new XtraReport();
            try
            {
                if (IsRegistered)
                {
                    if (Constants.LoginUserMembership == Constants.MembershipType.Free)
                    {
                        // Registered users on the Free membership get the watermark styling
                        // applied just before each print.
                        _rpt.BeforePrint += (object o, System.ComponentModel.CancelEventArgs i) => ApplyReportPrintSettings((XtraReport)o);
                    }
                }

                // Turns off the parameter prompt, the margins warning, the print-status dialog and
                // continuous page numbering.
                _rpt.RequestParameters = false;
                _rpt.PrintingSystem.ShowMarginsWarning = false;
                _rpt.PrintingSystem.ShowPrintStatusDialog = false;
                _rpt.PrintingSystem.ContinuousPageNumbering = false;
            }
            catch { }
            return _rpt;
        }

        public XtraReport CreatePrintableReport()
        {
            XtraReport _rpt = new XtraReport();
            _rpt.RequestParameters = false;
            _rpt.PrintingSystem.ShowMarginsWarning = false;
            _rpt.PrintingSystem.ShowPrintStatusDialog = false;
            _rpt.PrintingSystem.ContinuousPageNumbering = false;

            if (IsRegistered)
            {
                if (Constants.LoginUserMembership == Constants.MembershipType.Free)
                {
                    _rpt.BeforePrint += (object o, System.ComponentModel.CancelEventArgs i) => ApplyReportPrintSettings((XtraReport)o);
                }
            }
            return _rpt;
        }

        /// <summary>
        /// Styles the watermark as a grey forward-diagonal text drawn behind content at
        /// transparency 58, 55 pt in the existing font family, or 56 pt for landscape reports.
        /// </summary>
        public void ApplyReportPrintSettings(XtraReport report)
        {
            report.Watermark.Text = "";
            report.Watermark.TextDirection = DevExpress.XtraPrinting.Drawing.DirectionMode.ForwardDiagonal;
            report.Watermark.TextTransparency = 58;
            report.Watermark.ForeColor = System.Drawing.Color.Gray;
            report.Watermark.ShowBehind = true;
            report.Watermark.Font = new System.Drawing.Font(report.Watermark.Font.FontFamily, 55F);
            if (report.Landscape)
            {
                report.Watermark.Font = new System.Drawing.Font(report.Watermark.Font.FontFamily, 56F);
            }
        }

        /// <summary>
        /// Works on a printing system rather than a report; bill formats 4 and 9 get a 25 pt
        /// watermark and every other format 55 pt.
        /// </summary>
        public void ApplyWatermark(PrintingSystemBase report,
            long salesBill_Format, string waterMarkText = "Duplicate")
        {
            int fontSize = 55;
            if (salesBill_Format == 4 || salesBill_Format == 9)
                fontSize = 25;

            report.Watermark.Text = waterMarkText;
            report.Watermark.ForeColor = System.Drawing.Color.LightGray;
            report.Watermark.TextDirection = DevExpress.XtraPrinting.Drawing.DirectionMode.ForwardDiagonal;
            report.Watermark.ShowBehind = true;
            report.Watermark.TextTransparency = 89;
            report.Watermark.Font = new System.Drawing.Font(report.Watermark.Font.FontFamily, fontSize);
        }

        /// <summary>
        /// A null mask is written back to itm as "NumericMask"; prefixes are then tested on the
        /// trimmed text, each independently.
        /// </summary>
        public DevExpress.Xpf.Editors.MaskType ResolveFieldMaskType(DevExpress.Xpf.Editors.TextEdit fld, Custom_field_master itm)
        {
            if (itm.Custom_Field_Mask == null)
                itm.Custom_Field_Mask = "NumericMask";
            if (itm.Custom_Field_Mask.Trim().StartsWith("NumericMask"))
                fld.SetValue(TextEdit.MaskTypeProperty, DevExpress.Xpf.Editors.MaskType.Numeric);
            if (itm.Custom_Field_Mask.Trim().StartsWith("RegEx"))
                fld.SetValue(TextEdit.MaskTypeProperty, DevExpress.Xpf.Editors.MaskType.RegEx);
            if (itm.Custom_Field_Mask.Trim().StartsWith("DateTimeMask"))
            {
                // A DateTime mask also uses the "G" pattern for editing and display.
                fld.SetValue(TextEdit.MaskTypeProperty, DevExpress.Xpf.Editors.MaskType.DateTime);
                fld.Mask = "G";
                fld.DisplayFormatString = "G";
                fld.MaskUseAsDisplayFormat = true;
            }
            // The return value is Numeric in every case; the chosen mask type reaches the caller
            // only through fld.
            return DevExpress.Xpf.Editors.MaskType.Numeric;
        }


        /// <summary>
        /// Tries, in order, an enum name or number ignoring case, a defined integer value, and a
        /// case-insensitive match on a member's Description attribute; blank or unmatched input
        /// gives None.
        /// </summary>
        private Constants.FieldMask ParseFieldMask(string maskType)
        {
            if (string.IsNullOrWhiteSpace(maskType)) return Constants.FieldMask.None;

            if (Enum.TryParse(maskType, true, out Constants.FieldMask ret)) return ret;

            if (int.TryParse(maskType, out int _mask))
                if (Enum.IsDefined(typeof(Constants.FieldMask), _mask))
                    return (Constants.FieldMask)_mask;


            foreach (var enumVal in Enum.GetValues(typeof(Constants.FieldMask)).Cast<Constants.FieldMask>())
            {
                var memInfo = typeof(Constants.FieldMask).GetMember(enumVal.ToString());
                var description = memInfo.FirstOrDefault()?.GetCustomAttributes(typeof(DescriptionAttribute), false)
                    .OfType<DescriptionAttribute>()
                    .FirstOrDefault()?.Description;
                if (!string.IsNullOrWhiteSpace(description) && description.Equals(maskType, StringComparison.OrdinalIgnoreCase))
                    return enumVal;
            }

            return Constants.FieldMask.None;
        }
    }
}
