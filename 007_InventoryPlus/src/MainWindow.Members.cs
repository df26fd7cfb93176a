using System;
using System.ComponentModel;
using System.IO;
using System.Threading.Tasks;
using System.Windows;
using System.Windows.Controls;
using Business.Data;
using Common.Utilities;
using DevExpress.Xpf.Bars;
using DevExpress.Xpf.Core;
using InventoryPlus.Service;
using InventoryPlus.ViewModel;

namespace InventoryPlus
{
    /// <summary>
    /// The main window's handlers that AttachEventHandlers wires (help menu, financial-year picker, recent-company list)
    /// and the recent-company helpers the open-company click uses.
    /// </summary>
    public partial class MainWindow
    {
        private const string RecentCompaniesFile = "RecentCompannies.xml";

        private static string RecentCompaniesFolder => Path.Combine(ApplicationPaths.AssemblyFolder, "Temp", "LocalCache");

        private string ApplicationTitle => Title;

        private string CompanyFileNotFoundMessage => ResourceText.Get("Resources.CompanyFileNotFound");

        /// <summary>mnuHelp: tells which company database is open.</summary>
        private void OnCompanyInfoClick(object sender, ItemClickEventArgs e) => ShowCurrentCompanyMessage();

        /// <summary>The financial-year picker (cmbFinancialYear) switches the open year.</summary>
        private void OnTabSelectionChangedAsync(object sender, SelectionChangedEventArgs e) => cmbFinancialYear_SelectionChanged(sender, e);

        /// <summary>Picking a company in the recent list opens it and logs in.</summary>
        private void OnSelectionChangedAsync(object sender, SelectionChangedEventArgs e) => OpenCompanyAndLogin_Click(sender, e);

        /// <summary>Shows the open company's database, server and financial year.</summary>
        private void ShowCurrentCompanyMessage()
        {
            var db = InvPlusDbHelper.Instance;
            string text = string.Join(Environment.NewLine,
                db.ConfigPath ?? "",
                db.DatabaseType == Business.Data.Constants.DataBaseType.SQLite ? "" : db.ServerName ?? "",
                Convert.ToString(cmbFinancialYear.Text ?? ""));
            DXMessageBox.Show(this, text.Trim(), ApplicationTitle, MessageBoxButton.OK, MessageBoxImage.Information);
        }

        /// <summary>The recent-company list reacts to a pick only when a company is selected in it.</summary>
        private bool IsKeyDataGridFocused() => lstRecentCompanies.SelectedItem != null;

        private bool MatchesSelectedCompany(RecentCompannies company)
            => lstRecentCompanies.SelectedItem is RecentCompannies selected
               && string.Equals(selected.CompanyPath, company.CompanyPath, StringComparison.OrdinalIgnoreCase);

        /// <summary>The picked company becomes the active one (the one OpenRecentCompany opens); the others are not.</summary>
        private void ApplyRecentCompany(RecentCompannies company) => company.IsActive = MatchesSelectedCompany(company);

        /// <summary>Marks the company as opened now and writes the recent-company list.</summary>
        private void SaveRecentCompany(RecentCompannies company, bool active)
        {
            company.IsActive = active;
            company.LastOpened = DateTime.Now;
            Serializer.SerializeToFile(ViewModel.RecentCompanniesColl, RecentCompaniesFile, RecentCompaniesFolder, SerializationFormat.Xml, Type.EmptyTypes);
        }

        /// <summary>Reads the recent-company list again (after the network share was prepared).</summary>
        private Task RefreshRecentCompaniesAsync() => ViewModel.LoadRecentLoadedCompanyFromFile();

        /// <summary>A server database: the smart-client services are started on the UI thread.</summary>
        private void InvokeTaskOnDispatcher()
            => Dispatcher.Invoke(() => ServiceConnectionManager.Instance.ConnectRepositoryClient());

        /// <summary>Prepares the sales entry view model in the background, so the first sales screen opens at once.</summary>
        private void BeginOpenSalesEntry() => Dispatcher.Invoke(() => ViewModelFactory.GetSalesViewModel());

        /// <summary>The last step of closing: the open company's connections are released.</summary>
        private void OnWindowClosing(CancelEventArgs e)
        {
            if (e.Cancel) return;
            try { InvPlusDbHelper.Instance.ResetConnection(); } catch (Exception ex) { Log.Warn(ex, "closing the company connection"); }
        }

        private static string ToStr(object value) => Convert.ToString(value) ?? "";
    }
}
