/*
 * A settings panel for viewing, starting, updating and saving a company's financial year, bound to
 * a shared SettingsViewModel. On load it enables or disables the start and update buttons and sets
 * the default from and to dates, from the login date, the stored financial-year update date, the
 * permission status and whether the financial-year database file exists. Editing the from date
 * either recomputes the to date or reverts it and opens the wizard. The buttons and the hidden
 * Ctrl+Alt shortcut all open a modal FinancialYearWizard. When the wizard succeeds, the owning
 * MainWindow's caption and navigation are refreshed and the host window closes.
 */
using DevExpress.Xpf.Editors;
using InventoryPlus.ViewModel;
using System;
using System.Linq;
using System.Windows;
using System.Windows.Controls;
using System.Windows.Input;
using System.Collections.Generic;
using Dapper;
using InvPlusDBProvider;

namespace InventoryPlus.Views.CustomControl
{
    /// <summary>
    /// Interaction logic for UCFinancialYear.xaml
    /// </summary>
    public partial class UCFinancialYear : UserControl
    {
        #region View Model
        /// <summary>
        /// The view model comes from ViewModelFactory and is also the DataContext, so XAML bindings
        /// and this code-behind read and write the same Company and date values.
        /// </summary>
        public SettingsViewModel Vm { get; private set; }
        #endregion

        #region Constructors
        public UCFinancialYear()
        {
            InitializeComponent();
            // The view model must be set before DataContext so that bindings resolve against it
            // once the control loads.
            this.Vm = ViewModelFactory.GetSettingsViewModel();
            DataContext = this.Vm;
            this.Loaded += UserControlLoaded;
            this.KeyDown += UserControlKeyDown;
        }
        #endregion
        #region Click Event
        private void UserControlKeyDown(object sender, KeyEventArgs e)
        {
            Key key = e.Key;
            // When Alt is held, WPF reports the key as Key.System, so with Control this reacts to
            // Ctrl+Alt chords. It reveals the otherwise hidden button that edits the
            // financial-year database name.
            if (key == Key.System && (Keyboard.Modifiers & ModifierKeys.Control) == ModifierKeys.Control)
            {
                UpdateFinancialCompanyNameYear.Visibility = System.Windows.Visibility.Visible;
            }
        }
        private void UserControlLoaded(object sender, RoutedEventArgs e)
        {
            // The start button becomes usable when the last login was before today, or when a
            // financial-year database name is already recorded for the current company.
            if (Library.Utility.Instance.LoginDate.Date < DateTime.Now.Date || string.IsNullOrEmpty(Library.Common.CurrentCompany.FY_DBName) == false)
            {
                StartNewFinancialYear.IsEnabled = true;
                if (Library.Utility.GetPermissionStatus(Library.Common.PermissionStatus) == PermissionStatus.FyNew && string.IsNullOrEmpty(Library.Common.CurrentCompany.FY_DBName) == false)
                {
                    // The path is built by joining the main database's directory, the
                    // financial-year folder constant and the stored file name. If the file is
                    // missing, the start button is disabled and the name is cleared below.
                    string fyDatabasePath = System.IO.Path.GetDirectoryName(Library.Common.Database) + FinancialYearConstants.DatabaseFolder + Library.Common.CurrentCompany.FY_DBName;
                    if (System.IO.File.Exists(fyDatabasePath))
                    {
                        StartNewFinancialYear.Content = Library.Common.StartNewFinancialYear + Library.Utility.Instance.formatfinancialyear(Library.Common.FinancialStartOnYear, Library.Common.FinancialEndOnYear);
                    }
                    else
                    {
                        // If the recorded database file no longer exists, the button stays enabled
                        // only when the login date is before today. Clearing FY_DBName also means
                        // the FyUpDate check below finds no name.
                        StartNewFinancialYear.IsEnabled = false;
                        if (Library.Utility.Instance.LoginDate.Date < DateTime.Now.Date)
                        {
                            StartNewFinancialYear.IsEnabled = true;
                        }
                        Library.Common.CurrentCompany.FY_DBName = String.Empty;
                    }
                }
                if (Library.Utility.GetPermissionStatus(Library.Common.PermissionStatus) == PermissionStatus.FyUpDate)
                {
                    if (string.IsNullOrEmpty(Library.Common.CurrentCompany.FY_DBName) == false)
                    {
                        StartNewFinancialYear.IsEnabled = true;
                        // With update permission and a recorded name, the button caption shows the
                        // start and end years in the format given by formatfinancialyear.
                        StartNewFinancialYear.Content = Library.Common.StartNewFinancialYear + Library.Utility.Instance.formatfinancialyear(Library.Common.FinancialStartOnYear, Library.Common.FinancialEndOnYear);
                    }
                }
            }
            // Updating the year is offered only when the login date precedes the stored
            // financial-year update date.
            if (Library.Utility.Instance.LoginDate.Date < Library.Common.FinancialYearUpdateDate.Date)
            {
                UpdateFinancialYear.IsEnabled = true;
            }
            // The from date starts at the stored update date and the to date starts at today.
            txtFyearFromDate.EditValue = Library.Common.FinancialYearUpdateDate.Date;
            txtFyearToDate.EditValue = DateTime.Now.Date;
        }
        private void dtFyearFromDateChanged(object sender, EditValueChangedEventArgs e)
        {
            // Nothing happens unless EventValidation accepts the current state of this control.
            if (EventValidation.IsValidFinancialYear(this))
            {
                List<int> slst = new List<int>();
                string[] array2;
                List<int> array3;
                DateTime newDate = (DateTime)e.NewValue;
                DateTime oldDate = (DateTime)e.OldValue;
                DateTime dttemp;
                string filters = "AddMonth";
                array2 = filters.Split('d');
                array3 = array2.Select(str => int.Parse(str)).ToList();
                slst = array3;
                // The to date is recomputed here only if the previous from date was before the
                // login date, or if the company has no transactions. Otherwise the from date is
                // reverted or the wizard is shown in the else branch.
                if ((oldDate < Library.Utility.Instance.LoginDate)
                    || (Library.Utility.Instance.IsCompanyTransPresent(this.Vm.Company) == false))
                {
                    if (slst.Contains(newDate.Month))
                    {
                        dttemp = new DateTime(newDate.Year, newDate.Month, 1);
                        // The to date is one day short of a full year from the first of the chosen
                        // month. For example, 15 April 2023 gives 1 April 2023, then 1 April 2024,
                        // then 31 March 2024.
                        txtFyearToDate.EditValue = dttemp.AddYears(1).AddDays(-1);
                        if (newDate.Month == 12)
                        {
                            array2 = "AddMonth".Split('d');
                            array3 = array2.Select(str => int.Parse(str)).ToList();
                            if (array3.Contains(newDate.Day))
                            {
                                dttemp = new DateTime(newDate.Year, newDate.Month, newDate.Day);
                                // For a December date whose day matches the list, the exact day is
                                // kept and one year is added. For example, 5 December 2023 gives 5
                                // December 2024.
                                txtFyearToDate.EditValue = dttemp.AddYears(1);
                            }
                        }
                        if (this.Vm.Company != null)
                        {
                            if ((this.Vm.Company.FY_DBName != null) && (this.Vm.Company.FY_DBName != string.Empty))
                            {
                                txtFyearFromDate.IsEnabled = true;
                                txtFyearToDate.IsEnabled = true;
                            }
                        }
                        // The company's default financial-year date is stored from dttemp, which
                        // is either the first of the month or the exact December date.
                        Library.Common.SetDefaultFYDate(this.Vm.Company, dttemp);
                    }
                    else
                    {
                        // If the month is not accepted, the edit is undone by restoring the stored
                        // update date.
                        txtFyearFromDate.EditValue = Library.Common.FinancialYearUpdateDate;
                    }
                }
                else
                {
                    if (slst.Contains(newDate.Month) == false)
                    {
                        txtFyearFromDate.EditValue = Library.Common.FinancialYearUpdateDate;
                    }
                    else
                    {
                        // The event is marked handled and both EditValue and DateTime are reset to
                        // the stored date. The new-year wizard then takes over, and the method
                        // returns.
                        e.Handled = true;
                        txtFyearFromDate.EditValue = Library.Common.FinancialYearUpdateDate;
                        txtFyearFromDate.DateTime = Library.Common.FinancialYearUpdateDate;
                        DisplayWizard(true);
                        return;
                    }
                }
            }
        }

        /// <summary>
        /// Shows the wizard modally, in new-year mode or update mode. On a true result it treats
        /// the owner of this control's window as the MainWindow, refreshes that window's state and
        /// closes this control's window.
        /// </summary>
        private void DisplayWizard(bool IsNewFinancialyear)
        {
            FinancialYearWizard addFyWizard = new FinancialYearWizard();
            addFyWizard.IsNewFinancialyear = IsNewFinancialyear;
            addFyWizard.Owner = Window.GetWindow(this);
            // The wizard reuses the start button's year caption as its title only when that button
            // is enabled and a financial-year database name exists.
            if (StartNewFinancialYear.IsEnabled && string.IsNullOrEmpty(Library.Common.CurrentCompany.FY_DBName) == false)
            {
                addFyWizard.Title = StartNewFinancialYear.Content.ToString();
            }
            Nullable<bool> dialogResult = addFyWizard.ShowDialog();
            if (dialogResult == true)
            {
                MainWindow mainwindow = Window.GetWindow(this).Owner as MainWindow;
                if ((IsNewFinancialyear == true) && (this.Vm.Company.IsDefault == true))
                {
                    // Only when a new year is started for the default company is the default
                    // company reset to the current database.
                    mainwindow.ViewModel.SetDefaultCompany(Library.Common.Database);
                }
                // The caption is rebuilt with an empty financial-year name and a range from now to
                // one year ahead. Navigation history is cleared before the settings window closes.
                mainwindow.ViewModel.CompanyName = Library.Utility.Instance.GetCaption(Library.Common.Database, string.Empty, DateTime.Now, DateTime.Now.AddYears(1));
                mainwindow.ClearNavigationHistory();
                Window.GetWindow(this).Close();
            }
        }
        private void btnNewFinancialyear_Click(object sender, RoutedEventArgs e)
        {
            // The clicked button's Name selects the action. Each of the three names is compared
            // separately against the FinancialYearConstants values.
            if (((sender as Button).Name.ToString()).Equals(FinancialYearConstants.StartNewFinancialYear))
            {
                DisplayWizard(true);
            }
            if (((sender as Button).Name.ToString()).Equals(FinancialYearConstants.UpdateFinancialYear))
            {
                DisplayWizard(false);
            }

            if (((sender as Button).Name.ToString()).Equals(FinancialYearConstants.UpdateFinancialCompanyNameYear))
            {
                // Database-update mode reloads the view model's defaults and hides the wizard's
                // step buttons and year grids, leaving only the database grid visible.
                Vm.LoadDefault();
                FinancialYearWizard addFyWizard = new FinancialYearWizard();
                addFyWizard.IsNewFinancialyear = false;
                addFyWizard.Owner = Window.GetWindow(this);
                addFyWizard.buttonCollection.Visibility = System.Windows.Visibility.Collapsed;
                addFyWizard.grdUpdateFinancialYear.Visibility = System.Windows.Visibility.Collapsed;
                addFyWizard.grdNewFinancialYear.Visibility = System.Windows.Visibility.Collapsed;
                if (Library.Utility.GetPermissionStatus(Library.Common.PermissionStatus) == PermissionStatus.FyUpDate)
                {
                    // With update permission, both browse buttons are hidden so the paths shown
                    // cannot be changed through them.
                    addFyWizard.btnOldFyDbBrowse.Visibility = System.Windows.Visibility.Collapsed;
                    addFyWizard.btnNewFyDbBrowse.Visibility = System.Windows.Visibility.Collapsed;
                }
                addFyWizard.txtoldFyDB.Text = this.Vm.Company.Database;
                addFyWizard.txtnewFyDB.Text = this.Vm.Company.FY_DBName;
                addFyWizard.Title = FinancialYearConstants.UpdateFinancialYearDatabaseTitle;
                addFyWizard.grdUpdateFinancialYearDB.Visibility = System.Windows.Visibility.Visible;
                addFyWizard.IsFinancialyearDBUpdate = true;
                Nullable<bool> dialogresult = addFyWizard.ShowDialog();
                if (dialogresult == true)
                {
                    MainWindow mainwindow = Window.GetWindow(this).Owner as MainWindow;
                    // Unlike DisplayWizard, the caption here includes the company's financial-year
                    // database name and the view model's date range.
                    mainwindow.ViewModel.CompanyName = Library.Utility.Instance.GetCaption(Library.Common.Database, this.Vm.Company.FY_DBName, Vm.DateFrom, Vm.DateTo);
                    mainwindow.ClearNavigationHistory();
                    Window.GetWindow(this).Close();
                }
            }
        }
        #endregion
        #region functions
        private void SaveFinancialYearDate(object sender, RoutedEventArgs e)
        {
            // Choosing No on the confirmation returns without saving anything.
            if (MessageBox.Show(Library.Common.FinancialYearSaveConfirmation, Library.Common.ApplicationTitle, MessageBoxButton.YesNo, MessageBoxImage.Information) == MessageBoxResult.No)
            {
                return;
            }
            else
            {
                // The order matters: the financial year is saved first, the login date is recorded
                // for the company database, and then the login date is moved to the chosen to
                // date.
                this.Vm.SaveFinancialYear();

                Library.Utility.InventoryPlusUtilityInstance.SaveLoginDate(this.Vm.Company.Database);
                Library.Utility.InventoryPlusUtilityInstance.UpdateLoginDate(txtFyearToDate.DateTime);
                MainWindow mainwindow = Window.GetWindow(this).Owner as MainWindow;
                // The MainWindow's company list and caption are refreshed before the confirmation
                // message is shown.
                mainwindow.ViewModel.AddCompany(Library.Common.Database);
                mainwindow.ViewModel.CompanyName = Library.Utility.Instance.GetCaption(Library.Common.Database, string.Empty, DateTime.Now, DateTime.Now.AddYears(1));
                MessageBox.Show(Library.Common.FinancialYearSavedMessage, Library.Common.ApplicationTitle, MessageBoxButton.OK, MessageBoxImage.Information);
            }
        }
        #endregion
    }
}
