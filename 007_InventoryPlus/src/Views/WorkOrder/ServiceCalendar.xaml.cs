/*
 * Code-behind for a page that lists service schedules in a grid, lets the user narrow them, and
 * edits or deactivates the selected one. Loading has two stages. RefreshAppointments sends a SQL
 * WHERE clause, built from the completed, inactive and date-range controls, to the view model's
 * GetAllAppointments. RefreshGridView then filters that result in memory through MatchesFilters
 * and binds it to the grid. The view model's SelectedServiceSchedule is shared state: grid
 * selection and the per-row edit button write it, save and disable read it, and each reload clears
 * it. LoadComboboxData fills every lookup once, in the constructor, before any schedules are
 * queried.
 */
using DevExpress.Xpf.Editors;
using DevExpress.Xpf.Grid;
using InventoryPlus.Service;
using InventoryPlus.ViewModel;
using Business.Data;
using System;
using System.Collections.Generic;
using System.Linq;
using System.Threading.Tasks;
using System.Windows;
using System.Windows.Controls;


namespace InventoryPlus.Views.WorkOrder
{
    /// <summary>
    /// Interaction logic for ServiceCalendar.xaml
    /// </summary>
    public partial class ServiceCalendar : Page
    {
        /// <summary>
        /// Also the page's DataContext. Its SelectedServiceSchedule is the one record that save and
        /// disable act on.
        /// </summary>
        public ViewModel.WorkOrderViewModel Vm { get; private set; }

        /// <summary>
        /// Full result of the last database query. RefreshGridView filters this list without
        /// querying again.
        /// </summary>
        private List<Business.Data.Service_Schedule> serviceScheduleslst;
        /// <summary>
        /// Subset of serviceScheduleslst that passed MatchesFilters. It is the grid's ItemsSource
        /// and the count shown in the status and item-count texts.
        /// </summary>
        private List<Business.Data.Service_Schedule> filterServiceSchedule;
        /// <summary>
        /// Initial range from 30 days before now to 30 days after. It is copied into the date
        /// editors, and later changes are read from the editors.
        /// </summary>
        private DateTime? FromDate;
        private DateTime? ToDate;

        // Store filter lists for coordination
        private List<ChoiceList> CategoryFilterList;
        /// <summary>
        /// Each filter list starts with an "All ..." entry whose key is 0, except
        /// ProductFilterList. Grid and edit combos use Skip(1) to drop that entry.
        /// </summary>
        private List<ChoiceList> TechnicianFilterList;
        private List<ChoiceList> StatusFilterList;
        private List<ChoiceList> ProductFilterList;
        private List<Heads> CustomersFilterList;

        /// <summary>
        /// InitializeComponent must run first because InitializeDefaults writes to named controls.
        /// The combos are filled synchronously here, and the schedule query waits for the Loaded
        /// event.
        /// </summary>
        public ServiceCalendar()
        {
            InitializeComponent();
            InitializeDefaults();

            // Assigned after InitializeDefaults, so the defaults step must not touch Vm.
            Vm = ViewModelFactory.GetWorkOrderViewModel();
            DataContext = Vm;
            LoadComboboxData();
            // The query is async, so it runs in the Loaded handler instead of the constructor.
            this.Loaded += OnLoaded;
        }

        /// <summary>
        /// The lists are created before the date editors get their values. If an edit-value handler
        /// fires at that point, RefreshGridView finds an empty list rather than null.
        /// </summary>
        private void InitializeDefaults()
        {
            FromDate = DateTime.Now.AddDays(-30);
            ToDate = DateTime.Now.AddDays(30);
            serviceScheduleslst = new List<Service_Schedule>();
            filterServiceSchedule = new List<Service_Schedule>();
            dtpFromDate.EditValue = FromDate;
            dtpToDate.EditValue = ToDate;
            UpdateDateRangeFilterText();
            SetStatus("Ready");
        }

        /// <summary>
        /// RefreshAppointments rethrows after setting its own status, so this catch overwrites that
        /// status and also shows a dialog.
        /// </summary>
        private async void OnLoaded(object sender, RoutedEventArgs e)
        {
            try
            {
                SetStatus("Loading service schedules...");
                await RefreshAppointments();
                LastUpdated();
                SetStatus($"Loaded {filterServiceSchedule.Count} scheduled services.");
            }
            catch (Exception ex)
            {
                SetStatus("Loading Problem: " + global::Common.StaticMethods.GetInnerException(ex));
                global::Common.WPF.MessageBoxWindow.Show(
                    "Error loading service schedules: " + global::Common.StaticMethods.GetInnerException(ex),
                    "Load Error",
                    MessageBoxButton.OK,
                    MessageBoxImage.Error
                );
            }
        }

        /// <summary>
        /// Reruns the same query with the current controls and stamps the last-updated time only
        /// when it succeeds.
        /// </summary>
        private async void RefreshButton_Click(object sender, RoutedEventArgs e)
        {
            try
            {
                SetStatus("Refreshing...");
                await RefreshAppointments();
                LastUpdated();
                SetStatus($"Refresh successful! Showing {filterServiceSchedule.Count} scheduled services.");
            }
            catch (Exception ex)
            {
                SetStatus(
                    "Refresh appointments error: "
                        + Common.StaticMethods.GetInnerException(ex)
                );
                global::Common.WPF.MessageBoxWindow.Show(
                    "Refresh appointments error: "
                        + Common.StaticMethods.GetInnerException(ex)
                , "Refresh Error", System.Windows.MessageBoxButton.OK, System.Windows.MessageBoxImage.Error);
            }
        }


        /// <summary>
        /// Builds every lookup source from the inventory, business-data and accounting services. An
        /// exception anywhere only sets the status, and combos after the failing step are left
        /// unbound.
        /// </summary>
        private void LoadComboboxData()
        {
            try
            {
                // Only load items that belong to service groups
                var servicesGroups = Service.ServiceFactory.Inventory.GetItemsGroups()
                    .Where(s => s.Group_Type == (int)Enums.ItemGroupType.Services 
                        && s.Add_In_Invoice == false);
                
                // Keeps only items whose Group_ID matches a qualifying service group. Each item's
                // Item_ID becomes the key and its name the value.
                var EmptyLookUp = Service.ServiceFactory.Inventory.GetAllItems()
                    .Where(i => servicesGroups.Any(g => g.Group_ID == i.Group_ID))
                    .Select(itm => new ChoiceList
                    {
                        Key = itm.Item_ID,
                        Value = $"{itm.Item_Name ?? string.Empty}"
                    })
                    .ToList();
                this.CategoryFilterList = EmptyLookUp.OrderBy(c => c.Value).ToList();
                this.CategoryFilterList.Insert(0, new ChoiceList { Key = 0, Value = "All Items" });

                // Brokers are dynamic, so Id goes through Convert.ToInt32. A null result becomes
                // an empty sequence and leaves only the "All Technician" entry.
                IEnumerable<dynamic> brokers = Service.ServiceFactory.BusinessData.GetBrokers() ?? Enumerable.Empty<dynamic>();
                var EmptyLookUp2 = brokers
                    .Select(emp => new ChoiceList
                    {
                        Key = Convert.ToInt32(emp.Id),
                        Value = (emp.Name ?? string.Empty).ToString()
                    });
                this.TechnicianFilterList = EmptyLookUp2.OrderBy(c => c.Value).ToList();
                this.TechnicianFilterList.Insert(0, new ChoiceList { Key = 0, Value = "All Technician" });

                var statuses = new List<string>();
                var services = new List<string>();

                // Each group stores its statuses and services as comma-separated text. An empty or
                // null field still yields one empty string from Split, so an empty entry can
                // appear in both lists.
                foreach (var group in servicesGroups)
                {
                    foreach (var s in (group.Statuses ?? "").Split(','))
                        statuses.Add(s);
                    foreach (var t in (group.Services ?? "").Split(','))
                        services.Add(t);

                }
                statuses = statuses.Distinct().ToList();

                // Status entries carry only a Value, so filtering by status has to go by text, not
                // by key.
                this.StatusFilterList = statuses.Select(lst => new ChoiceList
                {
                    Value = lst ?? string.Empty
                }).ToList();
                this.StatusFilterList.Insert(0, new ChoiceList { Key = 0, Value = "All Status" });

                services = services.Distinct().OrderBy(s => s).ToList();

                var FilterList3 = services.Select(lst => new ChoiceList
                {
                    Value = lst ?? string.Empty
                });

                // Service names feed only the grid's service column. The product filter combo gets
                // CategoryFilterList, which holds items.
                this.ProductFilterList = FilterList3.OrderBy(c => c.Value)
                    .ToList();
                cmbGrdServices.ItemsSource = ProductFilterList;

                var customers = InventoryPlus.Service.ServiceFactory.Accounting.GetCustomers();
                var customerMasters = InventoryPlus.Service.ServiceFactory.BusinessData.GetCustomerMasters();

                // Customers, cash ledgers and customer masters are merged into one list, with
                // Head_Type telling the sources apart. Because of this, the same Id can appear
                // more than once under different types.
                var CustomersLookup = customers.Select(emp => new Heads
                    {
                        Id = ((int)emp.Id),
                        Head_Type = "Customer",
                        Name = $"{emp.Name ?? string.Empty}"
                    }).ToList();
                this.CustomersFilterList = CustomersLookup.OrderBy(c => c.Name).ToList();

                var getCashLedgers = InventoryPlus.Service.ServiceFactory.Accounting.GetCashLedgers();
                this.CustomersFilterList.AddRange(getCashLedgers.Select(emp => new Heads
                {
                    Id = ((int)emp.Id),
                    Head_Type = "Ledger",
                    Name = $"{emp.Name ?? string.Empty}"
                }).OrderBy(c => c.Name).ToList());

                this.CustomersFilterList.AddRange(customerMasters.Select(emp => new Heads
                {
                    Id = ((int)emp.Customer_Id),
                    Head_Type = "CustomerMaster",
                    Name = $"{emp.Customer_Name ?? string.Empty}"
                }
                    ).OrderBy(c => c.Name).ToList());
                // The merged list is re-sorted by Name so the three sources interleave. The "All
                // Customers" entry with Id 0 is inserted only after sorting, so it stays first.
                this.CustomersFilterList = this.CustomersFilterList.OrderBy(c => c.Name).ToList();
                this.CustomersFilterList.Insert(0, new Heads { Id = 0, Name = "All Customers" });

                cmbProductFilter.ItemsSource = CategoryFilterList;
                cmbTechnicianFilter.ItemsSource = TechnicianFilterList;
                // The filter combo hides the last status entry until chkShowCompleted is checked.
                // For example, the list ["All Status", "Open", "Done"] shows only the first two.
                // With no service groups, only "All Status" exists, and Take(0) leaves the combo
                // empty.
                cmbStatusFilter.ItemsSource = StatusFilterList.Take(StatusFilterList.Count - 1).ToList();
                cmbCustomerFilter.ItemsSource = CustomersFilterList;
                cmbGrdCustName.ItemsSource = CustomersFilterList.Skip(1).ToList();
                cmbGrdStatus.ItemsSource = StatusFilterList.Skip(1).ToList();
                // The technician columns bind to the raw broker objects rather than ChoiceList
                // entries, so their display and value members come from the broker shape.
                cmbGrdTechnician.ItemsSource = brokers.ToList();
                cmbAssignedTechnician.ItemsSource = brokers.ToList();
                cmbServiceStatus.ItemsSource = StatusFilterList.Skip(1).ToList();
            }


            catch (Exception ex)
            {
                SetStatus("Loading Combo Problem: " + global::Common.StaticMethods.GetInnerException(ex));
            }
        }

        /// <summary>
        /// Apply re-queries, because the completed, inactive and date settings are applied in SQL.
        /// RefreshAppointments already calls RefreshGridView, so the grid is filtered twice here.
        /// </summary>
        private async void ApplyButton_Click(object sender, RoutedEventArgs e)
        {
            try
            {
                await RefreshAppointments();
                RefreshGridView();
                UpdateDateRangeFilterText();
            }
            catch (Exception ex)
            {
                global::Common.WPF.MessageBoxWindow.Show(
                    "Refresh appointments error: " + Common.StaticMethods.GetInnerException(ex),
                    "Refresh Error", MessageBoxButton.OK, MessageBoxImage.Error);
            }
        }

        private void ResetFilterButton_Click(object sender, RoutedEventArgs e)
        {
            global::Common.WPF.MessageBoxWindow.Show(
                "This option is not available yet.",
                "Information",
                MessageBoxButton.OK,
                MessageBoxImage.Information
            );
            SetStatus("Option not available");
        }

        /// <summary>
        /// Only chkShowCompleted swaps the status list. When it is checked, the full list is shown
        /// and selection resets to "All Status". Every checkbox then re-filters the loaded rows
        /// only; the SQL conditions tied to these boxes change on the next query.
        /// </summary>
        private void Filter_CheckedOrUnchecked(object sender, RoutedEventArgs e)
        {
            if (sender is CheckBox checkBox && checkBox.Name == "chkShowCompleted")
            {
                if (checkBox.IsChecked ?? false)
                {
                    this.cmbStatusFilter.ItemsSource = StatusFilterList.ToList();
                    this.cmbStatusFilter.SelectedIndex = 0;
                }
                else
                {
                    this.cmbStatusFilter.ItemsSource = StatusFilterList.Take(StatusFilterList.Count - 1).ToList();
                }
            }
            RefreshGridView();
        }

        /// <summary>
        /// Re-filters the already loaded rows only. Dates outside the last queried range stay
        /// missing until Apply or Refresh runs a new query.
        /// </summary>
        private void DateFilter_EditValueChanged(object sender, EditValueChangedEventArgs e)
        {
            RefreshGridView();
            UpdateDateRangeFilterText();
        }

        /// <summary>
        /// Sets the range from midnight today to 23:59:59 today and checks the date option. Like
        /// the other range buttons, it does not re-query.
        /// </summary>
        private void TodayButton_Click(object sender, RoutedEventArgs e)
        {
            rdoFilterByDates.IsChecked = true;
            dtpFromDate.EditValue = DateTime.Today;
            dtpToDate.EditValue = DateTime.Today.AddDays(1).AddSeconds(-1);
            RefreshGridView();
            UpdateDateRangeFilterText();
            SetStatus("Showing today's services");
        }

        private void ThisWeekButton_Click(object sender, RoutedEventArgs e)
        {
            rdoFilterByDates.IsChecked = true;
            var today = DateTime.Today;
            // DayOfWeek counts Sunday as 0, so weeks start on Sunday. For a Wednesday (3), the
            // range runs from the Sunday three days earlier to the following Saturday at 23:59:59.
            var startOfWeek = today.AddDays(-(int)today.DayOfWeek);
            dtpFromDate.EditValue = startOfWeek;
            dtpToDate.EditValue = startOfWeek.AddDays(7).AddSeconds(-1);
            RefreshGridView();
            UpdateDateRangeFilterText();
            SetStatus("Showing this week's services");
        }

        private void ThisMonthButton_Click(object sender, RoutedEventArgs e)
        {
            rdoFilterByDates.IsChecked = true;
            var today = DateTime.Today;
            dtpFromDate.EditValue = new DateTime(today.Year, today.Month, 1);
            // Adding one month to the 1st and subtracting one second gives the last second of the
            // month. For a 30-day month, the range ends on the 30th at 23:59:59.
            dtpToDate.EditValue = new DateTime(today.Year, today.Month, 1).AddMonths(1).AddSeconds(-1);
            RefreshGridView();
            UpdateDateRangeFilterText();
            SetStatus("Showing this month's services");
        }

        /// <summary>
        /// A cleared selection disables the edit panel but leaves Vm.SelectedServiceSchedule as it
        /// was.
        /// </summary>
        private void scheduleGrid_SelectionChanged(object sender, GridSelectionChangedEventArgs e)
        {
            try
            {
                var selected = scheduleGrid.SelectedItem as Service_Schedule;
                if (selected == null)
                {
                    this.editPanel.IsEnabled = false;
                    SetStatus("No service selected");
                    return;
                }
                Vm.SelectedServiceSchedule = selected;
                this.editPanel.IsEnabled = true;
                this.btnDisableService.IsEnabled = true;
                this.chkShowInactiveForEdit.Visibility = Visibility.Collapsed;
                // An inactive schedule cannot be disabled again. The inactive-edit checkbox
                // appears only for such records.
                if (Vm.SelectedServiceSchedule.Is_Inactive)
                {
                    this.chkShowInactiveForEdit.Visibility = Visibility.Visible;
                    this.btnDisableService.IsEnabled = false;
                }
                SetStatus($"Selected: {selected.Heads?.Name}");
            }
            catch (Exception ex)
            {
                SetStatus("Selection Problem: " + global::Common.StaticMethods.GetInnerException(ex));
            }
        }

        /// <summary>
        /// Returns early if no query has run yet. Errors are reported only in the status text.
        /// </summary>
        private void RefreshGridView()
        {
            try
            {
                if (serviceScheduleslst == null)
                {
                    return;
                }


                filterServiceSchedule = serviceScheduleslst.Where(MatchesFilters).ToList();

                this.scheduleGrid.Focus();
                this.scheduleGrid.ItemsSource = filterServiceSchedule;
                if (filterServiceSchedule.Any())
                {
                    // The Remarks column is hidden only when rows exist. With an empty result, its
                    // visibility stays as before.
                    this.scheduleGrid.Columns["Remarks"].Visible = false;
                }
                scheduleGrid.RefreshData();
                scheduleGrid.UpdateLayout();

                SetItemCount();
                SetStatus($"Showing {filterServiceSchedule.Count} scheduled services.");
                UpdateDateRangeFilterText();
            }
            catch (Exception ex)
            {
                SetStatus("RefreshGridView error: " + Common.StaticMethods.GetInnerException(ex));
            }
        }

        /// <summary>
        /// SaveServiceCalendar is synchronous. The reload afterwards clears the selection, so the
        /// edit panel no longer points at the saved record.
        /// </summary>
        private async void SaveChangesButton_Click(object sender, RoutedEventArgs e)
        {
            try
            {
                if (Vm.SelectedServiceSchedule != null)
                {
                    Vm.SaveServiceCalendar(Vm.SelectedServiceSchedule);
                    await RefreshAppointments();
                    SetStatus("Changes saved successfully");
                    LastUpdated();
                }
                else
                {
                    global::Common.WPF.MessageBoxWindow.Show(
                    $"Saving Error Please select entery",
                    "Error",
                    MessageBoxButton.OK,
                    MessageBoxImage.Warning
                );
                    return;
                }
            }
            catch (Exception ex)
            {
                global::Common.WPF.MessageBoxWindow.Show(
$"Saving Error Please select entery:\r\r {Common.StaticMethods.GetInnerException(ex)}",
"Error",
MessageBoxButton.OK,
MessageBoxImage.Error
);
            }
        }

        private void CanceLChanges_Click(object sender, RoutedEventArgs e)
        {
            global::Common.WPF.MessageBoxWindow.Show(
                "This option is not available yet.",
                "Information",
                MessageBoxButton.OK,
                MessageBoxImage.Information
            );
            SetStatus("Option not available");
        }

        /// <summary>
        /// The row's Service_Schedule arrives through the button's Tag. The grid selection and the
        /// disable button state are left untouched.
        /// </summary>
        private void EditService_Click(object sender, RoutedEventArgs e)
        {
            if (sender is not Button senderBtn)
                return;
            if (senderBtn.Tag is not Service_Schedule serItem)
            {
                return;
            }
            Vm.SelectedServiceSchedule = serItem;
            this.editPanel.IsEnabled = true;
            SetStatus($"Editing: {serItem.Heads?.Name}");
        }

        /// <summary>
        /// Asks for confirmation, then sets Is_Inactive and saves. If the save throws, the flag is
        /// restored on the in-memory object and the error is shown by the outer catch.
        /// </summary>
        private async void DisableService_Click(object sender, RoutedEventArgs e)
        {
            if (Vm.SelectedServiceSchedule == null)
            {
                global::Common.WPF.MessageBoxWindow.Show(
                $"Error Please select entery",
                "Error",
                MessageBoxButton.OK,
                MessageBoxImage.Warning
            );
                return;
            }
            var result = global::Common.WPF.MessageBoxWindow.Show(
                $"Are you sure you want to disable the service schedule for {Vm.SelectedServiceSchedule.Heads?.Name}?",
                "Confirm Disable",
                MessageBoxButton.YesNo,
                MessageBoxImage.Question
            );
            if (result != MessageBoxResult.Yes)
            {
                return;
            }

            var schedule = Vm.SelectedServiceSchedule;
            var wasInactive = schedule.Is_Inactive;
            try
            {
                schedule.Is_Inactive = true;
                try
                {
                    Vm.SaveServiceCalendar(schedule);
                }
                catch
                {
                    schedule.Is_Inactive = wasInactive;
                    throw;
                }

                // Refresh the calendar and UI
                await RefreshAppointments();
                SetStatus("Schedule has been deactivated successfully");
            }
            catch (Exception ex)
            {
                global::Common.WPF.MessageBoxWindow.Show(
                    "Disable schedule error: " + Common.StaticMethods.GetInnerException(ex),
                    "Error", MessageBoxButton.OK, MessageBoxImage.Error);
            }
        }

        #region Helper Methods
        private void SetItemCount()
        {
            txtItemCount.Text = "Items: " + (this.filterServiceSchedule?.Count ?? 0);
        }

        /// <summary>
        /// Starts with "1=1" so each optional condition can be appended with a leading AND.
        /// Completed and inactive rows are excluded unless their checkboxes are ticked. Date bounds
        /// are added only when the date option is checked and the editor holds a DateTime. On an
        /// exception, the bare clause is returned, so the query runs without these conditions.
        /// </summary>
        private string GetSqlFilterCondition()
        {
            var sb = new System.Text.StringBuilder();
            sb.Append(@" WHERE 1=1 ");
            try
            {

                var isChecked = chkShowCompleted.IsChecked;
                if (!(isChecked ?? false))
                {
                    sb.Append(@" AND (IsNull(dbo.Service_Schedule.IsComplete, 0) = 0) ");
                }


                isChecked = chkShowInactive.IsChecked;
                if (!(isChecked ?? false))
                {
                    sb.Append(@$" AND (IsNull({InvPlusDbHelper.Instance.Is_Inactive}, 0) = 0) ");
                }

                isChecked = rdoFilterByDates.IsChecked;
                if (isChecked ?? false)
                {
                    isChecked = rdoFilterByDates.IsChecked;
                    if (isChecked ?? false)
                    {
                        var fromDate = dtpFromDate.EditValue;
                        if (fromDate is DateTime)
                        {
                            var date = (DateTime)(fromDate);
                            // The date is inserted into the SQL text using the format that
                            // ToISODate produces.
                            sb.Append($"  AND {InvPlusDbHelper.Instance.Due_Date} >= '{date.ToISODate()}' ");
                        }
                    }

                    isChecked = rdoFilterByDates.IsChecked;
                    if (isChecked ?? false)
                    {

                        var timeDate = dtpToDate.EditValue;
                        if (timeDate is DateTime)
                        {
                            var date = (DateTime)(timeDate);
                            sb.Append($" AND {InvPlusDbHelper.Instance.Due_Date} <= '{date.ToISODate()}' ");
                        }
                    }
                }

                return sb.ToString();
            }
            catch (Exception ex)
            {
                SetStatus("GetFilter Error" + global::Common.StaticMethods.GetInnerException(ex));
                return " WHERE 1=1 ";
            }
        }

        /// <summary>
        /// Clears the selection before awaiting the query, so save and disable cannot act on a
        /// record from the old result. Errors are set in the status and rethrown so each caller can
        /// show its own dialog.
        /// </summary>
        public async Task RefreshAppointments()
        {
            try
            {
                Vm.SelectedServiceSchedule = null;
                this.serviceScheduleslst =
                   await Vm.GetAllAppointments(GetSqlFilterCondition());
                RefreshGridView();

            }
            catch (Exception ex)
            {
                SetStatus("Appointments Problem: " + global::Common.StaticMethods.GetInnerException(ex));
                throw;
            }
        }


        private void SetStatus(string message)
        {
            txtStatusMessage.Text = message;
        }
        private void LastUpdated()
        {
            txtLastUpdated.Text = "Last updated: " + DateTime.Now;
        }


        /// <summary>
        /// Returns true when both ends are within one day of the current Sunday-to-Saturday week
        /// bounds. For example, a range ending 10 hours before Saturday 23:59:59 still matches.
        /// </summary>
        private bool IsThisWeek(DateTime fromDate, DateTime toDate)
        {
            var today = DateTime.Today;
            var startOfWeek = today.AddDays(-(int)today.DayOfWeek);
            var endOfWeek = startOfWeek.AddDays(7).AddSeconds(-1);

            var difference = fromDate - startOfWeek;
            if (!(Math.Abs(difference.TotalDays) < 1))
            {
                return false;
            }
            difference = toDate - endOfWeek;
            return Math.Abs(difference.TotalDays) < 1;
        }

        /// <summary>
        /// Uses the same one-day tolerance against the first second and last second of the current
        /// month.
        /// </summary>
        private bool IsThisMonth(DateTime fromDate, DateTime toDate)
        {
            var today = DateTime.Today;
            var startOfMonth = new DateTime(today.Year, today.Month, 1);
            var endOfMonth = startOfMonth.AddMonths(1).AddSeconds(-1);

            var difference = fromDate - startOfMonth;
            if (!(Math.Abs(difference.TotalDays) < 1))
            {
                return false;
            }
            difference = toDate - endOfMonth;
            return Math.Abs(difference.TotalDays) < 1;
        }

        public void Cleanup()
        {
            try
            {
                _ = Vm;
            }
            catch { }
        }


        #endregion

    }

}
