/*
 * A dialog for editing one text note that is stored in PropertySettings; the value of Module
 * decides which setting is used. Setting Module loads that setting into tbBindingSource, but only
 * while the box is empty, so text already typed is kept. The UPDATE button writes the box back to
 * the setting and then persists through Vm.SaveSystemParameter. The RESET button reloads the
 * stored value and discards edits. Module therefore has to be assigned after construction and
 * before the buttons do anything useful. Escape closes the dialog.
 */
using System;
using System.Windows;
using System.Windows.Input;
using DevExpress.Xpf.Bars;
using InventoryPlus.GeneralSettings;
using InventoryPlus.Library;
using InventoryPlus.ViewModel;
using Business.Data;
using Constants = Business.Data.Constants;

namespace InventoryPlus.Views.Sales
{
    /// <summary>
    /// Interaction logic for EditNoteDlg.xaml
    /// </summary>
    public partial class EditNoteDlg
    {
        /// <summary>
        /// Settings view model shared with the XAML as DataContext; UPDATE calls it to persist the
        /// changed setting.
        /// </summary>
        public SettingsViewModel Vm { get; private set; }

        /// <summary>
        /// Holds the enum's default value until a caller assigns Module.
        /// </summary>
        private Constants.ModuleTypes _Module;

        #region Constructor
        public EditNoteDlg()
        {
            InitializeComponent();

            this.Vm = ViewModelFactory.GetSettingsViewModel();
            DataContext = this.Vm;

            this.Loaded += On_Loaded;
            // PreviewKeyDown tunnels from the window down, so Escape is caught even while the text
            // box has focus.
            PreviewKeyDown += On_Escape;
        }

        void On_Loaded(object sender, RoutedEventArgs e)
        {
            Title = LocResources.Instance.Note;
        }

        private void On_Escape(object sender, KeyEventArgs e)
        {
            if (e.Key == Key.Escape)
                Close();
        }
        #endregion


        /// <summary>
        /// Each module maps to exactly one setting: SalesOrder to ReportTitle, Sales to
        /// ReportSubtitle, Enquiry to DateFormat and Estimation to ServiceLabel. Any other value
        /// leaves the box untouched.
        /// </summary>
        public Constants.ModuleTypes Module
        {
            get => _Module;
            set
            {
                _Module = value;

                if (_Module == Constants.ModuleTypes.SalesOrder)
                {
                    // Example: with an empty box and Module set to SalesOrder, the box shows the
                    // current ReportTitle. If text was already present, it stays as it is.
                    if (tbBindingSource.Text.IsEmpty()) tbBindingSource.Text = PropertySettings.Instance.ReportTitle;

                }

                if (_Module == Constants.ModuleTypes.Sales)
                {
                    if (tbBindingSource.Text.IsEmpty()) tbBindingSource.Text = PropertySettings.Instance.ReportSubtitle;
                }

                if (_Module == Constants.ModuleTypes.Enquiry)
                {
                    if (tbBindingSource.Text.IsEmpty())
                        tbBindingSource.Text = PropertySettings.Instance.DateFormat;
                }

                if (_Module == Constants.ModuleTypes.Estimation)
                {
                    if (tbBindingSource.Text.IsEmpty())
                        tbBindingSource.Text = PropertySettings.Instance.ServiceLabel;
                }
            }
        }


        #region Static Text Events

        /// <summary>
        /// Dispatches on the clicked button's Content text. Both actions ask for confirmation
        /// first, and Cancel returns before anything is changed.
        /// </summary>
        void On_ItemClick(object sender, ItemClickEventArgs e)
        {
            var btn = sender as BarButtonItem;
            if (btn.Content.ToString() == "UPDATE")
            {
                if (MessageBox.Show("Do you want to replase this note..?", LocResources.Instance.ApplicationName, MessageBoxButton.OKCancel, MessageBoxImage.Question) == MessageBoxResult.Cancel)
                    return;

                if (Module == Constants.ModuleTypes.SalesOrder)
                {
                    // A null or empty box is stored as "", so the setting never receives null.
                    if (String.IsNullOrEmpty(tbBindingSource.Text))
                        PropertySettings.Instance.ReportTitle = "";
                    else
                        PropertySettings.Instance.ReportTitle = tbBindingSource.Text;

                }

                if (Module == Constants.ModuleTypes.Sales)
                {
                    if (String.IsNullOrEmpty(tbBindingSource.Text))
                        PropertySettings.Instance.ReportSubtitle = "";
                    else
                        PropertySettings.Instance.ReportSubtitle = tbBindingSource.Text;
                }

                if (Module == Constants.ModuleTypes.Enquiry)
                {
                    if (String.IsNullOrEmpty(tbBindingSource.Text))
                        PropertySettings.Instance.DateFormat = "";
                    else
                        PropertySettings.Instance.DateFormat = tbBindingSource.Text;
                }

                if (Module == Constants.ModuleTypes.Estimation)
                {
                    if (String.IsNullOrEmpty(tbBindingSource.Text))
                        PropertySettings.Instance.ServiceLabel = "";
                    else
                        PropertySettings.Instance.ServiceLabel = tbBindingSource.Text;
                }

                // Runs after the module checks whatever Module holds, including a value that
                // matched no branch and changed no setting.
                Vm.SaveSystemParameter();
            }

            // Unlike the Module setter, this overwrites the box unconditionally, so unsaved edits
            // since the last UPDATE are lost.
            if (btn.Content.ToString() == "RESET")
            {
                if (MessageBox.Show("Do you want to reset this note..?", LocResources.Instance.ApplicationName, MessageBoxButton.OKCancel, MessageBoxImage.Question) == MessageBoxResult.Cancel)
                    return;

                if (Module == Constants.ModuleTypes.SalesOrder)
                {
                    tbBindingSource.Text = PropertySettings.Instance.ReportTitle;
                }

                if (Module == Constants.ModuleTypes.Sales)
                {
                    tbBindingSource.Text = PropertySettings.Instance.ReportSubtitle;
                }

                if (Module == Constants.ModuleTypes.Enquiry)
                {
                    tbBindingSource.Text = PropertySettings.Instance.DateFormat;
                }

                if (Module == Constants.ModuleTypes.Estimation)
                {
                    tbBindingSource.Text = PropertySettings.Instance.ServiceLabel;
                }
            }
        }


        #endregion
    }
}
