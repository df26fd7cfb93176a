/*
 * Creates a new company database from a bundled template file and routes ribbon menu clicks to
 * pages, dialogs, and language, theme and branch changes. InitializeCompanyDB shows the company
 * dialog and copies the template to the chosen path. It then clears cached reports and view
 * models, records the new company, and waits for a utility refresh before opening the database.
 * MenuBarItem_PreviewMouseDown chooses its action first by the parent container's name and then by
 * the clicked item's name. It either navigates the shared main frame or shows modal dialogs owned
 * by this window.
 */
using InventoryPlus.Library;
using InventoryPlus.ViewModel;
using InventoryPlus.Views;
using InventoryPlus.Views.Auditing;
using InventoryPlus.Views.Others;
using InventoryPlusPlugIn;
using System;
using System.Globalization;
using System.IO;
using System.Linq;
using System.Reflection;
using System.Threading;
using System.Threading.Tasks;
using System.Windows;
using System.Windows.Navigation;
using DevExpress.Xpf.Bars;
using DevExpress.Xpf.Core;
using DevExpress.Xpf.Ribbon;

namespace InventoryPlus
{

    /// <summary>
    /// Interaction logic for MainWindow.xaml
    /// </summary>
    public partial class MainWindow : DXRibbonWindow
    {
        /// <summary>
        /// Returns false only when the dialog is cancelled, and then nothing is copied or changed.
        /// Otherwise it returns true after CheckAndOpenDatabase has finished.
        /// </summary>
        private async Task<bool> InitializeCompanyDB()
        {
            CloseOpenWindows();
            // The template database is looked up in the folder that holds the executing assembly.
            string appFolder = new FileInfo(Assembly.GetExecutingAssembly().Location).DirectoryName;
            string initialDatabase = "Initial.idb";
            CompanyCreate dlgCompanyNew = new CompanyCreate();
            dlgCompanyNew.Owner = this;
            dlgCompanyNew.Vm = ViewModel;
            bool ok = dlgCompanyNew.ShowDialog() == true;
            if (!ok)
            {
                return false;
            }

            UiHelper.BeginBusyCheck();
            string fullPath = dlgCompanyNew.txtFullPath.Text;
            // This File.Copy overload does not overwrite, so an existing file at the chosen path
            // makes it throw before any company details are written.
            File.Copy(appFolder + "\\" + initialDatabase, fullPath);
            DateTime fromDate = (DateTime)dlgCompanyNew.txtFyearFromDate.EditValue;
            // The financial year is moved to the first day of its month; a from-date on the 15th
            // becomes the 1st of the same month and year.
            DateTime yearStart = new DateTime(fromDate.Year, fromDate.Month, 1);
            Version version = Assembly.GetExecutingAssembly().GetName().Version;
            // Cached reports and view models are cleared before the new path is recorded and the
            // company is added.
            InvPlusDbHelper.Instance.ClearLoadedReport();
            ViewModelFactory.Cleanup();
            InvPlusDbHelper.Instance.LastDatabasenameUsed = fullPath;
            ViewModel.IsBusy = true;
            // The business type comes from the combo's SelectedValue converted to an int, and the
            // country is passed as the text of its EditValue.
            ViewModel.UpdateNewCompanyDetails(dlgCompanyNew.txtCompanyName.Text, yearStart, version.ToString(),
                Convert.ToInt32(dlgCompanyNew.cmbBusinessType.SelectedValue), dlgCompanyNew.cmbCountry.EditValue.ToString());
            ViewModel.AddCompany(fullPath);
            // The refresh is started and then its PendingTask is awaited, so the database is
            // opened only after the refresh completes.
            Utility.Instance.RefreshAsync();
            await Utility.Instance.PendingTask;
            await CheckAndOpenDatabase();
            return true;
        }

        /// <summary>
        /// The sender is expected to be a BarButtonItem whose Parent is a BarLinkContainerItem. Any
        /// other sender fails on the cast or dereference. Exceptions from this async void handler
        /// reach no awaiting caller.
        /// </summary>
        public async void MenuBarItem_PreviewMouseDown(object sender, EventArgs e)
        {
            UiHelper.BeginBusyCheck();

            BarButtonItem MenuItem = sender as BarButtonItem;
            BarLinkContainerItem LinkContainer = (BarLinkContainerItem)MenuItem.Parent;

            // Each item check is a separate if, so every comparison runs in turn against the Text
            // constants.
            if (LinkContainer.Name == "mnuTools")
            {
                if (MenuItem.Name == Text.AUDIT_TRIAL_SYSTEM)
                {
                    NavigationService ns = _mainFrame.NavigationService;
                    ns.Navigate (new AuditTrial ());
                }
                if (MenuItem.Name == Text.PURCHASE_ORDER)
                {
                    NavigationService ns = _mainFrame.NavigationService;
                    ns.Navigate(new PurchaseOrder());
                }
                if (MenuItem.Name == Text.AUTO_GENERATE_PURCHASE_ORDER)
                {
                    PurchaseOrderAutoGenerateOptions dlg = new PurchaseOrderAutoGenerateOptions();  
                    dlg.Owner = this;  
                    dlg.ShowDialog(); 
                }
                if (MenuItem.Name == Text.NOTIFICATION_CUSTOMER)
                {
                    NavigationService ns = _mainFrame.NavigationService;
                    ns.Navigate(new InventoryPlus.Views.Reports.NotificationCustomer());
                }
                if (MenuItem.Name == Text.GST_EXTRACT)
                {
                    GSTExtract dlg = new GSTExtract();
                    dlg.Owner = this;
                    dlg.ShowDialog();
                }
                if (MenuItem.Name == Text.PROCESSOR)
                {
                    NavigationService ns = _mainFrame.NavigationService;
                    // Takes the first loaded plugin that lists the Processor type, or null when
                    // none does.
                    IVisualPlugin plugin = App.Plugins
                        .Where(s => s.PluginTypes.Exists(se => se == PluginType.Processor))
                        .FirstOrDefault();
                    ns.Navigate (Utility.GetEntryPagePlugIns (plugin));
                }
            }

            if (LinkContainer.Name == "m_mnuReport1")
            {
                if (MenuItem.Name == Text.SALES_REGISTER_BY_CASHIER)
                {
                    // The report window is given this window as owner and its data is refreshed
                    // here; it is not shown by this code.
                    InventoryPlus.Views.Reports.SalesbyCashier p = new InventoryPlus.Views.Reports.SalesbyCashier();
                    p.Owner = this;
                    p.RefreshData();
                }
                if (MenuItem.Name == Text.ESTIMATIONREPORT)
                {
                    NavigationService ns = _mainFrame.NavigationService;
                    ns.Navigate(new InventoryPlus.Views.Reports.EstimationReport());
                }
            }

            if (LinkContainer.Name == "mnuLanguage")
            {
                // Language clicks do nothing until the window has finished loading.
                if (!IsLoaded)
                    return;

                UiHelper.ApplyCulture(MenuItem.Name);
                // Copies the current thread's UI culture into the default, so threads created
                // later use the same culture.
                CultureInfo.DefaultThreadCurrentUICulture = Thread.CurrentThread.CurrentUICulture;
                string LanguageCode = MenuItem.Name;
                try
                {
                    // On a miss, the new entry is keyed by the culture's three-letter Windows name
                    // but read back by the menu code. If the two differ, or the key already
                    // exists, the catch below shows the raw item name instead.
                    if (Utility.Instance.Attributes.ContainsKey(LanguageCode))
                    {
                        mnuLanguage.Content = Utility.Instance.Attributes[LanguageCode];
                    }
                    else
                    {
                        CultureInfo ci = Utility.GetCultureInfo2(LanguageCode);
                        Utility.Instance.Attributes.Add(ci.ThreeLetterWindowsLanguageName, ci.TwoLetterISOLanguageName);
                        mnuLanguage.Content = Utility.Instance.Attributes[LanguageCode];
                    }
                }
                catch (Exception ex)
                {
                    Log.Warn(ex, "mnuLanguage");
                    mnuLanguage.Content = MenuItem.Name;
                }

                // Each later step has its own try, so a failure is logged and the remaining steps
                // still run. Services are disposed and then restarted and awaited.
                try
                {
                    AppStartup.DisposeAll();
                    Log.Debug("Restarting application services");
                    await AppStartup.StartAsync();
                }
                catch (Exception ex)
                {
                    Log.Error(ex, "Restarting application services failed");
                }

                try
                {
                    Utility.Instance.SaveXmlSetting("Language", LanguageCode);
                    Log.Debug("Language saved: " + LanguageCode);
                }
                catch (Exception ex)
                {
                    Log.Error(ex, "Saving language failed: " + LanguageCode);
                }

                try
                {
                    // Stores the language on the current user's record and then reloads the users
                    // view model.
                    UsersViewModel users = ViewModelFactory.GetUsersViewModel();
                    users.UpdateLanguage(Utility.Instance.CurrentIdentity.UserId, LanguageCode);
                    users.OnLoad();
                    Log.Debug("User language updated: " + LanguageCode);
                }
                catch (Exception ex)
                {
                    Log.Error(ex, "Updating user language failed: " + LanguageCode);
                }

                NavigatetoHome();
            }

            if (LinkContainer.Name == "mnuTheme")
            {
                // The theme is stored in user settings, applied globally and to this window, saved
                // to XML and to the user record. The frame is then refreshed so the current page
                // is rendered again.
                Utility.GetUserSettings().ThemeName = MenuItem.Name;
                ApplicationThemeHelper.ApplicationThemeName = MenuItem.Name;
                ThemeManager.SetThemeName(this, ApplicationThemeHelper.ApplicationThemeName);
                Utility.Instance.SaveXmlSetting("Theme", Utility.GetUserSettings().ThemeName);
                ViewModelFactory.GetUsersViewModel().UpdateTheme(Utility.Instance.CurrentIdentity.UserId, ApplicationThemeHelper.ApplicationThemeName);
                UpdateLayout();
                _mainFrame.NavigationService.Refresh();
            }

            if (LinkContainer.Name == "m_mnuBranchOptions")
            {
                // The item name is converted to a long and used as the branch id, and the load is
                // awaited before returning home.
                await ViewModel.LoadBranch(MenuItem.Name.ToLong());
                NavigatetoHome();
            }
        }
    }
}
