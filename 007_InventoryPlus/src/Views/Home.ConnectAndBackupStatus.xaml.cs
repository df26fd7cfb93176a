using System;
using System.Windows;
using System.Windows.Controls;
using System.Windows.Markup;
using System.Windows.Media;
using System.Windows.Navigation;
using Business.Data;
using static Business.Data.Constants;
using DevExpress.Xpf.Core;
using InventoryPlus.Models;
using NLog;

namespace InventoryPlus.Views
{
    /// <summary>
    /// Interaction logic for Home.xaml
    /// </summary>
    public partial class Home : Page, IDisposable, IComponentConnector
    {
        static readonly Logger log = LogManager.GetCurrentClassLogger();

        [System.CodeDom.Compiler.GeneratedCodeAttribute("PresentationBuildTasks", "4.0.0.0")]
        public void InitializeComponent()
        {
            if (isContentLoaded) return;
            isContentLoaded = true;
            System.Uri resourceLocater = new System.Uri(@"/InventoryPlus;component/views/home.xaml", System.UriKind.Relative);
            System.Windows.Application.LoadComponent(this, resourceLocater);
        }
        [System.CodeDom.Compiler.GeneratedCodeAttribute("PresentationBuildTasks", "4.0.0.0")]
        [System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Never)]
        void System.Windows.Markup.IComponentConnector.Connect(int connectionId, object target)
        {
            switch (connectionId)
            {
                case 1:
                    {
                        this.rowStatusBar = ((System.Windows.Controls.RowDefinition)(target));
                        return;
                    }
                case 2:
                    {
                        this.singleItem = ((DevExpress.Xpf.Accordion.AccordionItem)(target));
                        return;
                    }
                case 3:
                    {
                        this.internalGrid = ((System.Windows.Controls.Grid)(target));
                        return;
                    }
                case 4:
                    this.btnNotification = ((System.Windows.Controls.Button)(target));
                    this.btnNotification.Click += new System.Windows.RoutedEventHandler(this.OnRefreshClick);
                    return;
                case 5:
                    this.notificationBadge = ((DevExpress.Xpf.Core.Badge)(target));
                    return;
                case 6:
                    this.grpLogin = ((DevExpress.Xpf.LayoutControl.LayoutGroup)(target));
                    return;
                case 7:
                    this.txtLoginDate = ((DevExpress.Xpf.Editors.DateEdit)(target));
                    return;
                case 8:
                    this.grdMainContent = ((System.Windows.Controls.Grid)(target));
                    return;
                case 9:
                    this.dxWait = ((DevExpress.Xpf.Core.WaitIndicator)(target));
                    return;
                case 10:
                    this.TileControl = ((System.Windows.Controls.Grid)(target));
                    return;
                case 11:
                    this.ChartDailyProfit = ((DevExpress.Xpf.Charts.ChartControl)(target));
                    return;
                case 12:
                    this.tileBackupStatus = ((System.Windows.Controls.Border)(target));
                    return;
                case 13:
                    ((DevExpress.Xpf.LayoutControl.Tile)(target)).Click += new System.EventHandler(this.OnTileClicked);
                    return;
                case 14:
                    this.txtBackupStatus = ((System.Windows.Controls.TextBlock)(target));
                    return;
                case 15:
                    this.txtLastBackup = ((System.Windows.Controls.TextBlock)(target));
                    return;
                case 16:
                    this.txtNextBackup = ((System.Windows.Controls.TextBlock)(target));
                    return;
                case 17:
                    this.txtAutoBackupStatus = ((System.Windows.Controls.TextBlock)(target));
                    return;
                case 18:
                    this.txtCloudBackupStatus = ((System.Windows.Controls.TextBlock)(target));
                    return;
                case 19:
                    this.txtBackupLocation = ((System.Windows.Controls.TextBlock)(target));
                    return;
                case 20:
                    this.txtBackupFilesHeader = ((System.Windows.Controls.TextBlock)(target));
                    return;
                case 21:
                    this.txtBackupFileCount = ((System.Windows.Controls.TextBlock)(target));
                    return;
                case 22:
                    this.txtBackupTotalSize = ((System.Windows.Controls.TextBlock)(target));
                    return;
                case 23:
                    this.lstDailyCollections = ((System.Windows.Controls.ItemsControl)(target));
                    return;
                case 24:
                    this.txtExpensePaid = ((System.Windows.Controls.TextBlock)(target));
                    return;
                case 25:
                    this.txtAmountReceived = ((System.Windows.Controls.TextBlock)(target));
                    return;
                case 26:
                    this.txtDueInvoceCount = ((System.Windows.Controls.TextBlock)(target));
                    return;
                case 27:
                    ((DevExpress.Xpf.LayoutControl.Tile)(target)).Click += new System.EventHandler(this.OnTileClicked);
                    return;
                case 28:
                    ((DevExpress.Xpf.LayoutControl.Tile)(target)).Click += new System.EventHandler(this.OnTileClicked);
                    return;
                case 29:
                    ((DevExpress.Xpf.LayoutControl.Tile)(target)).Click += new System.EventHandler(this.OnTileClicked);
                    return;
                case 30:
                    this.txtTodaySalesProfit = ((System.Windows.Controls.TextBlock)(target));
                    return;
                case 31:
                    this.txtMonthlyProfit = ((System.Windows.Controls.TextBlock)(target));
                    return;
                case 32:
                    this.txtSalesInvoceCount = ((System.Windows.Controls.TextBlock)(target));
                    return;
                case 33:
                    this.txtSalesThisMonthInvoceCount = ((System.Windows.Controls.TextBlock)(target));
                    return;
                case 34:
                    this.txtSalesInvioceAmount = ((System.Windows.Controls.TextBlock)(target));
                    return;
                case 35:
                    this.txtSalesThisMonthInvoiceAmount = ((System.Windows.Controls.TextBlock)(target));
                    return;
                case 36:
                    this.grdFreeWare = ((System.Windows.Controls.Grid)(target));
                    return;
                case 37:
                    this.lblCompanyName = ((System.Windows.Controls.TextBlock)(target));
                    return;
                case 38:
                    this.lblHelpText = ((System.Windows.Controls.TextBlock)(target));
                    return;
                case 39:
                    ((System.Windows.Documents.Hyperlink)(target)).RequestNavigate += new System.Windows.Navigation.RequestNavigateEventHandler(this.OnRequestNavigate);
                    return;
                case 40:
                    ((System.Windows.Documents.Hyperlink)(target)).RequestNavigate += new System.Windows.Navigation.RequestNavigateEventHandler(this.OnRequestNavigate);
                    return;
                case 41:
                    ((System.Windows.Documents.Hyperlink)(target)).RequestNavigate += new System.Windows.Navigation.RequestNavigateEventHandler(this.OnRequestNavigate);
                    return;
                case 42:
                    ((System.Windows.Documents.Hyperlink)(target)).RequestNavigate += new System.Windows.Navigation.RequestNavigateEventHandler(this.OnRequestNavigate);
                    return;
                case 43:
                    this.grdCompanyDetails = ((System.Windows.Controls.Grid)(target));
                    return;
                case 44:
                    this.lblCompanyNameRegistered = ((System.Windows.Controls.TextBlock)(target));
                    return;
                case 45:
                    this.imgCompanyLogo = ((System.Windows.Controls.Image)(target));
                    return;
                case 46:
                    this.txtCompanyInfo = ((System.Windows.Controls.TextBlock)(target));
                    return;
                case 47:
                    this.AppVersion = ((System.Windows.Controls.TextBlock)(target));
                    return;
                case 48:
                    this.lblLicenseValidity = ((System.Windows.Controls.TextBlock)(target));
                    return;
                case 49:
                    this.lblLoginUser = ((System.Windows.Controls.TextBlock)(target));
                    return;
                case 50:
                    this.lblStatusBarDate = ((System.Windows.Controls.TextBlock)(target));
                    return;
                case 51:
                    this.lblStatusFileLocation = ((System.Windows.Controls.TextBlock)(target));
                    return;
                case 52:
                    this.lblStatusDescription = ((System.Windows.Controls.TextBlock)(target));
                    return;
            }
            this.isContentLoaded = true;
        }

        #region Dispose
        /// <summary>
        /// Releases the resources used by the Home page
        /// </summary>
        /// <param name="disposing">Specify whether managed resources are released.</param>
        protected virtual void Dispose(bool disposing)
        {
            if (!isDisposed && disposing)
            {
                ReleaseResources();

                isDisposed = true;
            }
        }


        /// <summary>
        ///  Dispose the page 
        /// </summary> 

        public void Dispose()
        {
            Dispose(true);
            GC.SuppressFinalize(this);
        }

        #endregion

        #region LoadingState
        private void ShowTileControl()
        {
            if (isDisposed) return;

            try
            {
                if (TileControl != null)
                {
                    TileControl.Visibility = Visibility.Collapsed;
                }
            }
            catch (Exception ex)
            {
                log.Error(Resources["MSG_ERR_SHOW_TILE_CONTROL"] as string + ex.Message);
            }
        }

        private void ResetLoadingState()
        {
            if (isDisposed) return;

            if (dxWait != null)
            {
                dxWait.DeferedVisibility = true;
            }

            if (TileControl != null)
            {
                TileControl.Visibility = Visibility.Visible;
            }
        }

        private void StopWaitIndicator()
        {
            if (isDisposed) return;

            if (dxWait != null)
            {
                dxWait.DeferedVisibility = false;
            }
        }
        #endregion
        
        #region UpdateBackupStatus
        /// <summary>
        /// Updates the backup status display in the Home view
        /// </summary>
        /// <param name="backupStatus">Backup status information</param>
        private void UpdateBackupStatus(BackupStatusInfo backupStatus)
        {
            if (isDisposed) return;
            
            try
            {
                var txtBackupStatus = FindName("txtBackupStatus") as TextBlock;
                var txtLastBackup = FindName("txtLastBackup") as TextBlock;
                var txtNextBackup = FindName("txtNextBackup") as TextBlock;
                var txtAutoBackupStatus = FindName("txtAutoBackupStatus") as TextBlock;
                var txtCloudBackupStatus = FindName("txtCloudBackupStatus") as TextBlock;
                var txtBackupLocation = FindName("txtBackupLocation") as TextBlock;
                var txtBackupFileCount = FindName("txtBackupFileCount") as TextBlock;
                var txtBackupTotalSize = FindName("txtBackupTotalSize") as TextBlock;

                if (backupStatus != null)
                {
                    if (txtBackupStatus != null)
                    {
                        txtBackupStatus.FontSize = 14;
                        txtBackupStatus.Text = backupStatus.StatusText;
                        txtBackupStatus.Foreground = new SolidColorBrush((Color)ColorConverter.ConvertFromString(backupStatus.StatusColor));

                        if (txtBackupStatus.Text == (Resources["MSG_BACKUP_STATUS_OVERDUE"] as string))
                        {
                            txtBackupStatus.FontSize = 12;
                            txtBackupStatus.Foreground = Brushes.White;
                            if (txtNextBackup != null)
                            {
                                txtNextBackup.Foreground = Brushes.White;
                            }
                            tileBackupStatus.Background = Brushes.Red;
                            txtBackupFilesHeader.Foreground = Brushes.White;
                            txtBackupFileCount.Foreground = Brushes.White;
                            txtBackupTotalSize.Foreground = Brushes.White;
                        }

                        if (txtBackupStatus.Text == (Resources["MSG_BACKUP_STATUS_DUE"] as string))
                        {
                            txtBackupStatus.FontSize = 12;
                            txtBackupStatus.Foreground = Brushes.White;
                            if (txtNextBackup != null)
                            {
                                txtNextBackup.Foreground = Brushes.White;
                            }
                            tileBackupStatus.Background = Brushes.Orange;
                            txtBackupFilesHeader.Foreground = Brushes.White;
                            txtBackupFileCount.Foreground = Brushes.White;
                            txtBackupTotalSize.Foreground = Brushes.White;
                        }
                    }
                    
                    if (txtLastBackup != null)
                    {
                        txtLastBackup.Text = string.Format(Resources["MSG_LAST_BACKUP_ON"] as string, backupStatus.LastBackupDateFormatted);
                    }
                    
                    if (txtNextBackup != null)
                    {
                        txtNextBackup.Text = string.Format(Resources["MSG_NEXT_BACKUP_ON"] as string, backupStatus.NextBackupDate);
                    }
                    
                    if (txtAutoBackupStatus != null)
                    {
                        txtAutoBackupStatus.Text = backupStatus.IsAutoBackupEnabled ? Resources["MSG_ENABLED"] as string : Resources["MSG_DISABLED"] as string;
                        
                        // Use tooltip control
                        CustomTooltip.SetTooltipText(txtAutoBackupStatus, backupStatus.IsAutoBackupEnabled ? 
                            string.Format(Resources["TOOLTIP_AUTO_BACKUP_ENABLED"] as string, backupStatus.BackupFrequencyText) : 
                            Resources["TOOLTIP_AUTO_BACKUP_DISABLED"] as string);
                    }

                    if (LicenseManager.GetMembershipType() == MembershipType.Premium)
                    {
                        if (txtCloudBackupStatus != null)
                        {
                            txtCloudBackupStatus.Text = backupStatus.IsCloudBackupEnabled ? Resources["MSG_ENABLED"] as string : Resources["MSG_DISABLED"] as string;

                            // Use tooltip control
                            CustomTooltip.SetTooltipText(txtCloudBackupStatus, backupStatus.IsCloudBackupEnabled ?
                                Resources["TOOLTIP_CLOUD_BACKUP_ENABLED"] as string :
                                Resources["TOOLTIP_CLOUD_BACKUP_DISABLED"] as string);
                        }
                    }
                    else
                    {
                        if (txtCloudBackupStatus != null)
                        {
                            txtCloudBackupStatus.Visibility = Visibility.Collapsed;
                        }
                    }


                    if (txtBackupLocation != null)
                    {
                        if (!string.IsNullOrEmpty(backupStatus.BackupLocation))
                        {
                          string backupLocation = backupStatus.BackupLocation;
                            const int maxDisplayLength = 76;

                            if (backupLocation.Length > maxDisplayLength)
                            {
                               backupLocation = backupStatus.BackupLocation;
                                int totalLength = backupLocation.Length;
                                int startIndex = totalLength - maxDisplayLength+3;
                                string displayText = string.Format(Resources["FORMAT_STRING"] as string, backupLocation.Substring(startIndex));
                                txtBackupLocation.Text = displayText;
                            }
                            else
                            {
                                txtBackupLocation.Text = backupLocation;
                            }

                            // Use tooltip control
                            CustomTooltip.SetTooltipText(txtBackupLocation, backupStatus.BackupLocation);
                        }
                        else
                        {
                            txtBackupLocation.Text = Resources["MSG_NO_LOCAL_BACKUPS"] as string;
                            CustomTooltip.SetTooltipText(txtBackupLocation, Resources["MSG_NONE"] as string);
                        }
                    }
                    
                    if (txtBackupFileCount != null)
                    {
                        txtBackupFileCount.Text = backupStatus.TotalBackupFiles.ToString();
                    }
                    
                    if (txtBackupTotalSize != null)
                    {
                        txtBackupTotalSize.Text = backupStatus.TotalBackupSizeFormatted;
                    }

                    // Highlight the next backup date when the backup is overdue
                    if (txtNextBackup != null)
                    {
                        if (backupStatus.IsBackupOverdue)
                        {
                            txtNextBackup.Foreground = new SolidColorBrush(Colors.Magenta);
                            txtNextBackup.FontWeight = FontWeights.Bold;
                        }
                        else
                        {
                            txtNextBackup.Foreground = new SolidColorBrush(Colors.Black);
                            txtNextBackup.FontWeight = FontWeights.Normal;
                        }
                    }
                }
                else
                {
                    if (txtBackupStatus != null)
                    {
                        txtBackupStatus.Text = Resources["MSG_BACKUP_STATUS_UNKNOWN"] as string;
                        txtBackupStatus.Foreground = Brushes.Gray;
                    }

                    if (txtLastBackup != null)
                    {
                        txtLastBackup.Text = Resources["MSG_LAST_BACKUP_NEVER"] as string;
                    }

                    if (txtNextBackup != null)
                    {
                        txtNextBackup.Text = "";
                    }

                    if (txtAutoBackupStatus != null)
                    {
                        txtAutoBackupStatus.Text = Resources["MSG_DISABLED"] as string;
                    }

                    if (txtCloudBackupStatus != null)
                    {
                        txtCloudBackupStatus.Text = Resources["MSG_DISABLED"] as string;
                    }

                    if (txtBackupLocation != null)
                    {
                        txtBackupLocation.Text = Resources["MSG_NOT_AVAILABLE"] as string;
                    }

                    if (txtBackupFileCount != null)
                    {
                        txtBackupFileCount.Text = Resources["MSG_ZERO"] as string;
                    }

                    if (txtBackupTotalSize != null)
                    {
                        txtBackupTotalSize.Text = Resources["MSG_NOT_AVAILABLE"] as string;
                    }
                }
            }
            catch (Exception ex)
            {
                log.Error(ex, Resources["MSG_ERR_UPDATE_BACKUP_STATUS"] as string);
            }
        }

        private void ShowBackupStatusDialog()
        {
            if (isDisposed) return;

            try
            {
                var backupStatus = ViewModel2.BackupStatus;
                string statusMessage;
                if (backupStatus != null)
                {
                    statusMessage = $"{Resources["MSG_BACKUP_STATUS_COLON"] as string}\n" +
                                          $"{backupStatus.StatusText}\n\n" +
                                          $"{Resources["MSG_LAST_BACKUP"] as string}: {backupStatus.LastBackupDateFormatted}\n" +
                                          $"{Resources["MSG_NEXT_BACKUP"] as string}: {backupStatus.NextBackupDate}\n" +
                                          $"{Resources["MSG_LOCAL_BACKUPS"] as string}: {(backupStatus.IsAutoBackupEnabled ? Resources["MSG_ENABLED"] as string : Resources["MSG_DISABLED"] as string)}\n";

                    if (LicenseManager.GetMembershipType() == MembershipType.Premium)
                    {
                        statusMessage += $"{Resources["MSG_CLOUD_BACKUP"] as string}: {(backupStatus.IsCloudBackupEnabled ? Resources["MSG_ENABLED"] as string : Resources["MSG_DISABLED"] as string)}\n";
                    }
                    
                    statusMessage+= $"\n{Resources["MSG_BACKUP_COUNT"] as string}: {backupStatus.TotalBackupFiles}\n" +
                                   $"{Resources["MSG_TOTAL_SIZE"] as string}: {backupStatus.TotalBackupSizeFormatted}\n\n" +
                                   $"{Resources["MSG_GOTO_BACKUP_SETTINGS"] as string}";
                }
                else
                {
                    statusMessage = Resources["MSG_BACKUP_STATUS_NOT_AVAILABLE"] as string;
                }

                if (DXMessageBox.Show(statusMessage, Resources["MSG_BACKUP_STATUS"] as string, MessageBoxButton.OKCancel, MessageBoxImage.Warning) == MessageBoxResult.OK)
                {
                    var settingsDlg = new SettingsDlg();
                    settingsDlg.Owner = Window.GetWindow(this);
                    settingsDlg.tbSettings.SelectedIndex = 1;
                    settingsDlg.ShowDialog();
                }
            }
            catch (Exception ex)
            {
                log.Log(NLog.LogLevel.Error, ex, Resources["MSG_ERROR_OPENING_BACKUP_SETTINGS"] as string);
                DXMessageBox.Show(Resources["MSG_BACKUP_SETTINGS_FAILED"] as string, Resources["MSG_ERROR"] as string, MessageBoxButton.OK, MessageBoxImage.Error);
            }
        }
        #endregion
    }
}
