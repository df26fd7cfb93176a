/*
 * Provides a window for adding, updating and deleting location records through a view model
 * obtained from ViewModelFactory. On load, the window checks the inventory-update right. Load then
 * fills the location picker from a deep copy of the view model's collection, puts a blank entry at
 * the top, and resets the selected location to a new record with ID 0. The save handler updates
 * when the selected ID is above zero and inserts otherwise, and each completed save or delete ends
 * with Load to return the form to that blank state. Escape or the close button closes the window.
 */
using System;
using System.Collections.ObjectModel;
using System.Globalization;
using System.Linq;
using System.Windows;
using System.Windows.Controls;
using System.Windows.Markup;
using Business.Data;
using static Business.Data.Constants;
using Common.Utilities;
using NLog;
using DevExpress.Xpf.Core;
using InventoryPlus.Library;
using InventoryPlus.ViewModel;
using InventoryPlus.Resources;
using System.Windows.Input;

namespace InventoryPlus.Views
{
    /// <summary>
    /// Interaction logic for LocationsDlg.xaml
    /// </summary>
    public partial class LocationsDlg : ThemedWindow
    {
        LocationsViewModel _Vm;
        public LocationsViewModel Vm { get { return _Vm; } private set { _Vm = value; } }

        #region Constructor(s)
        public LocationsDlg()
        {
            InitializeComponent();
            // The view model becomes the DataContext, so XAML bindings and the click handlers
            // share the same SelectedLocations object.
            Vm = ViewModelFactory.GetLocationsViewModel();
            DataContext = Vm;
            Loaded += Window_Loaded;
        }
        #endregion        

        #region Events
        /// <summary>
        /// Window Loaded Event
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        void Window_Loaded(object sender, RoutedEventArgs e)
        {
            Language = XmlLanguage.GetLanguage(CultureInfo.CurrentCulture.IetfLanguageTag);
            KeyUp += Window_KeyUp;

            // Without the update right, the three editing buttons are disabled and Vm.onLoad is
            // skipped, but Load below still runs.
            if (AccessControlService.Instance.IsGranted(AccessRights.InventoryUpdate) == false)
            {
                btnNew.IsEnabled = false;
                btnDelete.IsEnabled = false;
                btnSave.IsEnabled = false;
            }
            else
                Vm.onLoad();

            // The hotel group is shown only when system parameter 1 converts to the integer 10.
            if (Convert.ToInt32(Library.Utility.Instance.GetSystemParameterValue(1)) == 10)
            {
                grpIsHotel.Visibility = Visibility.Visible;
            }
            Load();

            txtName.Focus();
        }

        /// <summary>
        /// Window keyup
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        void Window_KeyUp(object sender, KeyEventArgs e)
        {
            if (e.Key == Key.Escape)
                Close();
        }

        private void Load()
        {
            // The picker gets a deep copy, so the blank entry inserted next is not added to
            // Vm.LocationsColl, which the save handler searches for duplicate names.
            ObservableCollection<Locations> l_LocationsColl = Common.Utilities.Extensions.DeepClone(Vm.LocationsColl);

            l_LocationsColl.Insert(0, new Locations() { LocationsID = 0, Name = "" });
            cmbLocations.ItemsSource = l_LocationsColl;
            cmbLocations.SelectedIndex = 0;

            // ID 0 marks an unsaved record: the save handler takes the insert path for it and the
            // delete handler ignores it.
            Vm.SelectedLocations = new Locations() { LocationsID = 0 };

            txtName.Focus();
        }

        private void btnNew_Click(object sender, RoutedEventArgs e)
        {
            Load();
        }

        #endregion

        private void btnDelete_Click(object sender, RoutedEventArgs e)
        {
            Locations l_Locations = Vm.SelectedLocations;
            // Nothing happens when no record is selected, when it is the unsaved ID 0 entry, or
            // when its ID is 1.
            if (l_Locations == null || Vm.SelectedLocations.LocationsID == 1 || Vm.SelectedLocations.LocationsID == 0)
                return;

            // The right is checked again here, before any prompt, and not only through the
            // disabled buttons.
            if (AccessControlService.Instance.IsGranted(AccessRights.InventoryUpdate) == false)
            {
                Library.Utility.Instance.DisplayMessageBox(Messages.AccessDeniedError, MessageBoxImage.Information);
                return;
            }

            if (Utility.Instance.DisplayMessageBox(string.Format(Messages.Locations_Delete, Vm.SelectedLocations.Name), MessageBoxButton.YesNo, MessageBoxImage.Warning) == MessageBoxResult.No)
                return;

            // Deletes the selected record; Load afterwards clears the form and rebuilds the
            // picker.
            Vm.Save((int)Actions.Delete);

            Library.Utility.Instance.DisplayMessageBox(Messages.Locations_Deleted, MessageBoxImage.Information);
            Load();
        }

        private void btnSave_Click(object sender, RoutedEventArgs e)
        {
            Locations l_Locations = Vm.SelectedLocations;
            // A missing or empty name stops the save without any message.
            if (l_Locations == null || string.IsNullOrEmpty(Vm.SelectedLocations.Name))
                return;

            if (AccessControlService.Instance.IsGranted(AccessRights.InventoryUpdate) == false)
            {
                Library.Utility.Instance.DisplayMessageBox(Messages.AccessDeniedError, MessageBoxImage.Information);
                return;
            }

            // A positive ID means the record already exists, so it is updated without the
            // duplicate-name check used for inserts.
            if (Vm.SelectedLocations.LocationsID > 0)
            {
                if (Library.Utility.Instance.DisplayMessageBox(string.Format(Messages.Locations_Update, Vm.SelectedLocations.Name), MessageBoxButton.YesNo, MessageBoxImage.Information) == MessageBoxResult.No)
                    return;

                Vm.Save((int)Actions.Save);

                Library.Utility.Instance.DisplayMessageBox(Messages.Locations_Updated, MessageBoxImage.Information);
                Load();
                return;
            }

            if (Vm.SelectedLocations != null && Vm.SelectedLocations.Name != null)
                if (Vm.LocationsColl.Where(s => s.Name.Trim().ToLower() == Vm.SelectedLocations.Name.Trim().ToLower()).Count() > 0)
                {
                    Library.Utility.Instance.DisplayMessageBox(Messages.Locations_AlreadyExits, MessageBoxImage.Information);
                    return;
                }
            if (Library.Utility.Instance.DisplayMessageBox(string.Format(Messages.Locations_Insert, Vm.SelectedLocations.Name), MessageBoxButton.YesNo, MessageBoxImage.Information) == MessageBoxResult.No)
                return;

            // The insert runs only after the duplicate check and a Yes answer to the prompt.
            Vm.Save((int)Actions.Insert);

            Library.Utility.Instance.DisplayMessageBox(Messages.Locations_Inserted, MessageBoxImage.Information);
            Load();
        }

        private void btnClose_Click(object sender, RoutedEventArgs e)
        {
            // Closing here has the same effect as pressing Escape in Window_KeyUp.
            Close();
        }
    }
}
