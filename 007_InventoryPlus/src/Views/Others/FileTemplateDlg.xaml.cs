/*
 * A dialog for creating, editing and deleting file templates, each an ordered list of fields for
 * one file type. On load, the type combo box is filled from the FieldTypes enum, with a blank
 * first entry. Choosing a type loads that type's templates into the grid. A grid row's button, or
 * New, opens a template into the name box, the active check box and the two field lists. The
 * selectedTemplate property carries the template being edited from one click to the next, and the
 * list boxes hold ObservableCollections that the add, remove and move buttons change in place.
 * Save and Delete hand the template to the settings view model and then reset the form through
 * ClearVal.
 */
using Business.Data;
using static Business.Data.Constants;
using Common.Utilities;

using DevExpress.Xpf.Core;
using DevExpress.Xpf.Editors;
using DevExpress.Xpf.Grid;
using LanguageResources = InventoryPlus.Resources.Language.Resources;
using InventoryPlus.ViewModel;
using System;
using System.Collections.Generic;
using System.Linq;
using System.Windows;
using System.Windows.Controls;
using System.Windows.Input;

namespace InventoryPlus.Views.Others
{    
    /// <summary>
    /// Interaction logic for FileTemplateDlg.xaml
    /// </summary>
    public partial class FileTemplateDlg : ThemedWindow
    {
        public FileTemplateDlg()
        {
            InitializeComponent();
            Loaded += OnLoaded;
            // The view model becomes the DataContext, so the XAML bindings resolve against it.
            Vm = ViewModelFactory.GetSettingsViewModel();            
            DataContext = Vm;
        }
        public SettingsViewModel Vm { get; private set; }
        /// <summary>
        /// This stays null until New or a grid row sets it, and Delete sets it back to null. Save
        /// and Delete do nothing while it is null.
        /// </summary>
        public FileTemplate selectedTemplate { get; set; }

        private void OnLoaded(object sender, RoutedEventArgs e)
        {
            PreviewKeyUp += OnPreviewKeyUp;
            // This makes one ChoiceList per enum value, with id holding the value's integer and
            // description coming from GetDescription.
            var fieldTypes = Enum.GetValues(typeof(FieldTypes)).Cast<FieldTypes>().Select(_FieldTypes =>
            {
                ChoiceList choice = new ChoiceList();
                choice.id = (int)_FieldTypes;
                choice.description = _FieldTypes.GetDescription();
                return choice;
            }).ToList();

            // Drops the entry whose id equals the integer value of AddEditFlags.Delete. If no
            // entry matches, FirstOrDefault gives null, Remove finds nothing and the list stays as
            // it was.
            fieldTypes.Remove(fieldTypes.Where(s => s.id == (int)AddEditFlags.Delete).FirstOrDefault());
            // The blank entry with id -1 sits at index 0, which is the index ClearVal returns the
            // combo box to.
            fieldTypes.Insert(0, new ChoiceList { id = -1, description = string.Empty });
            cmbTemplates.ItemsSource = fieldTypes;
            cmbTemplates.SelectedValue = -1;
        }

        private void OnPreviewKeyUp(object sender, KeyEventArgs e)
        {
            // PreviewKeyUp tunnels down from the window, so Escape closes the dialog whichever
            // child control has focus.
            if (e.Key == Key.Escape)
            {
                Close();
            }
        }

        /// <summary>
        /// One handler serves every button and picks its branch by the button's Name. Close, New,
        /// Save and Delete return at once, while the field-list branches fall through tests that
        /// cannot match.
        /// </summary>
        private void OnButtonClick(object sender, RoutedEventArgs e)
        {           
            var btn = sender as Button;

            if (btn.Name.Equals(btnClose.Name))
            {
                Close();
                return;
            }

            if (btn.Name.Equals("btnNew"))
            {
                // A file type other than the blank entry must be chosen first.
                if (cmbTemplates.SelectedItem == null || cmbTemplates.SelectedItem.ToString().Equals("")) return;

                // The new template keeps its default fileTemplateId, so Save treats it as an Add
                // rather than an Edit.
                selectedTemplate = new FileTemplate();
                var selectedItem = (cmbTemplates.SelectedItem as ChoiceList).id;
                selectedTemplate.fileType = selectedItem;
                selectedTemplate.templateName = "";
                // Nothing is allocated yet, so every field of the type starts out available.
                var availableFields = Vm.GetAvailableFieldsById(selectedTemplate.fileType).ToObservableCollection<FieldList>();
                chkIsActive.IsChecked = true;
                txtTempalteName.Text = "";
                // An empty collection is set so the add, remove and move branches have a
                // collection to change.
                lstSelectedFields.ItemsSource = new System.Collections.ObjectModel.ObservableCollection<FileTemplateDetails>();
                lstAvailableFields.ItemsSource = availableFields;
                btnSave.IsEnabled = true;
                btnDelete.IsEnabled = false;

                return;
            }

            if (btn.Name.Equals(btnSave.Name))
            {
                if (selectedTemplate == null) return;

                if (string.IsNullOrEmpty(txtTempalteName.Text))
                {
                    txtTempalteName.Focus();
                    return;
                }
                // For example, a template opened from a grid row with id 12 is saved as an Edit,
                // while one made by New with id 0 is saved as an Add.
                var addEditFlag = (int) AddEditFlags.Add;
                if (selectedTemplate.fileTemplateId != 0)                
                    addEditFlag = (int)AddEditFlags.Edit;                

                selectedTemplate.templateName = txtTempalteName.Text;
                selectedTemplate.IsActive = chkIsActive.IsChecked ?? false;
                var allocatedFields = lstSelectedFields.ItemsSource as System.Collections.ObjectModel.ObservableCollection<FileTemplateDetails>;
                // Only a new template needs at least one field; an edited template may be saved
                // with an empty list.
                if(addEditFlag == (int)AddEditFlags.Add)
                {
                    if (allocatedFields == null || allocatedFields.Count == 0) return;
                }
               
                // Cancel is the default result, so dismissing the box stops the save before the
                // view model is called.
                if (MessageBox.Show(LanguageResources.APP_confirm_save_template, LanguageResources.APP_confirm_save_title, MessageBoxButton.OKCancel, MessageBoxImage.Information, MessageBoxResult.Cancel) ==
                    MessageBoxResult.Cancel)
                    return;

                // The fields are passed in their current list order, which the Up and Down buttons
                // set.
                Vm.SaveFileTemplateInfo(selectedTemplate, allocatedFields, addEditFlag);
                ClearVal();
                return;
            }

            if (btn.Name.Equals(btnDelete.Name))
            {
                if (selectedTemplate == null) return;
                if (MessageBox.Show(LanguageResources.APP_confirm_delete_template, LanguageResources.APP_confirm_delete_title, MessageBoxButton.OKCancel, MessageBoxImage.Exclamation, MessageBoxResult.Cancel) ==
                    MessageBoxResult.Cancel)
                    return;

                // A delete passes no field collection, only the template and the Delete flag.
                Vm.SaveFileTemplateInfo(selectedTemplate, null, (int)AddEditFlags.Delete);
                ClearVal();
                // Clearing the template makes Save and Delete do nothing until another template is
                // opened.
                selectedTemplate = null;
                return;
            }

            if (btn.Name.Equals("btnRemoveFieldFromTemplate"))
            {
                var fileTemplateDetails = lstSelectedFields.SelectedItem as FileTemplateDetails;
                if (fileTemplateDetails == null) return;
                if (MessageBox.Show(LanguageResources.APP_confirm_remove_field_template, LanguageResources.APP_confirm_delete_title, MessageBoxButton.OKCancel, MessageBoxImage.Exclamation, MessageBoxResult.Cancel) ==
                    MessageBoxResult.Cancel)
                    return;
                //Remove from selected list.
                (lstSelectedFields.ItemsSource as System.Collections.ObjectModel.ObservableCollection<FileTemplateDetails>).Remove(fileTemplateDetails);

                // Add back to available list.
                var availableFieldsList = lstAvailableFields.ItemsSource as System.Collections.ObjectModel.ObservableCollection<FieldList>;
                // The removed field goes back to the end of the available list and is selected
                // there, so it can be added again at once.
                availableFieldsList.Add(new FieldList { fieldId = fileTemplateDetails.fieldNbr, fieldName = fileTemplateDetails.fieldName });
                Utilities.SetListBoxSelectedItemByIndex(lstAvailableFields, availableFieldsList.Count() - 1);
            }
            if (btn.Name.Equals("btnAddFieldToTemplate"))
            {
                // A field must be selected in the available list, and the lists only hold items
                // once New or a grid row has filled them.
                var fieldList = lstAvailableFields.SelectedItem as FieldList;
                if (fieldList == null) return;
                //Remove from available list
                (lstAvailableFields.ItemsSource as System.Collections.ObjectModel.ObservableCollection<FieldList>).Remove(fieldList);
                var allocatedItemColl = (lstSelectedFields.ItemsSource as System.Collections.ObjectModel.ObservableCollection<FileTemplateDetails>);
                // A field added here is always marked active.
                allocatedItemColl.Add(new FileTemplateDetails { fieldNbr = fieldList.fieldId, fieldName = fieldList.fieldName, IsActive=true });
                Utilities.SetListBoxSelectedItemByIndex(lstSelectedFields, allocatedItemColl.Count() - 1);
            }

            if (btn.Name.Equals("btnSelectedFieldUp"))
            {
                var fileImportDetails = lstSelectedFields.SelectedItem as FileTemplateDetails;

                if (fileImportDetails == null) return;

                var fileTemplateColl = (lstSelectedFields.ItemsSource as System.Collections.ObjectModel.ObservableCollection<FileTemplateDetails>);

                var selectedIndex = fileTemplateColl.IndexOf(fileImportDetails);
                // For example, in a list of four, index 2 moves to 1, and index 0 stops here.
                if (selectedIndex < 1) return; // Item cannot move up if it is already the first item, so stop.
                fileTemplateColl.Move(selectedIndex, selectedIndex - 1);
            }
            if (btn.Name.Equals("btnSelectedFieldDown"))
            {
                var fileImportDetails = lstSelectedFields.SelectedItem as FileTemplateDetails;

                if (fileImportDetails == null) return;

                var fileTemplateColl = (lstSelectedFields.ItemsSource as System.Collections.ObjectModel.ObservableCollection<FileTemplateDetails>);

                var selectedIndex = fileTemplateColl.IndexOf(fileImportDetails);
                // For example, in a list of four, index 1 moves to 2, and index 3 stops here.
                if (selectedIndex >= fileTemplateColl.Count() - 1) return; // Item cannot move down if it is already the last item, so stop.
                fileTemplateColl.Move(selectedIndex, selectedIndex + 1);
            }

            if (btn.Name.Equals("btnGridSelectedRow"))
            {
                // Both buttons are enabled before the row lookup, so they stay enabled even if the
                // row yields no template.
                btnDelete.IsEnabled = true;
                btnSave.IsEnabled = true;

                // The file template is taken from the row that the clicked button belongs to, not
                // from the grid's current row.
                selectedTemplate = btn.RowOf() as FileTemplate;
                if (selectedTemplate == null) return;

                var allocatedFieldColl = Vm.GetAllocatedFieldTemplateById(selectedTemplate.fileTemplateId).ToObservableCollection<FileTemplateDetails>();
                // Available means the fields of the type whose fieldId is not among the allocated
                // fieldNbr values. For example, if the type has fields 1, 2, 3 and 4 and the
                // template holds 2 and 4, then 1 and 3 remain available.
                var availableFields = Vm.GetAvailableFieldsById(selectedTemplate.fileType).Where(s => !(allocatedFieldColl.Select(sf => sf.fieldNbr).Contains(s.fieldId))).ToList();

                txtTempalteName.Text = selectedTemplate.templateName;
                lstSelectedFields.ItemsSource = allocatedFieldColl;
                lstAvailableFields.ItemsSource = availableFields.ToObservableCollection<FieldList>();
                chkIsActive.IsChecked = selectedTemplate.IsActive;
            }
        }

        /// <summary>
        /// With no type chosen, or with the blank entry chosen, the whole form is reset.
        /// </summary>
        private void OnSelectionChanged(object sender, SelectionChangedEventArgs e)
        {
            if (cmbTemplates.SelectedItem == null)
            {
                ClearVal();
                return;
            }

            if (cmbTemplates.SelectedItem.ToString().Equals(""))
            {
                ClearVal();
                return;
            }

            var selectedItem = (cmbTemplates.SelectedItem as ChoiceList).id;
            // The grid shows the chosen type's templates, and the editing area is emptied until a
            // row or New opens one.
            grdTemplateDetails.ItemsSource = Vm.GetFileTemplateById(selectedItem);
            btnNew.IsEnabled = true;
            txtTempalteName.Text = "";
            chkIsActive.IsChecked = false;
            lstAvailableFields.ItemsSource = null;
            lstSelectedFields.ItemsSource = null;
        }

        /// <summary>
        /// Empties every editor and the grid, selects the blank type entry, and disables New, Save
        /// and Delete until a type and then a template are chosen again.
        /// </summary>
        private void ClearVal()
        {
            txtTempalteName.Text = "";
            chkIsActive.IsChecked = false;
            lstAvailableFields.ItemsSource = null;
            lstSelectedFields.ItemsSource = null;
            grdTemplateDetails.ItemsSource = null;
            cmbTemplates.SelectedIndex = 0;
            btnDelete.IsEnabled = false;
            btnSave.IsEnabled = false;
            btnNew.IsEnabled = false;
        }
    }
}
