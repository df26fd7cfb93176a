/*
 * Shows the details of one estimation line. On load it hides the brand column for non-admin users
 * and looks up the item group of the line's material. When that group is "OIL & FILTER", it
 * reveals the service section, gives a new line a service schedule, and fills the priority and
 * service-type pickers. It then binds the custom field controls. The caller must set Vm and
 * SelectedEstimationDetails before the window loads, because the Loaded handler reads both without
 * a null check.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Windows;
using System.Windows.Controls;
using System.Windows.Documents;
using System.Windows.Input;
using DevExpress.Xpf.Grid;
using Business.Data;
using InventoryPlus.ViewModel;
using InventoryPlus.Service;
using InventoryPlus.Library;

namespace InventoryPlus.Views
{
    /// <summary>
    /// Interaction logic for EstimationItem.xaml
    /// </summary>
    public partial class EstimationItem : DevExpress.Xpf.Core.ThemedWindow
    {
        public EstimationViewModel Vm { get; set; }
        public Estimation_details SelectedEstimationDetails;

        /// <summary>
        /// Built only for oil-and-filter groups, and used as the items source of cmbPriority.
        /// </summary>
        private List<ChoiceList> _choiceList;

        private Items _item;
        public EstimationItem()
        {
            InitializeComponent();
            this.Loaded += EstimationItem_Loaded;
        }

        private void EstimationItem_Loaded(object sender, RoutedEventArgs e)
        {
            if (!Global.Settings.UserManagement.IsAdmin)
            {
                // The brand column is hidden only for users who are not admins; admins keep the
                // XAML default.
                var clmnBrand = grdItemTransactions.Columns["col_brand"];
                clmnBrand.Visible = false;
            }

            // The lookup passes the line's material_id as the group id.
            Item_groups data = ServiceFactory.Inventory.GetItemsGroupById(SelectedEstimationDetails.material_id);
            Item_groups materialGroup = data;
            if (materialGroup != null)
            {
                // A null enum gives a null tp, which fails the comparison and skips the whole
                // service section.
                var tp = materialGroup.material_group_enum?.Trim();
                if (tp == "OIL & FILTER")
                {
                    grpService.Visibility = Visibility.Visible;

                    // Only new lines (IsEdit false) get a fresh schedule carrying the material id.
                    // Edited lines keep theirs, which may stay null.
                    if (Vm.IsEdit == false)
                    {
                        if (SelectedEstimationDetails.Service_Schedule == null)
                        {
                            SelectedEstimationDetails.Service_Schedule = new Service_Schedule();
                            SelectedEstimationDetails.Service_Schedule.material_id = SelectedEstimationDetails.material_id;
                        }
                    }

                    _choiceList = new List<ChoiceList>();

                    // Codes come from the ServicePriority enum, so the combo's values match the
                    // enum while the list shows Low through Urgent in that order.
                    _choiceList.Add(new ChoiceList { choice_code = (int)ServicePriority.Low, choice_desc = "Low" });
                    _choiceList.Add(new ChoiceList { choice_code = (int)ServicePriority.Medium, choice_desc = "Medium" });
                    _choiceList.Add(new ChoiceList { choice_code = (int)ServicePriority.High, choice_desc = "High" });
                    _choiceList.Add(new ChoiceList { choice_code = (int)ServicePriority.Urgent, choice_desc = "Urgent" });

                    cmbPriority.ItemsSource = _choiceList;

                    if (materialGroup.service_type == "")
                    {
                        materialGroup.service_type = "";
                    }

                    // service_type is a comma-separated list and the first entry becomes the
                    // default when no type is stored yet. An edited line with no schedule has
                    // none to fill.
                    if (SelectedEstimationDetails.Service_Schedule != null && string.IsNullOrEmpty(SelectedEstimationDetails.Service_Schedule.service_type_enum))
                    {
                        // For example, a service_type of "Oil change,Filter" stores "Oil change".
                        SelectedEstimationDetails.Service_Schedule.service_type_enum = materialGroup.service_type?.Split(',').FirstOrDefault();
                    }

                    // The combo entries come from the same split, so the default chosen above is
                    // always one of them when service_type is not null.
                    cmbServiceType.ItemsSource = materialGroup.service_type?.Split(',');

                    // If nothing is selected after binding, the first entry is picked.
                    if (cmbServiceType.SelectedIndex == -1)
                    {
                        cmbServiceType.SelectedIndex = 0;
                    }
                }
            }

            
            // Custom fields are shown for every line, not only for oil-and-filter groups.
            DisplayCustomFields();
        }

        private void DisplayCustomFields()
        {
            Utility.Instance.DisplayControlData(txtFld1, SelectedEstimationDetails);
            Utility.Instance.DisplayControlData(txtFld2, SelectedEstimationDetails);
            Utility.Instance.DisplayControlData(txtFld3, SelectedEstimationDetails);
            Utility.Instance.DisplayControlData(txtFld4, SelectedEstimationDetails);
            Utility.Instance.DisplayControlData(txtFld5, SelectedEstimationDetails);
            // The panel's controls are bound from the view model's custom field collection, using
            // the "Estimation_details" table name and the "Fld" prefix.
            Utility.Instance.BindFieldControls(lcPanelField, Vm.CustomfieldEstimationDetailsColl, "Estimation_details", "Fld", "FIELD");
        }

        public Items Item
        {
            get
            {
                return _item;
            }
            set
            {
                _item = value;
            }
        }

        protected override void OnKeyDown(System.Windows.Input.KeyEventArgs e)
        {
            // Escape closes the window; every key, Escape included, is still passed to the base
            // handler.
            switch (e.Key)
            {
                case Key.Escape:
                    this.Close();
                    break;
            }

            base.OnKeyDown(e);
        }

       
    }
}
