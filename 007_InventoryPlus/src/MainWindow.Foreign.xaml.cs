using System;
using System.ComponentModel;
using System.Threading.Tasks;
using System.IO;
using System.Windows;
using System.Windows.Controls;
using System.Windows.Documents;
using System.Windows.Input;
using System.Windows.Interop;
using DevExpress.Mvvm.UI;
using InventoryPlus.Reports;
using InventoryPlus.Services;
using InventoryPlus.ViewModel;
using InventoryPlus.Views;
using DevExpress.Xpf.Ribbon;
using System.Threading;
using System.Windows.Controls.Primitives;
using NLog;
using Timer = System.Timers.Timer;
using Business.Data;

namespace InventoryPlus
{
    // Members of another product's main window (its own company login: ConfigurationSetupServices, CompanyHelpers,
    // FinancialYearHelpers, StartupLoginModel, SecondWindow, Login, UserLogin), kept here out of the build. InventoryPlus has
    // its own: MainWindow_Closing (MainWindow.InitialLoading.cs), LoginWindow_Closed (MainWindow.LoginAndYearSwitch.xaml.cs) and OpenCompanyAndLoginAsync
    // (MainWindow.Start.cs).
    public partial class MainWindow : DXRibbonWindow
    {
        #region OnClosing
        /// <summary>
        /// Closing is cancelled only when employees are loaded and the logout does not succeed. The
        /// method is async void, so the window reads e.Cancel when the first await yields, before
        /// the logout finishes. Setting e.Cancel after the await therefore cannot keep the window
        /// open.
        /// </summary>
        protected override async void OnClosing(System.ComponentModel.CancelEventArgs e)
        {
            bool success;

            // When no employees are loaded, there is no session to log out, so the window closes
            // without asking.
            if (ViewModel.Employees.Count > 0)
            {
                success = await InventoryPlus.Views.UserLogin.LogoutProcedure();
                if (success)
                {
                    base.OnClosing(e);
                    return;
                }
                e.Cancel = true;
            }
            else
            {
                base.OnClosing(e);
            }
        }
        #endregion

        #region Methods
        /// <summary>
        /// The company lookup runs on a worker thread to keep the UI responsive. The financial
        /// year, company name and path are applied only when the company authenticates and at least
        /// one financial year exists.
        /// </summary>
        public async Task OpenCompanyAndLoginAsync(string Path)
        {
            var vm = ViewModelFactory.GetMainViewModel();
            vm.AuthCompany = await Task.Run(() => ConfigurationSetupServices.GetAuthenticatedCompany(CompanyHelpers.Name, Path));
            if (vm.AuthCompany != null)
            {
                FinancialYearHelpers.GetFinancialYearCollection();
                if (FinancialYearHelpers.fyColl != null && FinancialYearHelpers.fyColl.Count > 0)
                {
                    // The first entry in the collection becomes the active financial year.
                    FinancialYearHelpers.FinancialYearId = FinancialYearHelpers.fyColl[0].Id;
                    CompanyHelpers.Name = vm.AuthCompany.Name;
                    vm.StatusModel.CompanyPath = Path;
                    CompanyHelpers.AssignExtraProperties(vm.AuthCompany);
                    if (this.Owner != null)
                    {
                        ((MainWindow)this.Owner).Activate();
                    }

                    // The settings path must be set on the login instance before LoadLogin runs.
                    var instance = StartupLoginModel.GetInstance();
                    Settings setting = new Settings();
                    setting.Path = Path;
                    instance.settingsDB = setting;
                    var login = SecondWindow.GetWindow();
                    login.LoadLogin();
                    login.Owner = this;

                    login.Show();
                }
                else
                {
                    MessageViewer.Show(GlobalCommands.Loc("No default Financial Year found."), "ERROR", MessageBoxButton.OK);
                }
            }
        }

        /// <summary>
        /// A false or null DialogResult is treated as a cancelled login. The cast throws if the
        /// sender is not a Login.
        /// </summary>
        public async void loginWindow_Closed(object sender, EventArgs e)
        {
            if ((sender as Login).DialogResult == true) {
                CommonHelpers.IsPopUpOpen = false;
                this.CommonHomeScreenServices();
                ShowLoginOption(false);

                var Company = Task.Run(() =>
                {
                    var vm = ViewModelFactory.GetMainViewModel();
                    vm.retVal = ConfigurationSetupServices.SetDatabaseProperties(vm.AuthCompany.Path);
                    return vm.retVal;
                });

                // The continuation runs on the UI thread through the current synchronization
                // context, so it can set controls such as CompanyNameLabel and
                // FinancialYearComboBox. antecedent.Result throws if SetDatabaseProperties threw
                // on the worker thread.
                await Company.ContinueWith((antecedent) =>
                {
                    
                    if (antecedent.Result.success != false)
                    {
                        CompanyNameLabel.Text = CompanyHelpers.Name;
                        wrkSpName.EditValue = CompanyHelpers.WorkspaceName;
                        // The selected financial year is matched by a name built from the two
                        // years. A start in 2023 and an end in 2024 give "2023-2024". If no entry
                        // has that name, Find returns null and the combo box ends up with no
                        // selection.
                        FinancialYearComboBox.SelectedItem = FinancialYearHelpers.fyColl.Find(fy => fy.Name == CompanyHelpers.FinancialYearStart.Year + "-" + CompanyHelpers.FinancialYearEnd.Year);
                        OpenScreens();
                        if((SecondWindow)sender == null)
                            SecondWindow.CloseWindow();

                    }
                }, TaskScheduler.FromCurrentSynchronizationContext());
                



            }
            else
            {
                // When a company and an employee list are loaded, a cancelled login logs out and
                // returns, leaving the company state unchanged.
                if(ViewModel.AuthCompany != null && ViewModel.Employees != null)
                {
                    await Views.UserLogin.LogoutProcedure();
                    return;
                }
                // With no session to log out, the company is cleared, the label is reset and the
                // second window is closed.
                ViewModel.AuthCompany = null;
                ViewModel.StatusModel.CompanyPath = null;
                CompanyNameLabel.Text = "No Company";
                ShowLoginOption(false);
                SecondWindow.CloseWindow();
                return;
            }
        }
        #endregion
    }
}
