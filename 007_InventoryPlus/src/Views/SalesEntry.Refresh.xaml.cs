/*
 * Reloads the sales entry page's data from its view model at startup, after a permission change,
 * and on a user refresh. The permission refresh runs its steps in order: access setup, sales
 * initialisation, four deferred loads in parallel, then header, status and grid updates. A stored
 * identity value makes that refresh skip work once it has finished for the current identity. The
 * sales refresh asks the user before discarding an edit or invoice lines, then reloads in
 * sequence.
 */
using System;
using System.Windows;
using System.Windows.Controls;
using DevExpress.Xpf.Grid;
using DevExpress.Xpf.Printing;
using System.Linq;
using LocalResources;
using MessageBox = System.Windows.MessageBox;
using DevExpress.Xpf.LayoutControl;
using InventoryPlus.ViewModel;
using Utility = InventoryPlus.Library.Utility;
using System.Windows.Interop;
using System.Management;
using DevExpress.XtraPrinting;
using System.Windows.Threading;
using Common;
using InventoryPlusPlugIn;
using System.Threading.Tasks;
using System.Timers;
using DevExpress.Xpf.Core;
using FluentScheduler;
using Action = System.Action;
using Page = System.Windows.Controls.Page;

namespace InventoryPlus.Views
{
    public partial class SalesEntry : Page
    {
        private async void StartGetDataBatches()
        {
            if (this.Vm == null)
            {
                this.VMSales = new SalesViewModel();
                this.DataContext = this.VMSales;
            }

            this.VMSales.BuildReportLayoutAsyc(false);

            await this.VMSales.InitializeSalesAsync();

            this.VMSales.RefreshInfoCustomer(true, false);
        }

        #region Methods

        private async Task RefreshPermissionAsync()
        {
            this.SetupAccessRights();

            long accessToken = Convert.ToInt64(Utility.Instance.CurrentIdentity);

            // Returns early when the last completed refresh was for this same identity.
            if (this.pendingLayoutPosition == accessToken) return;

            await this.Vm.InitializeSalesAsync();

            // Summaries are added only when none exist, so repeated refreshes do not add them
            // twice.
            if (this.grdSales.TotalSummary.Count == 0)
            {
                await this.Dispatcher.BeginInvoke(new Action(this.ConfigureGridSummary));
            }

            // The four deferred steps start together on the thread pool, so they must not depend
            // on each other's order.
            Task[] ts =
            {
                Task.Run(() => this.RunDeferredRefresh()),
                Task.Run(() => this.RunDeferredGridLoad()),
                Task.Run(() => this.DispatchDeferredFirst()),
                Task.Run(() => this.DispatchDeferredSecond())
            };

            await Task.WhenAll(ts);

            await this.Dispatcher.BeginInvoke(new Action(this.UpdateHeaderDateAndLogin));

            this.ShowStatusDescription();
            this.LoadGridSettings();
            this.ApplyAltAmountVisibility();
            // Recorded only after every step has succeeded, so a refresh that throws is attempted
            // again on the next call.
            this.pendingLayoutPosition = accessToken;
        }

        private async Task RefreshSalesAsync()
        {
            // Asks only when there is an edit in progress or at least one invoice line; answering
            // No returns before anything is reloaded or cleared.
            if (this.Vm.IsEdit || (this.Vm.SalesInvoice != null && this.Vm.SalesInvoice.Count() > 0))
            {
                if (MessageBox.Show(Languages.Dulieuchualuu,
                        Languages.Thongbao, MessageBoxButton.YesNo, MessageBoxImage.Question) == MessageBoxResult.No)
                {
                    return;
                }
            }

            UiHelper.BeginBusyCheck();

            await Utility.Instance.PreloadAsync();

            this.ShowStatusDescription();

            await this.Vm.InitializeSalesAsync();

            await this.Vm.Refresh();

            await this.Vm.BuildReportLayoutAsyc(true);

            this.Vm.RefreshInfoCustomer(true, false);
            // Cleared after the reload, so item rates are fetched again when next needed.
            Utility.Instance.ItemRates = null;
            this.LoadGridSettings();
            this.focusSearch = true;

            // The button's current caption is compared with a resource string; editing is turned
            // off only when they match.
            if (this.btnResetPermission.Content.ToString() == Languages.Huybo)
            {
                this.SetEditingEnabled(false);
            }
        }

        #endregion
    }
}
