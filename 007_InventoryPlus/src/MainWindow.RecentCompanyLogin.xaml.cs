/*
 * Opens a company chosen in the recent-companies grid, and reopens one after the SQL Server
 * configuration dialog succeeds. Both paths clear cached view models through ViewModelFactory
 * before awaiting an async open routine. A local company opens only when its file exists. With SQL
 * Server no file check is made.
 */
using InventoryPlus.Helpers;
using InventoryPlus.Library;
using InventoryPlus.Views.Others;
using InvPlusDBProvider;
using DevExpress.Xpf.Dialogs;
using DevExpress.Mvvm.Native;
using DevExpress.Xpf.Core;
using DevExpress.Xpf.Ribbon;
using DevExpress.Xpf.WindowsUI;
using System;
using System.IO;
using System.Windows;
using System.Windows.Controls;
using System.Collections.Generic;
using System.Linq;
using System.Data.SqlClient;
using InventoryPlus.ViewModel;
using Dapper;
using Business.Data;
using System.ServiceModel;
using DevExpress.Xpf.Editors.Settings;
using DevExpress.Xpf.Editors;
using InventoryPlus.Services;
using DevExpress.XtraPrinting;
using System.ServiceModel.Discovery;
using LocalResources;
using Microsoft.Win32;
using System.Windows.Forms;
using System.Runtime.ConstrainedExecution;
using DevExpress.Xpf.Core.Serialization;
using System.Xml.Serialization;
using CsvHelper;
using CsvHelper.Configuration;
using DevExpress.Xpf.Bars;
using System.Windows.Markup;
using System.Windows.Threading;
using DevExpress.Xpf.Printing;
using System.Windows.Annotations.Storage;
using System.Media;
using FluentScheduler;
using System.Windows.Documents;
using System.Windows.Media.Effects;
using System.Security.Policy;
using Common;
namespace InventoryPlus
{
	public partial class MainWindow : DXRibbonWindow
	{
		private async void OpenCompanyAndLogin_Click(object sender, RoutedEventArgs e)
		{
			// Nothing happens unless the key data grid has focus and the recent list is loaded.
			if (!IsKeyDataGridFocused() || (ViewModel.RecentCompanniesColl == null))
			{
				return;
			}
			List<RecentCompannies> recentCompanies = ViewModel.
				RecentCompanniesColl.ToList();
			// Every entry passes through ApplyRecentCompany before the match below is searched
			// for.
			recentCompanies.ForEach(ApplyRecentCompany);
			RecentCompannies companyToOpen = this.ViewModel.RecentCompanniesColl.Where(MatchesSelectedCompany).FirstOrDefault();
			if ((companyToOpen != null) && (File.Exists(companyToOpen.CompanyPath) || (InvPlusDbHelper.Instance.DatabaseType == enDatabaseType.SqlServer)))
			{
				UiHelper.BeginBusyCheck();
				// The chosen company is saved to the recent list before view models are cleared
				// and the database is opened.
				SaveRecentCompany(companyToOpen, true);
				ViewModelFactory.Cleanup();
				await CheckAndOpenDatabase();
			}
			else if ((companyToOpen != null) && !File.Exists(companyToOpen.CompanyPath))
			{
				// Reached only for a non-SQL Server database whose file is missing; a null match
				// shows nothing.
				DXMessageBox.Show(CompanyFileNotFoundMessage, ApplicationTitle, MessageBoxButton.OK, MessageBoxImage.Error);
			}
		}

		/// <summary>
		/// These async void wrappers let synchronous callers start the async work without awaiting
		/// it.
		/// </summary>
		private async void CheckRegistration()
		{
			await CheckRegistrationAsync();
		}

		private async void RefreshRecentCompanies()
		{
			await RefreshRecentCompaniesAsync();
		}

		private async void ConfigureServerAndLogin()
		{
			// Databases other than SQL Server skip configuration and go to the close-window check.
			if (InvPlusDbHelper.Instance.DatabaseType != enDatabaseType.SqlServer)
			{
				await CanCloseWindowAsync();
			}
			else
			{
				ConfigureSQLServer configureWindow = new ConfigureSQLServer();
				bool? dialogConfigStatus = configureWindow.ShowDialog();
				// A cancelled or closed dialog (false or null) changes nothing.
				if (dialogConfigStatus != true)
				{
					return;
				}
				else
				{
					// Open the companny after successful connection to the SQL Server
					ViewModelFactory.Cleanup();
					// new DateTime(1, 1, 1) equals DateTime.MinValue, and the login date is given
					// the same value.
					SessionProvider.Instance.SystemDate = new DateTime(1, 1, 1);
					Library.Utility.Instance.LoginDate = SessionProvider.Instance.SystemDate;
					// The company to open comes from the AsRecentCompannies application setting.
					await OpenCompanyAndLoginAsync(ToStr(Properties.Settings.Default["AsRecentCompannies"]));
				}
			}
		}
	}
}
