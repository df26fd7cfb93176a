/*
 * A DevExpress window for one Stock_register record, where the caller sets item, Vm and
 * SelectedWorkOder before it loads. When it loads, it looks up the item's group, and only when
 * that group has id 8 and a matching service policy does it show the service section. For new
 * records it also attaches a default Service_Schedule, and it fills the priority, type, status and
 * technician combo boxes. Custom fields are then bound, and the record becomes the DataContext.
 * Escape closes the window, and so does the cancel button when its content matches.
 */
using DevExpress.Xpf.Core;
using Business.Data;
using System;
using System.Collections.Generic;
using System.Windows;
using System.Windows.Controls;
using System.Windows.Input;
using InventoryPlus.ViewModel;
using InventoryPlus.Service;
using DevExpress.Xpf.Editors;
using System.Linq;
using InventoryPlus.Library;

namespace InventoryPlus.Views
{
    /// <summary>
    /// Interaction logic for ServiceItem.xaml
    /// </summary>
    public partial class ServiceItem : ThemedWindow
    {
        /// <summary>
        /// Supplies IsNew and CustomfieldDetailsColl, so it must be set before Loaded fires.
        /// </summary>
        public WorkOrderViewModel Vm { set; get; }
        /// <summary>
        /// Becomes the DataContext, and a new schedule is attached to it when the record is new.
        /// </summary>
        public Stock_register SelectedWorkOder;
        List<ChoiceList> mstrPriorityChoices;
        List<ChoiceList> mstrServiceTechnician;
        List<ChoiceList> mstrServiceStatus;
        public ServiceItem()
        {
            InitializeComponent();
            // The work runs on Loaded rather than in the constructor, so properties the caller
            // assigns after construction are available.
            this.Loaded += (sender, e) =>
            {
                var itemParent = ServiceFactory.Inventory.GetItemsGroupById(item.item_group_id);
                if (itemParent.id == 8)
                {
                    string servicePolicy = itemParent.service_policy?.Trim();
                    // Trimming lets a stored policy with surrounding spaces still match.
                    if (servicePolicy == "defaultManualCreation")
                    {
                        grpService.Visibility = System.Windows.Visibility.Visible;

                        if (Vm.IsNew)
                        {
                            // A schedule is created only when none exists, so an existing one is
                            // never overwritten. Priority and type take the first entry of their
                            // comma lists, for example "A,B" gives "A", and a null list leaves
                            // them null.
                            if (SelectedWorkOder.Service_Schedule == null)
                            {
                                SelectedWorkOder.Service_Schedule = new Service_Schedule();
                                SelectedWorkOder.Service_Schedule.Assigned_TechId = SelectedWorkOder.ServiceScheduleEmp_Id;
                                SelectedWorkOder.Service_Schedule.Priority = itemParent.custom_field_values?.Split(',').FirstOrDefault();
                                SelectedWorkOder.Service_Schedule.Service_status = 2;
                                SelectedWorkOder.Service_Schedule.service_type_enum = itemParent.description_memo_text?.Split(',').FirstOrDefault();
                                SelectedWorkOder.Service_Schedule.Service_CreationDate = DateTime.Now;
                                SelectedWorkOder.Service_Schedule.IsCompleted = false;
                            }
                        }

                        // The priority IDs are 1, 2, 7 and 8, not a contiguous range.
                        mstrPriorityChoices = new List<ChoiceList>();
                        mstrPriorityChoices.Add(new ChoiceList() { ID = 1, DisplayString = "Choice_1" });
                        mstrPriorityChoices.Add(new ChoiceList() { ID = 2, DisplayString = "Choice_2" });
                        mstrPriorityChoices.Add(new ChoiceList() { ID = 7, DisplayString = "Choice_5" });
                        mstrPriorityChoices.Add(new ChoiceList() { ID = 8, DisplayString = "Choice_6" });
                        cmbPriority.ItemsSource = mstrPriorityChoices;

                        // Only an empty string is replaced; a null description is left as it is.
                        if (itemParent.description == "")
                        {
                            itemParent.description = "ValCreatedByItem";
                        }
                        cmbServiceType.ItemsSource = itemParent.description_memo_text?.Split(',');
                        // Selects the first type when the binding has not already chosen one.
                        if (cmbServiceType.SelectedIndex == -1)
                        {
                            cmbServiceType.SelectedIndex = 0;
                        }

                        // Values are gathered from every visible group with id 8. Statuses are
                        // deduplicated, so two groups that both list "X,Y" yield two entries.
                        var groups = ServiceFactory.Inventory.GetItemsGroups(false).Where(s => s.id == 8 && !s.is_hidden);
                        var serviceStatus = new List<string>();
                        var serviceType = new List<string>();
                        foreach (var group in groups)
                        {
                            var statusArray = group.custom_field_values?.Split(',') ?? new string[0];
                            foreach (var status in statusArray)
                            {
                                serviceStatus.Add(status);
                            }
                            var typeArray = group.description_memo_text?.Split(',') ?? new string[0];
                            foreach (var type in typeArray)
                            {
                                serviceType.Add(type);
                            }
                        }
                        serviceStatus = serviceStatus.Distinct().ToList();
                        // These entries set only DisplayString, so ID keeps its default.
                        mstrServiceStatus = serviceStatus.Select(lst => new ChoiceList()
                        {
                            DisplayString = (lst ?? string.Empty).ToString()
                        }).ToList();
                        cmbServiceStatus.ItemsSource = mstrServiceStatus.ToList();

                        IEnumerable<object> lstEmps = ServiceFactory.BusinessData.GetBrokers(false);
                        // A null result becomes an empty sequence, so the ToList below does not
                        // throw.
                        lstEmps = lstEmps ?? Enumerable.Empty<object>();
                        var chargingrefs = (lstEmps) ?? Enumerable.Empty<object>();
                        // Dynamic member access needs each broker object to expose Emp_Id and
                        // Username at runtime, or a binder exception is thrown. The choices are
                        // sorted by name.
                        mstrServiceTechnician = chargingrefs.Select(emp => new ChoiceList()
                        {
                            ID = Convert.ToInt32(((dynamic)emp).Emp_Id),
                            DisplayString = (((dynamic)emp).Username ?? string.Empty).ToString()
                        })
                            .OrderBy(c => c.DisplayString)
                            .ToList();
                        cmbAssignedTechnician.ItemsSource = lstEmps.ToList();
                    }
                }
                // Runs for every item, including when the service section stays hidden.
                SetCustomFields();
                // Set last, so the bindings see the schedule created above.
                this.DataContext = SelectedWorkOder;
            };
        }

        private void SetCustomFields()
        {
            // Each content control receives the whole record, and BindFieldControls then lays out
            // the panel from the view model's custom field collection.
            txtFld1.Content = SelectedWorkOder;
            txtFld2.Content = SelectedWorkOder;
            txtFld3.Content = SelectedWorkOder;
            txtFld4.Content = SelectedWorkOder;
            txtFld5.Content = SelectedWorkOder;
            Utility.Instance.BindFieldControls(lcPanelField, Vm.CustomfieldDetailsColl, "lblFld1", "txtFld1", "lblFld2");
        }

        public Items item { get; set; }

        protected override void OnKeyDown(KeyEventArgs e)
        {
            if (e.Key == Key.Escape)
            {
                this.Close();
            }
            // The base call still runs after Close, so other key handling is not skipped.
            base.OnKeyDown(e);
        }

        private void btnCancel_OnClick(object sender, RoutedEventArgs e)
        {
            // Closes only when the button content equals this exact string; any other content does
            // nothing.
            if (((sender as Button).Content.ToString()) == "Cancel_Btn_Excel")
            {
                this.Close();
            }
        }
    }
}
