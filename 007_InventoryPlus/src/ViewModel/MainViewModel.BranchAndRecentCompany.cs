/*
 * Manages branch switching, the recent-companies list and background backup-status refresh for the
 * main view model. The recent list is read from an XML cache file and, for local databases, then
 * refreshed by LoadRecentCompanies. OpenRecentCompany relies on that list, loading it first if it
 * is empty. It then points InvPlusDbHelper at the first active entry.
 */
using Business.Data;
using Common;
using Common.Utilities;
using DevExpress.Mvvm;
using DevExpress.Mvvm.ModuleInjection;
using DevExpress.Xpf.Core;
using DevExpress.Xpf.Grid;
using InventoryPlus.Library;
using InventoryPlus.Models;
using InventoryPlus.Resources;
using InventoryPlus.Service;
using InventoryPlus.ViewModel;
using NLog;
using System;
using System.Collections.ObjectModel;
using System.Configuration;
using System.Data;
using System.IO;
using System.Linq;
using System.Threading;
using System.Threading.Tasks;
using System.Windows;
using System.Windows.Interop;

namespace InventoryPlus.ViewModel
{
	public partial class MainViewModel : BindableBase
	{
		/// <summary>
		/// Stores the branch id in the session and drops the cached branch helper before comparing
		/// ids. Only when the loaded branch differs are master data fetched and reloaded and
		/// company details refreshed.
		/// </summary>
		public async Task LoadBranch(long id)
		{
			UserSession.Current.BranchId = id;
			BranchSqlHelper.Instance.ClearCache(UserSession.Current.CompanyId);
			BranchSqlHelper.Instance = null;
			if (UserSession.Current.Branch.Id == id)
			{
				return;
			}
			ServiceFactory.MasterData.GetMasterDataSet(true);
			Utility.Instance.TryLoadMasterData();
			this.RefreshCompanyDetails();
		}
		/// <summary>
		/// Reads Temp\LocalCache\RecentCompannies.xml under the assembly folder on a worker thread.
		/// A missing file, a failed read or a null result each leave an empty collection, so
		/// callers never get null. For local databases LoadRecentCompanies then runs on a worker
		/// thread.
		/// </summary>
		internal async Task LoadRecentLoadedCompanyFromFile()
		{
			try
			{
				this.RecentCompanniesColl = new ObservableCollection<RecentCompannies>();
				this.RecentCompanniesColl = await Task.Run<ObservableCollection<RecentCompannies>>(() => Serializer.DeserializeFromFile<ObservableCollection<RecentCompannies>>("RecentCompannies.xml", Path.Combine(new string[]
				{
					ApplicationPaths.AssemblyFolder,
					"Temp",
					"LocalCache"
				}), Common.Utilities.SerializationFormat.Xml, new Type[0]));
				if (this.RecentCompanniesColl == null)
				{
					this.RecentCompanniesColl = new ObservableCollection<RecentCompannies>();
				}
			}
			catch
			{
				this.RecentCompanniesColl = new ObservableCollection<RecentCompannies>();
			}
			if (InvPlusDbHelper.Instance.DatabaseType == DatabaseType.Local)
			{
				await Task.Run(new Action(this.LoadRecentCompanies));
			}
		}
		/// <summary>
		/// Returns true after pointing the database helper at the first active recent company. For
		/// a local database its path must be UNC or an existing file. For SQL Server the
		/// "ServerConnection" setting must be non-empty. Otherwise it returns false and leaves the
		/// connection untouched.
		/// </summary>
		private async Task<bool> OpenRecentCompany()
		{
			if (this.RecentCompanniesColl == null || this.RecentCompanniesColl.Count == 0)
			{
				await this.LoadRecentLoadedCompanyFromFile();
			}
			if (InvPlusDbHelper.Instance.DatabaseType == DatabaseType.Local)
			{
				RecentCompannies recentCompany = this.RecentCompanniesColl.Where(s => s.IsActive).FirstOrDefault();
				if (recentCompany != null && recentCompany.IsActive && (NetworkShare.IsUnc(recentCompany.CompanyPath) || File.Exists(recentCompany.CompanyPath)))
				{
					InvPlusDbHelper.Instance.ResetConnection();
					InvPlusDbHelper.Instance.ConnectionString = recentCompany.CompanyPath;
					return true;
				}
			}
			if (InvPlusDbHelper.Instance.DatabaseType == DatabaseType.SqlServer)
			{
				string connectionString = ConfigurationManager.ConnectionStrings["ServerConnection"].ConnectionString;
				RecentCompannies activeCompany = this.RecentCompanniesColl.Where(s => s.IsActive).FirstOrDefault();
				if (activeCompany != null && activeCompany.IsActive && !string.IsNullOrEmpty(connectionString))
				{
					InvPlusDbHelper.Instance.ResetConnection();
					InvPlusDbHelper.Instance.ConnectionString = connectionString;
					// The company path serves as the database name, combined with the helper's
					// server name and credentials.
					InvPlusDbHelper.Instance.ConnectionString = InvPlusDbHelper.Instance.BuildConnectionString(InvPlusDbHelper.Instance.ServerName, activeCompany.CompanyPath, InvPlusDbHelper.Instance.UserName, InvPlusDbHelper.Instance.Password);
					return true;
				}
			}
			return false;
		}
		/// <summary>
		/// Failures are logged, not rethrown, so BackupStatus keeps its previous value when the
		/// query fails.
		/// </summary>
		private async Task GetBackupStatusAsyncCallback(CancellationToken cancellationToken)
		{
			try
			{
				this.BackupStatus = await this.GetBackupStatusAsync(default(CancellationToken));
			}
			catch (Exception ex)
			{
				MainViewModel.logger.Error(ex, Messages.ERRGetBackUpInfo);
			}
		}
	}
}
