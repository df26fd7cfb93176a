/*
 * Reloads company and master data from the back end and refreshes the view models that depend on
 * it. RefreshMasterData sets the shared GlobalProperty.CompanyId before loading master data, then
 * starts LoadInitialData in the background and marks Utility.Instance dirty. RefreshAllDatasAsync
 * force-reloads items, item groups, accounts, master data and business data, then raises refresh
 * events and refreshes the customer master view model. The other two methods refresh the current
 * user's total sales and the account list on their own.
 */
using System;
using System.Linq;
using System.Threading;
using System.Threading.Tasks;
using Business.Data.Common;
using DevExpress.Mvvm;
using InventoryPlus.Service;
using InventoryPlus.ViewModel;

namespace InventoryPlus.Library
{
    internal partial class Utility : BindableBase
    {
        #region " Refresh Datas "

        public async Task<bool> RefreshMasterData()
        {
            // Setting 1 first means that if the query throws, which the empty catch swallows,
            // CompanyId holds 1 rather than an earlier company's id.
            GlobalProperty.CompanyId = 1;
            try
            {
                GlobalProperty.CompanyId = RepositoryServiceRouter.Instance.QueryReturnLongValue(ResourceTable.GetString(260663)).FirstOrDefault();
                // An empty query result makes FirstOrDefault return 0, so both an empty result and
                // a stored 0 fall back to company 1.
                if (GlobalProperty.CompanyId == 0)
                {
                    GlobalProperty.CompanyId = 1;
                }
            }
            catch { }

            // Returning false here skips the company details refresh, the background load and the
            // dirty flag.
            if (!Utility.Instance.TryLoadMasterData())
            {
                return false;
            }

            ViewModelFactory.GetMainViewModel().RefreshCompanyDetails();
            // A new background LoadInitialData starts only when none was started or the previous
            // one has completed, so overlapping calls do not start a second one.
            if (PendingTask == null || PendingTask.IsCompleted)
            {
                PendingTask = Task.Run(() => LoadInitialData());
            }

            Utility.Instance.IsDirty = true;

            return true;

        }

        /// <summary>
        /// To refresh the models and ViewModels which are connecting with the DB.
        /// </summary>
        public async Task RefreshAllDatasAsync()
        {
            // An exception from any load is logged and not rethrown, so the returned task still
            // completes normally and the later loads and refresh events are skipped.
            try
            {
                UiHelper.BeginBusyCheck();
                logger.Info(ResourceTable.GetString(260723));
                // Each load runs only after the previous one finishes, and the refresh events
                // below fire only after all five loads succeed.
                await ServiceFactory.Inventory.LoadAllItemsAsync(true);
                await ServiceFactory.Inventory.LoadItemsGroupsAsync(true);
                await ServiceFactory.Accounting.LoadAllAccountsAsync(true);
                logger.Info(ResourceTable.GetString(260690));
                await ServiceFactory.MasterData.LoadMasterDataAsync(true);
                logger.Info(ResourceTable.GetString(260784));
                await ServiceFactory.BusinessData.LoadAllBusinessDataAsync(true);
                logger.Info(ResourceTable.GetString(260758));
                ServiceFactory.Accounting.RaiseAccountRefreshed();
                ServiceFactory.Inventory.OnAllItemsChangedTrigger(AppConfigHelper.Instance, InventoryItemAction.Loaded);
                ViewModelFactory.GetCustomerMasterViewModel().Refresh(true);
            }
            catch (Exception ex)
            {
                logger.Error(ex, ResourceTable.GetString(260849));
            }
        }

        #endregion

        #region " Refresh - Items, Masters, Business, AccountingData ETC "

        public async Task RefreshUserTotalSalesAsync()
        {
            await Task.Run(() =>
            {
                CustomPrincipal customPrincipal = Thread.CurrentPrincipal as CustomPrincipal;
                // Total sales are fetched only when the current principal is a CustomPrincipal
                // holding the RetailBillViewTotalSales role; otherwise nothing changes.
                if (customPrincipal != null && customPrincipal.IsInRole(AuthorisationPoint.RetailBillViewTotalSales))
                {
                    customPrincipal.UserDetails.TotalSales = AccessControlSP.AccessControl_GetUserTotalSales(0);

                }
            });
        }

        public async Task RefreshAllAccounts(bool forceReload)
        {
            await ServiceFactory.Accounting.LoadAllAccountsAsync(forceReload);
        }
        #endregion

    }
}
