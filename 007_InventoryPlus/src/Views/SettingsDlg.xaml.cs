/*
 * Settings window whose XAML binds to a settings view model and whose tabs hold panels that stay
 * empty until first shown. The Loaded handler runs in order: it hooks Escape to close, loads the
 * view model, applies rights-based tab enabling, then either switches a server-type database to
 * index 8 or fills the database file and disk labels, and finally fills the two server status
 * labels. Selecting a tab calls LoadContent, which adds that tab's user control the first time
 * only. Full access rights decide which tabs are enabled and whether the database location is
 * shown.
 */
namespace InventoryPlus.Views
{
	using System;
	using System.IO;
	using System.Linq;
	using System.Management;
	using System.ServiceModel;
	using System.Windows;
	using System.Windows.Input;
	using DevExpress.Xpf.Core;
	using System.Windows.Controls;
	using InventoryPlus.Library;
	using InventoryPlus.ViewModel;
	using Common;
	using static Business.Data.Constants;
	using Business.Data;
	using global::LocalResources;
	using InventoryPlus.Views.CustomControl;

	/// <summary>
	/// Interaction logic for SettingsDlg.xaml
	/// </summary>
	public partial class SettingsDlg : ThemedWindow
	{
		private SettingsViewModel _vm;
		public SettingsViewModel Vm
		{
			get { return _vm; }
			private set
			{
				_vm = value;
			}
		}

		public SettingsDlg()
		{
			InitializeComponent();

			// The view model comes from the factory and becomes the DataContext, so XAML bindings
			// resolve against it.
			Vm = ViewModelFactory.GetSettingsViewModel();
			DataContext = Vm;

			Loaded += delegate
			{
				KeyDown += SettingsDlg_OnKeyDown;
				Vm.LoadContent();
				// Must run after LoadContent: the "-" it writes for users without full rights is
				// kept below, and the location is filled only for users with full rights.
				CheckVisibilities();

				// For a server database the general tab is hidden and tab index 8, the company
				// details panel in LoadContent, is selected; the return also skips the file
				// details and both server status labels.
				if (InvPlusDbHelper.Instance.DatabaseType == DatabaseType.Server)
				{
					tbGeneral.Visibility = Visibility.Hidden;
					tbSettings.SelectedIndex = 8;
					return;
				}

				FileInfo fileInfo;
				// Any failure reading file or drive data, such as a missing file, is swallowed,
				// leaving the remaining labels unset while the status labels below are still
				// filled.
				try
				{
					if (IsNetworkPath(InvPlusDbHelper.Instance.BaseLocation))
					{
						if (AccessControlService.Instance.IsGranted(AccessRights.Full))
							lblLocation.Text = InvPlusDbHelper.Instance.BaseLocation.Replace("/", "\\");
						// Network paths get an empty size, and the created, accessed and disk
						// space labels are not set.
						lblSize.Content = "";
					}
					else
					{
						if (AccessControlService.Instance.IsGranted(AccessRights.Full))
							lblLocation.Text = InvPlusDbHelper.Instance.BaseLocation;					// set db location
						fileInfo = new FileInfo(InvPlusDbHelper.Instance.BaseLocation);
						lblSize.Content = FormatByteSize(fileInfo.Length);			// set db size
						lblCreated.Content = string.Format("{0:D}", fileInfo.CreationTime);	// set db created date
						lblAccessed.Content = string.Format("{0:D}", fileInfo.LastAccessTime);	// set db accessed date
						// GetPathRoot yields the drive root, e.g. "C:\" for "C:\data\inv.db",
						// whose free and total space are then read.
						var driveInfo = new DriveInfo(Path.GetPathRoot(fileInfo.FullName));
						// Shown as free/total, e.g. "40GB/237GB".
						lblAvailbleSpaceOnDisk.Content = string.Format("{0}/{1}",
							FormatByteSize(driveInfo.TotalFreeSpace), FormatByteSize(driveInfo.TotalSize));	// set available space on disk
					}
				}
				catch { }

				// Reports the host and port of the first base address, followed by the count of
				// active clients.
				if (ServiceConnectionManager.Instance.repositoryHost != null &&
					ServiceConnectionManager.Instance.repositoryHost.State == CommunicationState.Opened)
				{
					lblServerStatus.Visibility = Visibility.Visible;
					lblServerStatus.Text = string.Concat(new[]
					{
						Statics.LOCAL_SERVER_MSG,
						ServiceConnectionManager.Instance.repositoryHost.BaseAddresses.FirstOrDefault().Host,
						":",
						ServiceConnectionManager.Instance.repositoryHost.BaseAddresses.FirstOrDefault().Port.ToString(),
						" CompanyDatabases found - ",
						LicenseManager.ClientList.Count(s => s.IsActive).ToString()
					});
				}
				// The suffixes are appended independently, so the label can show the base message
				// alone, with either suffix, or with both.
				if (ServiceConnectionManager.Instance.repositoryClient != null)
				{
					if (RepositoryServiceRouter.Instance.IsRemoteServiceAvailable)
					{
						lblLiteServerStatus.Visibility = Visibility.Visible;
						lblLiteServerStatus.Content = Statics.LOCAL_LITE_SERVER_MSG;
						if (ReportingServiceClient.Instance.IsServiceAvailable)
						{
							lblLiteServerStatus.Content =
								((Label)lblLiteServerStatus).Content + Statics.LITE_LOGGING;
						}
						if (RepositoryServiceRouter.Instance.IsRefreshRequested)
						{
							lblLiteServerStatus.Content =
								((Label)lblLiteServerStatus).Content + Statics.LITE_BROWSING;
						}
					}
				}
			};
		}

		private void tbSettings_SelectionChanged(object sender, TabControlSelectionChangedEventArgs e)
		{
			LoadContent();
		}

		/// <summary>
		/// Fills only the panel of the selected tab, and only while that panel is empty, so each
		/// control is created at most once per window and later visits reuse it. Tab indexes
		/// without a branch, such as 0, 2 or 3, create nothing.
		/// </summary>
		private void LoadContent()
		{
			UCBackup ucBackup = null;
			UCCustomFields ucCustomFields = null;
			UCDefaultsSettings ucDefaultsSettings = null;
			UCCompanySettings ucCompanySettings = null;
			UCManageReports ucManageReports = null;
			UCFinancialYear ucFinancialYear = null;

			UiHelper.BeginBusyCheck();

			if (tbSettings.SelectedIndex == 1)
			{
				if (plnBackup.Children.Count == 0)
				{
					ucBackup = new UCBackup();
					plnBackup.Children.Clear();
					plnBackup.Children.Add(ucBackup);
				}
			}

			if (tbSettings.SelectedIndex == 4)
			{
				if (plnAddFields.Children.Count == 0)
				{
					ucCustomFields = new UCCustomFields();
					plnAddFields.Children.Clear();
					plnAddFields.Children.Add(ucCustomFields);
				}
			}
			if (tbSettings.SelectedIndex == 7)
			{
				if (plnDefaults.Children.Count == 0)
				{
					ucDefaultsSettings = new UCDefaultsSettings();
					plnDefaults.Children.Clear();
					plnDefaults.Children.Add(ucDefaultsSettings);
				}
			}

			if (tbSettings.SelectedIndex == 8)
			{
				if (plnCompanyDetails.Children.Count == 0)
				{
					ucCompanySettings = new UCCompanySettings();
					plnCompanyDetails.Children.Clear();
					plnCompanyDetails.Children.Add(ucCompanySettings);
				}
			}

			if (tbSettings.SelectedIndex == 9)
			{
				if (plnManageReports.Children.Count == 0)
				{
					ucManageReports = new UCManageReports();
					plnManageReports.Children.Clear();
					plnManageReports.Children.Add(ucManageReports);
				}
			}

			if (tbSettings.SelectedIndex == 10)
			{
				// Returning when the panel already holds a control gives the same result as the
				// nested checks in the other branches.
				if (plnFinancialYear.Children.Count != 0)
				{
					return;
				}
				ucFinancialYear = new UCFinancialYear();
				plnFinancialYear.Children.Clear();
				plnFinancialYear.Children.Add(ucFinancialYear);
			}
			return;
		}

		/// <summary>
		/// Method to check if the UI controls are enabled/disabled based on the 
		/// current login user rights
		/// </summary>
		private void CheckVisibilities()
		{
			// The five tabs below are enabled only for users with full rights.
			tbDefaults.IsEnabled = AccessControlService.Instance.IsGranted(AccessRights.Full);
			tbCompanyDefaults.IsEnabled = AccessControlService.Instance.IsGranted(AccessRights.Full);
			tbFinancialYear.IsEnabled = AccessControlService.Instance.IsGranted(AccessRights.Full);
			tbAddFields.IsEnabled = AccessControlService.Instance.IsGranted(AccessRights.Full);
			tbReports.IsEnabled = AccessControlService.Instance.IsGranted(AccessRights.Full);
			if (!AccessControlService.Instance.IsGranted(AccessRights.Full))
			{
				lblLocation.Text = "-";
			}
		}

		private void SettingsDlg_OnKeyDown(object sender, KeyEventArgs e)
		{
			if (e.Key == Key.Escape)
			{
				Close();
			}
		}

		public bool IsNetworkPath(string path)
		{
			// Paths starting with "file" and paths on a drive letter that is not a network drive
			// count as local; anything else counts as network. A null path
			// throws here; inside Loaded that throw is swallowed by the empty catch.
			if (path.StartsWith("file"))
				return false;
			// A drive-letter path counts as network only when its drive is a network drive, e.g.
			// "D:\inv.db" is checked via DriveInfo("D").
			if (path.Length >= 2 && path[1] == ':')
				return new DriveInfo(path.Substring(0, 1)).DriveType == DriveType.Network;
			// UNC paths such as "\\server\share\inv.db" neither start with "file" nor have ':'
			// second, so they end here.
			return true;
		}
		private string FormatByteSize(long size)
		{
			// Uses 1024-based units and truncates, e.g. 1,610,612,736 bytes shifted right by 30
			// gives "1GB"; sizes under 1024 are plain digits without a unit.
			var s = size >= (1 << 30) ? string.Format("{0}GB", size >> 30) :
				size >= (1 << 20) ? string.Format("{0}MB", size >> 20) :
				size >= (1 << 10) ? string.Format("{0}kB", size >> 10) :
				size.ToString();
			return s;
		}


	}
}
