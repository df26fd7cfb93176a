/*
 * Lets a user filter service work orders by date range, product, technician, status and customer,
 * load the matching rows into a grid, and print them through a stored report layout. When the page
 * loads it sets the date range to the login month, applies grid column settings, shows a custom
 * report picker when there is a choice, and fills the filter combos and grid editor combos from
 * inventory, broker, customer and ledger data. Extract checks the dates, turns the filter controls
 * into a WHERE string and awaits the work order query into grdServiceReport. Print then binds what
 * the grid holds to the chosen layout, copies company info into report parameters of the same
 * name, and shows a preview.
 */
using InventoryPlus.Library;
using InventoryPlus.Service;
using Business.Data;
using DevExpress.XtraReports.UI;
using System;
using System.Collections.Generic;
using System.Linq;
using System.Reflection;
using System.Text;
using System.Threading.Tasks;
using System.Windows;
using System.Windows.Controls;
using InventoryPlus.ViewModel;
using NLog;
using DevExpress.XtraReports.Parameters;

namespace InventoryPlus.Views.Reports
{
    /// <summary>
    /// Interaction logic for ServiceReport.xaml
    /// </summary>
    public partial class ServiceReport : Page
    {
        private static Logger Logger = LogManager.GetCurrentClassLogger();

        private WorkOrderViewModel _viewModel;
        /// <summary>
        /// Lists bound to the combos; the product, technician, status and customer filter lists
        /// start with an "All" row, which GetProcedureConstraints treats as no filter.
        /// </summary>
        private List<ChoiceList> _cmbProductFilter;
        private List<ChoiceList> _cmbTechnicianFilter;
        private List<ChoiceList> _cmbStatusFilter;
        private List<ChoiceList> _cmbGrdStstus;
        private List<Heads> _cmbGrdCustName;

        public WorkOrderViewModel Vm
        {
            get { return _viewModel; }
            set { this._viewModel = value; }
        }

        public ServiceReport()
        {
            InitializeComponent();
            this.Vm = ViewModelFactory.GetWorkOrderViewModel();
            this.DataContext = Vm;
            // Setup runs on Loaded, so each load of the page resets the dates and refills the
            // combos.
            this.Loaded += ServiceReport_Loaded;
        }

        void ServiceReport_Loaded(object sender, RoutedEventArgs e)
        {
            // On the 15th of a 30-day month the range is the 1st to the 30th: the 1st plus one
            // month is the next 1st, and one day less is the month's last day.
            this.txtFromDate.DateTime = new DateTime(Utility.Instance.LoginDate.Year, Utility.Instance.LoginDate.Month, 1);
            this.txtToDate.DateTime = this.txtFromDate.DateTime.AddMonths(1).AddDays(-1);
            UiHelper.ApplyColumnSettings(grdServiceReport);
            LoadCustomReports();
            FillCombo();
        }

        private void LoadCustomReports()
        {
            var customReports = Utility.Instance.GetReportNames((int)Business.Data.Report.Report_Type.WorkOrders);
            this.grdCustomReports.Visibility = Visibility.Collapsed;
            // With zero or one report name the picker stays collapsed, and Print then uses the
            // default WorkOrders layout id.
            if (customReports.Count > 1)
            {
                grdCustomReports.ItemsSource = customReports;
                this.grdCustomReports.Visibility = Visibility.Visible;
            }
        }

        private void FillCombo()
        {
            try
            {
                // Groups of the Services item type whose is_Service flag is false; the Where is
                // deferred, so it runs again each time the query is enumerated below.
                var servicesGroups = ServiceFactory.Inventory.GetItemsGroups(false).Where(s => s.item_type_id == ((int)ItemType.Services) && !s.is_Service);
                // Products are the items in those groups, sorted by name; a null name becomes
                // empty text.
                this._cmbProductFilter = ServiceFactory.Inventory.GetAllItems(false).Where(i => servicesGroups.Any(g => g.item_groups_id == i.item_groups_id)).Select(itm =>
                {
                    var choice = new ChoiceList();
                    choice.itemId = itm.item_id;
                    choice.itemName = itm.item_name ?? string.Empty;
                    return choice;
                }).OrderBy(c => Convert.ToString(c.itemName)).ToList();
                // "All" is inserted after sorting so it stays first; its id 0 adds no product
                // clause.
                this._cmbProductFilter.Insert(0, new ChoiceList() { itemId = 0, itemName = "All" });

                // A null broker result falls back to an empty sequence; itemId and itemName are
                // read through dynamic binding, so a missing member throws and lands in the catch
                // below.
                IEnumerable<dynamic> assignees = ServiceFactory.BusinessData.GetBrokers(false) ?? Enumerable.Empty<dynamic>();
                this._cmbTechnicianFilter = assignees.Select(emp =>
                {
                    var choice = new ChoiceList();
                    choice.itemId = Convert.ToInt32(emp.itemId);
                    choice.itemName = (emp.itemName ?? string.Empty).ToString();
                    return choice;
                }).OrderBy(c => Convert.ToString(c.itemName)).ToList();
                this._cmbTechnicianFilter.Insert(0, new ChoiceList() { itemId = 0, itemName = "All" });

                var serviceStatusList = new List<string>();
                var defaultStatusList = new List<string>();
                // services and default_Status hold comma-separated names; they are split without
                // trimming, so "A, B" yields "A" and " B".
                foreach (Item_groups grp in servicesGroups)
                {
                    var servicesArray = grp.services == null ? null : grp.services.Split(',');
                    foreach (string s in servicesArray ?? new string[0])
                    {
                        serviceStatusList.Add(s);
                    }

                    var defaultStatusArray = grp.default_Status == null ? null : grp.default_Status.Split(',');
                    foreach (string s in defaultStatusArray ?? new string[0])
                    {
                        defaultStatusList.Add(s);
                    }
                }
                // Duplicates across groups are dropped, and the status filter keeps first-seen
                // order instead of sorting.
                serviceStatusList = serviceStatusList.Distinct().ToList();
                var serviceStatus = serviceStatusList.Select(lst =>
                {
                    var choice = new ChoiceList();
                    choice.itemName = lst ?? string.Empty;
                    return choice;
                }).ToList();
                this._cmbStatusFilter = serviceStatus;
                // _cmbStatusFilter is the same list as serviceStatus, so "All" lands in both; that
                // is why the grid status editor below skips the first entry.
                this._cmbStatusFilter.Insert(0, new ChoiceList() { itemId = 0, itemName = "All" });

                var customStatusList = defaultStatusList.Distinct().OrderBy(s => s).ToList();
                var customStatus = customStatusList.Select(lst =>
                {
                    var choice = new ChoiceList();
                    choice.itemName = lst ?? string.Empty;
                    return choice;
                }).ToList();
                this._cmbGrdStstus = customStatus.OrderBy(c => Convert.ToString(c.itemName)).ToList();

                // The grid services editor gets the default statuses with no "All" row.
                cmbGrdServices.ItemsSource = this._cmbGrdStstus;

                var customers = ServiceFactory.Accounting.GetCustomers(false);
                var cmbGrdCustomer = customers.Select(emp =>
                {
                    var choice = new Heads();
                    choice.item_id = emp.item_id;
                    // Mobile_number is used as a source tag here (CUSTOMER, MASTER, CASH);
                    // GetProcedureConstraints reads it to pick the customer clause.
                    choice.Mobile_number = "CUSTOMER";
                    choice.Head_Name = emp.Head_Name ?? string.Empty;
                    return choice;
                }).OrderBy(c => c.Head_Name).ToList();

                var custList = ServiceFactory.BusinessData.GetCustomerMasters(false);
                var cmbCustomer = custList.Select(emp =>
                {
                    var choice = new Heads();
                    choice.item_id = emp.item_Id;
                    choice.Mobile_number = "MASTER";
                    choice.Head_Name = emp.customerName ?? string.Empty;
                    return choice;
                }).OrderBy(c => c.Head_Name).ToList();

                var cashLedgers = ServiceFactory.Accounting.GetCashLedgers(false);
                var cmbCustomerLedgers = cashLedgers.Select(emp =>
                {
                    var choice = new Heads();
                    choice.item_id = emp.item_id;
                    choice.Mobile_number = "CASH";
                    choice.Head_Name = emp.Head_Name ?? string.Empty;
                    return choice;
                }).OrderBy(c => c.Head_Name).ToList();

                // This is the same list as cmbGrdCustomer, so AddRange extends it; the later sort
                // by name mixes the three sources together.
                this._cmbGrdCustName = cmbGrdCustomer;
                this._cmbGrdCustName.AddRange(cmbCustomerLedgers.OrderBy(c => c.Head_Name));
                this._cmbGrdCustName.AddRange(cmbCustomer.OrderBy(c => c.Head_Name));

                this._cmbGrdCustName = this._cmbGrdCustName.OrderBy(c => c.Head_Name).ToList();
                // "All" gets id 0, which the customer filter compares as the text "0".
                this._cmbGrdCustName.Insert(0, new Heads() { item_id = 0, Head_Name = "All" });

                // The grid customer editor gets the merged list without its "All" row.
                this.cmbGrdCustName.ItemsSource = this._cmbGrdCustName.Skip(1).ToList();
                this.cmbProductFilter.ItemsSource = this._cmbProductFilter;
                this.cmbTechnicianFilter.ItemsSource = this._cmbTechnicianFilter;
                cmbStatusFilter.ItemsSource = this._cmbStatusFilter;
                this.cmbCustomerFilter.ItemsSource = this._cmbGrdCustName;
                cmbGrdStatus.ItemsSource = serviceStatus.Skip(1).ToList();
                // The technician grid editor is bound to the broker objects themselves, not
                // ChoiceList rows.
                this.cmbGrdTechnician.ItemsSource = assignees.ToList();
            }
            catch (Exception ex)
            {
                // The ItemsSource assignments come after all the fetches, so a failure in any
                // fetch leaves most combos empty and is only logged.
                Logger.Error(ex);
            }
        }

        private async Task LoadDataAsync()
        {
            UiHelper.BeginBusyCheck();
            var appService = ViewModelFactory.GetWorkOrderViewModel();
            var dataSource = this.grdServiceReport;
            // The query runs through a view model taken from the factory, and its result replaces
            // the grid's rows.
            var dataTask = appService.GetAllAppointments(GetProcedureConstraints());
            dataSource.ItemsSource = await dataTask;
            // Print becomes available only after a load completes; if the awaited query throws,
            // the button stays as it was.
            this.btnPrint.IsEnabled = true;
        }

        private async void btnExtract_Click(object sender, RoutedEventArgs e)
        {
            // Empty date editors do not hold a DateTime, so the check stops here;
            // GetProcedureConstraints casts both values without checking them again.
            if (!(this.txtFromDate.EditValue is DateTime) || !(this.txtToDate.EditValue is DateTime))
            {
                MessageBox.Show("Please enter both the from and to dates.");
                return;
            }
            await this.LoadDataAsync();
        }

        /// <summary>
        /// Builds the WHERE text passed to GetAllAppointments. It always starts with
        /// Service_Id&gt;0 so each later clause can begin with " And". Extract checks both dates
        /// before calling this.
        /// </summary>
        private string GetProcedureConstraints()
        {
            StringBuilder result = new StringBuilder();
            result.Append("Service_Id>0");
            // Any exception inside discards every clause, dates included, and the result is just
            // Service_Id>0.
            try
            {
                // Dates are written as yyyy-MM-dd, and BETWEEN includes both end days.
                result.Append(" And dtOfService BETWEEN '" + ((DateTime)txtFromDate.EditValue).ToString("yyyy-MM-dd") + "' AND '" + ((DateTime)txtToDate.EditValue).ToString("yyyy-MM-dd") + "'");

                if (cmbProductFilter.EditValue != null)
                {
                    // object.Equals with a boxed int 0 matches the "All" row's id; any other value
                    // becomes a number in the clause.
                    if (!object.Equals(cmbProductFilter.EditValue, 0))
                    {
                        result.Append(" And itemId = " + Convert.ToString(cmbProductFilter.EditValue));
                    }
                }
                if (cmbTechnicianFilter.EditValue != null)
                {
                    if (!object.Equals(cmbTechnicianFilter.EditValue, 0))
                    {
                        result.Append(" And assignedTo = " + Convert.ToString(cmbTechnicianFilter.EditValue));
                    }
                }
                if (cmbStatusFilter.EditValue != null)
                {
                    // The status "All" row has no id worth testing, so the text is compared;
                    // apostrophes are doubled, so Can't fix becomes 'Can''t fix'.
                    if (Convert.ToString(cmbStatusFilter.EditValue) != "All")
                    {
                        result.Append(" And ServiceStatus = '" + Convert.ToString(cmbStatusFilter.EditValue).Replace("'", "''") + "'");
                    }
                }
                // The customer clause is added only when the selected item is a Heads row; a cash
                // ledger with id 12 appends " And customerLedgerId = 12 And customerMobile =
                // 'CASH'", and customer and master rows use '0' instead.
                if (cmbCustomerFilter.EditValue != null && Convert.ToString(cmbCustomerFilter.EditValue) != "0")
                {
                    var customerId = Convert.ToString(cmbCustomerFilter.EditValue);
                    if (this.cmbCustomerFilter.SelectedItem != null)
                    {
                        if (this.cmbCustomerFilter.SelectedItem is Heads)
                        {
                            if (((Heads)this.cmbCustomerFilter.SelectedItem).Mobile_number == "CASH")
                            {
                                result.Append(" And customerLedgerId = " + customerId + " And customerMobile = 'CASH'");
                            }
                            else
                            {
                                result.Append(" And customerLedgerId = " + customerId + " And customerMobile = '0'");
                            }
                        }
                    }
                }

            }
            catch (Exception) { return "Service_Id>0"; }
            return result.ToString();
        }

        private void btnPrint_Click(object sender, RoutedEventArgs e)
        {
            UiHelper.BeginBusyCheck();
            var companyInfo = Utility.Instance.GetCompanyInfo();
            // The print date is stamped before the company info is copied into the report
            // parameters.
            companyInfo.PrintDate = DateTime.Now;
            var report = Utility.Instance.CreatePrintableReport();

            int reportId = (int)Business.Data.Report.Report_Type.WorkOrders;
            // The picker's id is used only when the picker is shown and a row is selected;
            // otherwise the default layout id stays.
            if (this.grdCustomReports.Visibility == Visibility.Visible)
            {
                if (this.grdCustomReports.SelectedItem != null)
                {
                    reportId = (int)((ChoiceList)this.grdCustomReports.SelectedItem).itemId;
                }
            }

            var stream = Utility.Instance.GetReportStream(reportId);
            report.LoadLayoutFromStream(stream);
            // The report prints the rows already in the grid, without running the query again.
            report.DataSource = this.grdServiceReport.ItemsSource;
            SetCompanyParameters(report, companyInfo);

            DxPreview previewWindow = DxPreview.GetInstance();
            // The document is built before it is handed to the preview control.
            report.CreateDocument();
            previewWindow.PreviewControl.DocumentSource = report;
            previewWindow.Show(true);
            previewWindow.Activate();
        }

        private void SetCompanyParameters(XtraReport report, company_Info companyInfo)
        {
            // Each public company_Info property is matched by name to a report parameter, and the
            // null check skips names the layout does not define.
            var fields = typeof(Business.Data.company_Info).GetProperties();
            foreach (PropertyInfo field in fields)
            {
                DevExpress.XtraReports.Parameters.Parameter param = (DevExpress.XtraReports.Parameters.Parameter)report.Parameters[field.Name];
                if (param != null)
                {
                    param.Value = field.GetValue(companyInfo);
                }
            }
        }

        private void btnPrintGrid_ItemClick(object sender, DevExpress.Xpf.Bars.ItemClickEventArgs e)
        {
            UiHelper.BeginBusyCheck();
            // The grid is printed through the helper, with the enclosing MainWindow as owner.
            UiHelper.PrintGrid(grdServiceReport, (Window)this.TryFindParent<MainWindow>());
        }

    }
}
