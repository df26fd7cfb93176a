/*
 * Lets a user review and edit custom field definitions, grouped by the kind of record they belong
 * to. On load, the shared settings view model fills its custom field collection. Each list in the
 * control is then bound to a slice of that collection, chosen by an ObjectType range. A per-row
 * button opens a small dialog for editing a field's comma-separated values, which are deduplicated
 * and, for some value kinds, cleared. These edits stay on the bound object until the save button
 * asks for confirmation and calls the view model's save.
 */
using Business.Data;
using DevExpress.Xpf.Editors;
using DevExpress.XtraPrinting.Native;
using InventoryPlus.ViewModel;
using System;
using System.ComponentModel;
using System.Linq;
using System.Windows;
using System.Windows.Controls;

namespace InventoryPlus.Views.CustomControl
{
    public partial class UCCustomFields : UserControl
    {
        /// <summary>
        /// The view model comes from the factory and becomes the DataContext before any load, so
        /// bindings in the markup resolve against it; data itself is only fetched once the control
        /// raises Loaded.
        /// </summary>
        public UCCustomFields()
        {
            InitializeComponent();
            Loaded += UCCustomFields_Loaded;
            Vm = ViewModelFactory.GetSettingsViewModel();
            DataContext = Vm;
        }

        private void UCCustomFields_Loaded(object sender, RoutedEventArgs e)
        {
            // Skips loading in the designer so the view model is not asked for data there.
            if (DesignerProperties.GetIsInDesignMode(this))
                return;

            LoadData();
        }
        public SettingsViewModel Vm { get; private set; }
        /// <summary>
        /// LoadContent runs only while the collection has never been built, but RefreshCustomFields
        /// runs on every Loaded event, including each time the control is placed into the visual
        /// tree again.
        /// </summary>
        private void LoadData()
        {
            if (Vm.CustomfieldmasterColl == null)
            {
                Vm.LoadContent();
            }
            Vm.RefreshCustomFields();

            // Each list gets a deferred Where query with inclusive bounds, so every enum value
            // between the two named members is included; a group's members must stay numerically
            // contiguous in the enum or fields land in the wrong list. The query reads the
            // collection when the list enumerates it, not at this assignment.
            lstItemsFields.ItemsSource = Vm.CustomfieldmasterColl.Where(s => s.ObjectType >= (int)enumCustomFieldType.ItemMaster && s.ObjectType <= (int)enumCustomFieldType.ItemMaster_OtherProperties);
            lstSuppliersFields.ItemsSource = Vm.CustomfieldmasterColl.Where(s => s.ObjectType >= (int)enumCustomFieldType.SuppliersMaster && s.ObjectType <= (int)enumCustomFieldType.SuppliersMaster_OtherProperties);
            lstPurchaseHeaderFields.ItemsSource = Vm.CustomfieldmasterColl.Where(s => s.ObjectType >= (int)enumCustomFieldType.PurchaseHeader && s.ObjectType <= (int)enumCustomFieldType.PurchaseHeader_OtherProperties);
            lstPurchaseDetailsFields.ItemsSource = Vm.CustomfieldmasterColl.Where(s => s.ObjectType >= (int)enumCustomFieldType.PurchaseDetails && s.ObjectType <= (int)enumCustomFieldType.PurchaseDetails_OtherProperties);
            // Customer fields are bounded by master details through contact details rather than by
            // an _OtherProperties member.
            lstCustomersFields.ItemsSource = Vm.CustomfieldmasterColl.Where(s => s.ObjectType >= (int)enumCustomFieldType.Customer_MasterDetails && s.ObjectType <= (int)enumCustomFieldType.Customer_Master_ContactDetails);
            lstCompanyFields.ItemsSource = Vm.CustomfieldmasterColl.Where(s => s.ObjectType >= (int)enumCustomFieldType.CompanyMaster && s.ObjectType <= (int)enumCustomFieldType.CompanyMaster_OtherProperties);
            lstSalesHeaderFields.ItemsSource = Vm.CustomfieldmasterColl.Where(s => s.ObjectType >= (int)enumCustomFieldType.SalesHeader && s.ObjectType <= (int)enumCustomFieldType.SalesHeader_OtherProperties);
            // The extra sales header fields form their own group, Extra1 through Extra3, in a
            // separate list.
            lstSalesHeaderExtraFields.ItemsSource = Vm.CustomfieldmasterColl.Where(s => s.ObjectType >= (int)enumCustomFieldType.SalesHeader_Extra1 && s.ObjectType <= (int)enumCustomFieldType.SalesHeader_Extra3);
            lstSalesDetailsFields.ItemsSource = Vm.CustomfieldmasterColl.Where(s => s.ObjectType >= (int)enumCustomFieldType.SalesDetails && s.ObjectType <= (int)enumCustomFieldType.SalesDetails_OtherProperties);
            lstStockJournalHeaderFields.ItemsSource = Vm.CustomfieldmasterColl.Where(s => s.ObjectType >= (int)enumCustomFieldType.StockJournalHeader && s.ObjectType <= (int)enumCustomFieldType.StockJournalHeader_OtherProperties);
            lstStockJournalDetailsFields.ItemsSource = Vm.CustomfieldmasterColl.Where(s => s.ObjectType >= (int)enumCustomFieldType.StockJournalDetails && s.ObjectType <= (int)enumCustomFieldType.StockJournalDetails_OtherProperties);
            lstEstimationHeaderFields.ItemsSource = Vm.CustomfieldmasterColl.Where(s => s.ObjectType >= (int)enumCustomFieldType.EstimationHeader && s.ObjectType <= (int)enumCustomFieldType.EstimationHeader_OtherProperties);
            lstEstimationDetailedFields.ItemsSource = Vm.CustomfieldmasterColl.Where(s => s.ObjectType >= (int)enumCustomFieldType.EstimationDetails && s.ObjectType <= (int)enumCustomFieldType.EstimationDetails_OtherProperties);
            lstVoucherFields.ItemsSource = Vm.CustomfieldmasterColl.Where(s => s.ObjectType >= (int)enumCustomFieldType.Voucher && s.ObjectType <= (int)enumCustomFieldType.Voucher_OtherProperties);
            lstWorkOrderHeaderFields.ItemsSource = Vm.CustomfieldmasterColl.Where(s => s.ObjectType >= (int)enumCustomFieldType.WorkOrderHeader && s.ObjectType <= (int)enumCustomFieldType.WorkOrderHeader_OtherProperties);
            lstWorkOrderDetailedFields.ItemsSource = Vm.CustomfieldmasterColl.Where(s => s.ObjectType >= (int)enumCustomFieldType.WorkOrderDetails && s.ObjectType <= (int)enumCustomFieldType.WorkOrderDetails_OtherProperties);
            lstMaterialMovementHeaderFields.ItemsSource = Vm.CustomfieldmasterColl.Where(s => s.ObjectType >= (int)enumCustomFieldType.MaterialMovementMaster && s.ObjectType <= (int)enumCustomFieldType.MaterialMovementMaster_OtherProperties);
            lstMaterialMovementDetailedFields.ItemsSource = Vm.CustomfieldmasterColl.Where(s => s.ObjectType >= (int)enumCustomFieldType.MaterialMovementDetails && s.ObjectType <= (int)enumCustomFieldType.MaterialMovementDetails_OtherProperties);
        }
        private void btnSaveCustomFieldsDetails_Click(object sender, RoutedEventArgs e)
        {
            // Only a No answer cancels; any other result goes on to save and to the success
            // message.
            if (AppMessage.ShowMessageBox(FormCaption.CustomFields, Strings.ConfirmSave, System.Windows.MessageBoxButton.YesNo, System.Windows.MessageBoxImage.Question) == MessageBoxResult.No)
                return;
            Vm.SaveCustomField();
            AppMessage.ShowMessageBox(FormCaption.CustomFields, Strings.SavedSuccessfully, MessageBoxButton.OK, MessageBoxImage.Information);
        }

        /// <summary>
        /// Handles a row button: the field being edited is the button's DataContext. The method
        /// only sets properties on that object and does not call the view model.
        /// </summary>
        private void ShowValueEditWindow(object sender, RoutedEventArgs e)
        {
            var Title = Strings.EditCustomFieldsValues;
            var curCont = ((System.Windows.Controls.Button)sender).DataContext as Custom_field_master;

            var txtDefaultEdit = new TextEdit()
            {
                AllowNullInput = false,
                Margin = new Thickness() { Bottom = 0, Left = 1, Right = 0, Top = 0 },
                TextWrapping = TextWrapping.Wrap,
                TextTrimming = TextTrimming.CharacterEllipsis,
                VerticalContentAlignment = VerticalAlignment.Stretch,
                VerticalAlignment = VerticalAlignment.Stretch,
                HorizontalAlignment = HorizontalAlignment.Stretch,
                VerticalScrollBarVisibility = ScrollBarVisibility.Visible,
            };
            // Focus is set in Loaded because the editor cannot take focus before the dialog shows
            // it.
            txtDefaultEdit.Loaded += delegate (object s, RoutedEventArgs evt) { txtDefaultEdit.Focus(); };
            if (curCont != null)
            {
                if (curCont.FieldValues != null)
                {
                    // Shows existing values without duplicates: splitting on commas and grouping
                    // keeps the first of each equal string in original order, so "a,b,a" gives a
                    // and b joined by the separator. Matching is exact and case-sensitive, so "a"
                    // and " a" both stay.
                    txtDefaultEdit.Text = string.Join(Strings.CommaSeparator, curCont.FieldValues.Split(',').ToList().GroupBy(s => s).Select(s => s.FirstOrDefault()));
                    // Any value kind other than the custom value text gets the combo title instead
                    // of the default one.
                    if (curCont.CustomValues != Strings.CustomValueText)
                    {
                        Title = Strings.EditComboValues;
                    }
                }
            }

            var ushowWindow = new DevExpress.Xpf.Core.ThemedWindow
            {
                Title = Title,
                Content = txtDefaultEdit,
                Height = 75,
                Width = 200,
                WindowStartupLocation = WindowStartupLocation.CenterScreen,
                ControlBoxButtonSet = DevExpress.Xpf.Core.ControlBoxButtons.Close,
                ResizeMode = ResizeMode.NoResize,
                MinWidth = 220,
                MinHeight = 50
             };
            // Cancel, closing the window or an empty box leaves FieldValues untouched.
            if (ushowWindow.ShowDialog(MessageBoxButton.OKCancel, null) != MessageBoxResult.OK || string.IsNullOrEmpty(txtDefaultEdit.Text))
                return;

            // The alternative separator is turned into the standard one before splitting on
            // commas, then the values are deduplicated the same way as when shown.
            var txtValue = string.Join(Strings.CommaSeparator, txtDefaultEdit.Text.Replace(Strings.CommandSeperator, Strings.CommaSeparator).Split(',').ToList().GroupBy(s => s).Select(s => s.FirstOrDefault()));
            curCont.FieldValues = txtValue;
            // The checks below run in order on the new value, and each can reset FieldValues to
            // empty. Here, a non-custom value kind may not keep values that mention the custom
            // value text.
            if (!string.IsNullOrEmpty(curCont.CustomValues))
            {
                if (curCont.CustomValues != Strings.CustomValueText)
                {
                    if (curCont.FieldValues.Contains(Strings.CustomValueText))
                    {
                        curCont.FieldValues = Strings.Empty;
                    }
                }
            }
            if (curCont.CustomValues == Strings.VoucherNoText)
            {
                // A voucher-number field with a validation expression keeps no fixed values.
                if (!string.IsNullOrEmpty(curCont.ValidationRegEx))
                {
                    curCont.FieldValues = Strings.Empty;
                }
            }
            if (curCont.CustomValues == Strings.AlphaNumeric)
            {
                // Alphanumeric values are kept only for TextBox fields; any other field type is
                // emptied.
                if (curCont.CustomFieldType != CustomFieldType.TextBox.ToString())
                {
                    curCont.FieldValues = Strings.Empty;
                }
            }
        }
    }
}
