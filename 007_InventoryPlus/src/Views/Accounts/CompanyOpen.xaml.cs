/*
 * Lets the user choose a company to open from the company.xcp files in a Company folder next to
 * the running assembly. When the window loads, LoadRecentCompanies scans that folder tree and
 * binds what it finds to grdCompany, most recently accessed first. Each button closes the window
 * and leaves its own name in Tag. For an open, CompanyFullPath also holds the chosen file's path.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Windows;
using System.Windows.Controls;
using System.Windows.Data;
using Business.Data;
using System.IO;
using DevExpress.Xpf.Core;

namespace InventoryPlus.Views.Accounts
{
    /// <summary>
    /// Interaction logic for CompanyOpen.xaml
    /// </summary>
    public partial class CompanyOpen : ThemedWindow
    {
        /// <summary>
        /// After loading, this holds the Company folder path. It is replaced by a company.xcp path
        /// only when btnOpenCompany closes the window with a row selected.
        /// </summary>
        public string CompanyFullPath;
        public CompanyOpen()
        {
            InitializeComponent();
            this.Loaded += CompanyOpen_Loaded;
        }
        private void Button_Click(object sender, RoutedEventArgs e)
        {
            var button = sender as Button;
            if (button.Name == "btnExit")
            {
                Tag = button.Name;
                Close();
            }
            if (button.Name == "btnOpenCompany")
            {
                // With no current row, the click does nothing and the window stays open.
                if (grdCompany.CurrentItem != null)
                {
                    RecentCompannies recentComapny = grdCompany.CurrentItem as RecentCompannies;
                    Tag = button.Name;
                    CompanyFullPath = recentComapny.CompanyFullPath;
                    this.Close();
                }
            }
            if (button.Name == "btnCreate")
            {
                Tag = button.Name;
                Close();
            }
        }

        private void CompanyOpen_Loaded(object sender, RoutedEventArgs e)
        {
            LoadRecentCompanies();
        }

        private void LoadRecentCompanies()
        {
            try
            {
                CompanyFullPath = Directory.GetParent(System.Reflection.Assembly.GetExecutingAssembly().Location).FullName + "\\Company";
                string[] files = Directory.GetFiles(CompanyFullPath, "*.xcp", SearchOption.AllDirectories);
                List<RecentCompannies> recentCompanny = new List<RecentCompannies>();
                foreach (var file in files)
                {
                    // The search pattern matches any .xcp file in any subfolder. Only files whose
                    // name is company.xcp, in any letter case, are kept.
                    if (Path.GetFileName(file).ToLower() == "company.xcp")
                    {
                        var jsonData = File.ReadAllText(file);
                        RecentCompannies recentCompany = new RecentCompannies();
                        // The file's whole text becomes CompanyPath. The file's own path becomes
                        // CompanyFullPath, which the open button hands back.
                        recentCompany.CompanyPath = jsonData;
                        recentCompany.CompanyFullPath = file;
                        recentCompany.LastAccessDate = System.IO.File.GetLastAccessTime(file);
                        recentCompanny.Add(recentCompany);
                    }
                }
                // A descending sort on last access time puts the company opened most recently at
                // the top of the grid.
                recentCompanny = recentCompanny.OrderByDescending(s => s.LastAccessDate).ToList();
                grdCompany.ItemsSource = recentCompanny;
            }
            catch (Exception)
            {
            }
        }
        private void Window_Closed(object sender, EventArgs e)
        {
            BindingOperations.ClearAllBindings(this);
        }
    }
}
