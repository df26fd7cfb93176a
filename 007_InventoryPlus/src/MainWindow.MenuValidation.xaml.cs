/*
 * Decides which ribbon menus of the main window are enabled and visible, based on the signed-in
 * user's access rights, admin status, registration, membership type and feature settings. It also
 * holds the menu click handlers that open other windows. ValidateMenu applies access rights first,
 * then admin-only feature visibility, then extras for trial or unregistered installs, and calls
 * UpdateRestrictedMenus last so membership limits override earlier visibility. LoadMenuAsync
 * refreshes the local license on a fixed interval and reapplies only those membership limits.
 * CheckRegistrationAsync queries a web endpoint about the serial number and returns true on every
 * failure path.
 */
using System;
using System.Collections.Generic;
using System.Globalization;
using System.Resources;
using System.Security.Principal;
using System.Threading;
using System.Threading.Tasks;
using System.Timers;
using System.Windows;
using FluentScheduler;
using Dapper;
using DevExpress.Xpf.Bars;
using DevExpress.Xpf.Printing;
using DevExpress.Xpf.Ribbon;
using InventoryPlus.GeneralSettings;
using InventoryPlus.Library;
using InventoryPlus.Views;
using Business.Data;
using static Business.Data.Constants;
using DevExpress.Mvvm.Native;
using DevExpress.Xpf.Controls;
using Newtonsoft.Json;
using System.Net.Http;
using InventoryPlus.Views.Reports;
using Newtonsoft.Json.Linq;

namespace InventoryPlus;

/// <summary>
/// Interaction logic for MainWindow.xaml
/// </summary>
public partial class MainWindow : DXRibbonWindow
{
    #region Methods

    /// <summary>
    /// Rebuilds the whole menu state in one pass. Later steps overwrite earlier ones, so the order
    /// of the blocks decides the final IsEnabled and IsVisible of each item.
    /// </summary>
    public void ValidateMenu()
    {
        // Suspends dispatcher processing while the many property changes are made, so no layout or
        // render pass runs halfway through and no queued work re-enters this method.
        using (Dispatcher.DisableProcessing())
        {
            mnuPayment.IsEnabled = AccessControlService.Instance.IsGranted(AccessRights.Payments);

            // Brokerage and discount coupons are both gated by the Users right, not by rights of
            // their own.
            mnuBrokerage.IsEnabled = AccessControlService.Instance.IsGranted(AccessRights.Users);
            mnuDiscountCoupon.IsEnabled = AccessControlService.Instance.IsGranted((AccessRights.Users));
            
            mnuPurchase.IsEnabled = AccessControlService.Instance.IsGranted(AccessRights.Purchase);
            mnuSales.IsEnabled = AccessControlService.Instance.IsGranted(AccessRights.Sales);
            
            btnItemDetails.IsEnabled = AccessControlService.Instance.IsGranted(AccessRights.Items);
            // Item group and unit type buttons copy the Items result instead of asking again, so
            // all three buttons always share one state.
            btnItemGroupDetails.IsEnabled = btnItemDetails.IsEnabled;
            btnUnitTypeDetails.IsEnabled = btnItemDetails.IsEnabled;
            
            mnuTrader.IsEnabled = AccessControlService.Instance.IsGranted(AccessRights.Traders);

            mnuCustomer.IsEnabled = AccessControlService.Instance.IsGranted(AccessRights.CustomerAndSupplier);
            mnuAccountLedger.IsEnabled = AccessControlService.Instance.IsGranted(AccessRights.Accounting);
            
            mnuTrialBalance.IsEnabled = AccessControlService.Instance.IsGranted(AccessRights.Reports);
            mnuProfitLoss.IsEnabled = AccessControlService.Instance.IsGranted(AccessRights.Reports);
            mnuBalanceSheet.IsEnabled = AccessControlService.Instance.IsGranted(AccessRights.Reports);
            mnuEstimations.IsEnabled = AccessControlService.Instance.IsGranted(AccessRights.Estimations);
            
            mnuMaterialOut.IsEnabled = AccessControlService.Instance.IsGranted(AccessRights.MaterialIssue);
            mnuStockJournal.IsEnabled = AccessControlService.Instance.IsGranted(AccessRights.StockJournal);
            mnuStockVerification.IsEnabled = AccessControlService.Instance.IsGranted(AccessRights.StockAdjustments);
            // The Dashboard right also gates scheduling, creating a company, the analysis
            // dashboard and, at the end of this block, the view model's email flag.
            mnuScheduling.IsEnabled = AccessControlService.Instance.IsGranted(AccessRights.Dashboard);
            mnuWorkOrderDetails.IsEnabled = AccessControlService.Instance.IsGranted(AccessRights.WorkOrders);
            mnuMaterialIn.IsEnabled = AccessControlService.Instance.IsGranted(AccessRights.MaterialIn);
            mnuCreateNewCompany.IsEnabled = AccessControlService.Instance.IsGranted(AccessRights.Dashboard);
            mnuPasswordChange.IsEnabled = AccessControlService.Instance.IsGranted(AccessRights.Settings);
            mnuReportGroup.IsEnabled = AccessControlService.Instance.IsGranted(AccessRights.ReportGroups);
            mnuUsers.IsEnabled = AccessControlService.Instance.IsGranted(AccessRights.Users);
            mnuAnalyiseDashboard.IsEnabled = AccessControlService.Instance.IsGranted(AccessRights.Dashboard);
            mnuServicing.IsEnabled = AccessControlService.Instance.IsGranted(AccessRights.Servicing);
            mnuOtherScreens.IsEnabled = AccessControlService.Instance.IsGranted(AccessRights.Reports);
            mnuSettings.IsEnabled = AccessControlService.Instance.IsGranted(AccessRights.Settings);

            ViewModel.SendEmailEnabled = AccessControlService.Instance.IsGranted(AccessRights.Dashboard);
            
            // Requires Thread.CurrentPrincipal to be a CustomPrincipal. Otherwise the as-cast
            // yields null and reading IsAdmin below throws.
            var principal = (Thread.CurrentPrincipal as CustomPrincipal);
            
            if (principal.IsAdmin)
            {
                mnuLogin.IsEnabled = true;
                // For a registered install whose membership is anything but Trial, these feature
                // settings are switched off before the feature checks below read them. A missing
                // membership type counts as the enum default through GetValueOrDefault.
                if (Utility.Instance.IsRegistered && LicenseManager.GetMembershipType().GetValueOrDefault() != MembershipType.Trial)
                {
                    PropertySettings.Instance.EnableWorkOrder = false;
                    PropertySettings.GetInstance(DomainContext.Initialize()).EnableBranch = false;
                    PropertySettings.Instance.EnableOnlineReport = false;
                    PropertySettings.Instance.EnableReportSchedulingJob = false;
                    PropertySettings.Instance.EnableMaterialMovementRegister = false;
                    PropertySettings.Instance.EnableServiceCalendarModule = false;
                    mnuAnalyiseDashboard.IsVisible = false;
                }
                // Admins get password change, settings and properties enabled whatever the
                // access-right checks above returned.
                mnuPasswordChange.IsEnabled = true;

                mnuRestore.IsEnabled = false;
                mnuSettings.IsEnabled = true;
                mnuProperties.IsEnabled = true;

                ViewModel.LoadDropDownMenu();

                // Caches language display names by code. An unseen code is turned into a
                // CultureInfo, which throws CultureNotFoundException for an unknown name, and its
                // native name is stored under culture.Name.
                if (Utility.Instance.Attributes.ContainsKey(principal.Language))
                {
                    mnuLanguage.Content = Utility.Instance.Attributes[principal.Language];
                }
                else
                {
                    var culture = new CultureInfo(principal.Language);
                    Utility.Instance.Attributes.Add(culture.Name, culture.NativeName);
                    mnuLanguage.Content = Utility.Instance.Attributes[principal.Language];
                }

                // These feature blocks only switch items to visible and leave them unchanged when
                // the setting is off. Coupon, estimation and work order also hide explicitly.
                if (PropertySettings.GetInstance(DomainContext.Initialize()).EnableBrokerage)
                {
                    mnuBrokerage.IsVisible = true;
                    rptBrokerage.IsVisible = true;
                }
                if (PropertySettings.GetInstance(DomainContext.Initialize()).EnableCouponCode)
                    mnuDiscountCoupon.IsVisible = true;
                else
                    mnuDiscountCoupon.IsVisible = false;
                if (PropertySettings.GetInstance(DomainContext.Initialize()).EnableStockJournal)
                {
                    mnuStockJournal.IsVisible = true;
                    mnuStockJournalReport.IsVisible = true;
                }
                if (PropertySettings.GetInstance(DomainContext.Initialize()).EnableStockAdjustment)
                {
                    mnuStockVerification.IsVisible = true;
                    mnuStockVerificationReport.IsVisible = true;
                }
                if (PropertySettings.GetInstance(DomainContext.Initialize()).EnableEstimation)
                {
                    mnuEstimations.IsVisible = true;
                    // Uses the label only when it is non-empty after trimming. For example, "  "
                    // trims to "" and keeps the default caption. When a label is used, the
                    // untrimmed value is assigned.
                    if (PropertySettings.Instance?.EstimationLabel?.Trim() is not null and not "")
                        mnuEstimations.Content = PropertySettings.Instance.EstimationLabel;

                }
                else
                {
                    mnuEstimations.IsVisible = false;
                }
                
                // Runs after the estimation block on purpose. For the Laundry subscription it
                // forces the estimations menu visible, even with EnableEstimation off, and renames
                // it with a translated caption.
                if (Convert.ToInt32(Utility.Instance.GetSystemParameterValue(1)) == (int)SubscriptionType.Laundry)
                {
                    mnuEstimations.IsVisible = true;
                    mnuEstimations.Content =  LanguageLocalization.Translate("Laundry");
                }
                
                if (PropertySettings.Instance.EnableWorkOrder)
                {
                    mnuWorkOrderDetails.IsVisible = true;
                    mnuWorkOrderReport.IsVisible = true;
                }
                else
                {
                    mnuWorkOrderDetails.IsVisible = false;
                    mnuWorkOrderReport.IsVisible = false;
                }
                if (PropertySettings.Instance.EnableMaterialMovementRegister)
                {
                    mnuMaterialMovementReport.IsVisible = true;
                    mnuMaterialOut.IsVisible = true;
                    mnuMaterialIn.IsVisible = true;
                }

                // Scheduling is shown and report jobs are registered on every call that meets this
                // condition: either the install is unregistered, or the setting, Trial membership
                // and no repository client all hold together.
                if (!Utility.Instance.IsRegistered || (PropertySettings.Instance.EnableReportSchedulingJob && LicenseManager.GetMembershipType().GetValueOrDefault() == MembershipType.Trial && ServiceConnectionManager.Instance.repositoryClient == null))
                {
                    mnuScheduling.IsVisible = true;
                    ReportScheduler.Instance.RegisterJobs();
                }

                // The parent RPG order menu is hidden only when all four child menus ended up
                // hidden. This depends on the blocks above having already set their visibility.
                if (!mnuEstimations.IsVisible && !mnuWorkOrderDetails.IsVisible && !mnuMaterialIn.IsVisible && !mnuMaterialOut.IsVisible)
                {
                    mnuRPGOrder.IsVisible = false;
                }

                if (PropertySettings.Instance.EnableServiceCalendarModule)
                {
                    mnuServicing.IsVisible = true;
                    mnuServiceReport.IsVisible = true;
                }
            }
            else
            {
                // Non-admins keep every visibility from the XAML and the earlier steps. Only login
                // is disabled.
                mnuLogin.IsEnabled = false;
            }

            mnuAboutUs.IsEnabled = principal.IsAdmin;
            
            // Extras for unregistered or trial installs. They run for admins and non-admins alike.
            if (!Utility.Instance.IsRegistered || LicenseManager.GetMembershipType().GetValueOrDefault() == MembershipType.Trial)
            {
                if (!Utility.Instance.IsRegistered)
                {
                    mnuWorkOrderReport.IsVisible = true;
                    // On unregistered installs these three items take their enabled state from
                    // access rights again, after any admin changes above.
                    mnuWorkOrderDetails.IsEnabled = AccessControlService.Instance.IsGranted(AccessRights.WorkOrders);
                    mnuMaterialIn.IsEnabled = AccessControlService.Instance.IsGranted(AccessRights.MaterialIn);
                    mnuMaterialOut.IsEnabled = AccessControlService.Instance.IsGranted(AccessRights.MaterialIssue);
                }

                mnuAnalyiseDashboard.IsVisible = true;
                // The branch menu can appear only when an active branch exists and multiple
                // branches are enabled.
                if (DbLoader.GetActiveBranch() is not null)
                {
                    if (PropertySettings.Instance.EnableMultipleBranch)
                    {
                        mnuBranch.IsVisible = true;
                        // For any user whose id is not 1, the branch menu needs the Dashboard
                        // right, and the branch list is loaded for that user.
                        if (principal.UserId != 1)
                        {
                            if (!AccessControlService.Instance.IsGranted(AccessRights.Dashboard))
                                mnuBranch.IsVisible = false;
                            ViewModel.LoadBranch(principal.UserId);
                        }
                    }
                }
            }

            // Membership limits are applied last so they win over every visibility set above.
            if (Utility.Instance.IsRegistered)
            {
                UpdateRestrictedMenus();
            }
        }
    }
    /// <summary>
    /// Only changes visibility, never IsEnabled. Each branch requires a registered install, so an
    /// unregistered one is left untouched. A membership type outside these three also changes
    /// nothing.
    /// </summary>
    private void UpdateRestrictedMenus()
    {
        if (Utility.Instance.IsRegistered && LicenseManager.GetMembershipType().GetValueOrDefault() == MembershipType.Trial)
        {
            mnuAnalyiseDashboard.IsVisible = true;
        }

        // Standard hides work orders, material in/out and its movement report, servicing,
        // scheduling, the RPG order parent and the analysis dashboard.
        if (Utility.Instance.IsRegistered && LicenseManager.GetMembershipType().GetValueOrDefault() == MembershipType.Standard)
        {
            mnuServicing.IsVisible = false;
            mnuWorkOrderDetails.IsVisible = false;
            mnuWorkOrderReport.IsVisible = false;
            mnuMaterialOut.IsVisible = false;
            mnuMaterialIn.IsVisible = false;
            mnuScheduling.IsVisible = false;
            mnuRPGOrder.IsVisible = false;
            mnuAnalyiseDashboard.IsVisible = false;
            mnuMaterialMovementReport.IsVisible = false;
        }

        // Basic hides everything Standard hides plus barcode label printing and stock
        // verification.
        if (Utility.Instance.IsRegistered && LicenseManager.GetMembershipType().GetValueOrDefault() == MembershipType.Basic)
        {
            mnuServicing.IsVisible = false;
            mnuMaterialIn.IsVisible = false;
            mnuMaterialOut.IsVisible = false;
            mnuWorkOrderDetails.IsVisible = false;
            mnuScheduling.IsVisible = false;
            mnuRPGOrder.IsVisible = false;
            mnuWorkOrderReport.IsVisible = false;
            mnuAnalyiseDashboard.IsVisible = false;
            rptBarcodeLabelPrinting.IsVisible = false;
            mnuStockVerification.IsVisible = false;
            mnuMaterialMovementReport.IsVisible = false;
        }
    }
    #endregion

    /// <summary>
    /// Loops forever. When started from the UI thread, each await resumes there through the
    /// captured context, which lets UpdateRestrictedMenus touch controls safely.
    /// </summary>
    private async Task LoadMenuAsync()
    {
        while (true)
        {
            LocalLicenseAccessor.Instance.Refresh();
            UpdateRestrictedMenus();
            // Converts minutes to milliseconds in int arithmetic. For example, 5 minutes gives 5 *
            // 60 * 1000 = 300000 ms. Values above about 35791 minutes overflow int.
            await Task.Delay(Constants.CheckIntervalInMinutes * 60 * 1000);
        }
    }

    /// <summary>
    /// Returns false only when the server reports a non-full license for a named customer without
    /// an error status or code "2". Every other outcome, including exceptions, returns true.
    /// </summary>
    private async Task<bool> CheckRegistrationAsync()
    {
        try
        {
            var licenseID = Utility.Instance.SerialNumber();
            // With no serial number there is nothing to check, so registration counts as passing.
            if (licenseID == "")
                return true;
                
            var apiUrl = $"{Constants.InvPlusWeb}?form=CheckDemoLicense&licenseID={licenseID}";
            try
            {

                using var webClient = Utility.Instance.GetHttpClient();
                HttpResponseMessage response = await webClient.GetAsync(apiUrl);
                // Any non-success HTTP status counts as passing.
                if (!response.IsSuccessStatusCode)
                    return true;
                var responseString = await response.Content.ReadAsStringAsync();
                dynamic repsonseData = JsonConvert.DeserializeObject(responseString);


                // Enters the block when the response names a customer and its license mode is not
                // "Full", or when its status is "error".
                if (repsonseData != null && repsonseData.CustomerName != "" && repsonseData.LicenseMode != "Full" ||
                    repsonseData.Status == "error")
                {
                    // An error status or error code "2" counts as passing.
                    if (repsonseData.Status == "error" || repsonseData.ErrorCode == "2")
                    {
                        return true;
                    }
                    // Only error code "1" shows a message. Any other code in this block returns
                    // false silently.
                    if (repsonseData.ErrorCode == "1")
                        System.Windows.Forms.MessageBox.Show(repsonseData.Message +" "+
                            "Please purchase a subscription",
                    LanguageLocalization.Translate("InventoryPlus"), System.Windows.Forms.MessageBoxButtons.OK);


                    return false;
                }
            
            }
            catch (Exception e)
            {
            }
            // Reached when the response did not meet the block's condition, or after the inner
            // catch swallowed an exception.
            return true;
        }
        catch (Exception e)
        {
            return true;
        }
    }


    private void OnFrameStateItemClick(object sender, ItemClickEventArgs e)
    {
        // Guarded so clicking with no history does nothing.
        if (_mainFrame.NavigationService.CanGoBack)
            _mainFrame.NavigationService.GoBack();
    }
    /// <summary>
    /// Mirrors the back handler and moves forward only when forward history exists.
    /// </summary>
    private void OnFrameModeItemClick(object sender, ItemClickEventArgs e)
    {
        if (_mainFrame.NavigationService.CanGoForward)
            _mainFrame.NavigationService.GoForward();
    }

    private void OnItemGroupsClick(object sender, ItemClickEventArgs e)
    {
        // Each of these handlers starts the busy check before constructing the window. Then it
        // opens the window modelessly with this window as owner, so the dialog stays above it and
        // closes with it.
        UiHelper.BeginBusyCheck();
        var msg = new ItemsGroups();
        msg.Owner = this;
        msg.Show();
    }

    private void OnItemUnitsClick(object sender, ItemClickEventArgs e)
    {
        UiHelper.BeginBusyCheck();
        var msg = new ItemsUnits();
        msg.Owner = this;
        msg.Show();
    }

    private void OnTradersClick(object sender, ItemClickEventArgs e)
    {
        ShowTradersDialog();
    }
    
    private void ShowTradersDialog()
    {
        UiHelper.BeginBusyCheck();
        var msg = new TradersDlg();
        msg.Owner = this;
        // The traders dialog is always opened in Supplier mode.
        msg.UsersType(UserTypes.Supplier);
        msg.Show();
    }

    private void ShowCustomersDialog()
    {
        UiHelper.BeginBusyCheck();
        var msg = new CustomersDlg();
        msg.Owner = this;
        msg.Show();
    }
    private void OnCustomersClick(object sender, ItemClickEventArgs e)
    {
        ShowCustomersDialog();
    }

    private void OnUsersClick(object sender, ItemClickEventArgs e)
    {
        UiHelper.BeginBusyCheck();
        var dlgUsers = new frmUsers();
        dlgUsers.Owner = this;
        dlgUsers.Show();
    }

    private void OnPasswordChangeClick(object sender, ItemClickEventArgs e)
    {
        UiHelper.BeginBusyCheck();
        var dlgPasswordChange = new UsersPasswordChange();
        // Shown without an owner, so this window is not tied to the main window's z-order or
        // lifetime.
        dlgPasswordChange.Show();

    }
}
