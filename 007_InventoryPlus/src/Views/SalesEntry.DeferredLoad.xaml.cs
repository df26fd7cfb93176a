/*
 * Part of the SalesEntry page that sets up the sales grid's total summaries, posts layout, column,
 * visibility and custom-field work to the dispatcher, and fills the header's login and date
 * labels. Each dispatch method queues one action with BeginInvoke and returns at once, so the work
 * runs later on the UI thread in the order it was posted.
 */
#region

using System;
using System.Threading;
using System.Windows;
using System.Windows.Controls;
using DevExpress.Data;
using DevExpress.Xpf.Grid;
using InventoryPlus.Library;
using NLog;

#endregion

namespace InventoryPlus.Views
{
    /// <summary>
    ///     Interaction logic for SalesEntry.xaml
    /// </summary>
    public partial class SalesEntry : Page, IDisposable
    {
        private static readonly Logger logger = LogManager.GetCurrentClassLogger();

        /// <summary>
        /// Each call appends three items to the grid's TotalSummary. The summary kinds come from
        /// integers cast to SummaryItemType.
        /// </summary>
        private void ConfigureGridSummary()
        {
            grdSales.TotalSummary.Add((SummaryItemType)ConstantProvider.DecodeInt(7), ResourceTable.GetString(1358))
                .DisplayFormat = string.Concat(StaticHolder550.acmg(), ResourceTable.GetString(1364));
            grdSales.TotalSummary.Add((SummaryItemType)ConstantProvider.DecodeInt(0), ResourceTable.GetString(1375))
                .DisplayFormat = ResourceTable.GetString(1454);
            grdSales.TotalSummary.Add((SummaryItemType)ConstantProvider.DecodeInt(0), ResourceTable.GetString(1458))
                .DisplayFormat = string.Concat(SingletonHolder273.aezu(), ResourceTable.GetString(1364));
        }

        private void RunDeferredRefresh()
        {
            // BeginInvoke does not wait, so the saved layouts are restored after the caller's
            // current UI work finishes.
            Dispatcher.BeginInvoke(new Action(() => { RestoreSavedLayouts(); }));
        }

        private void RunDeferredGridLoad()
        {
            Dispatcher.BeginInvoke(new Action(() => { UiHelper.ApplyColumnSettings(grdSales); }));
        }

        private void DispatchDeferredFirst()
        {
            Dispatcher.BeginInvoke(new Action(ApplyRoleBasedVisibility));
        }

        private void DispatchDeferredSecond()
        {
            Dispatcher.BeginInvoke(new Action(ApplyCustomFieldRules));
        }

        private void UpdateHeaderDateAndLogin()
        {
            // The login label ends with the name of the current thread principal's identity.
            lblLoginUser.Text = string.Concat(SingletonHolder274.aezw(), ResourceTable.GetString(1462),
                Thread.CurrentPrincipal.Identity.Name);

            lblStatusBarDate.Text = string.Concat(SingletonHolder275.aezy(), ResourceTable.GetString(1462),
                string.Format(ResourceTable.GetString(1466), SingletonHolder276.afaa(Utility.Instance.CurrentIdentity)),
                string.Format(ResourceTable.GetString(1411), SingletonHolder276.afaa(Utility.Instance.CurrentIdentity)));

            var currentDt = DateTime.Now.Date;
            // Nothing changes when the session date is today.
            if (currentDt == bjw.aaeq(SessionState.Current).Date)
                return;

            // The label collapses only when the login date matches the session date and both
            // differ from today, for example when both are yesterday.
            if (Utility.Instance.LoginDate.Date != bjw.aaeq(SessionState.Current).Date)
                return;

            lblDate.Visibility = Visibility.Collapsed;
            lblDate.Effect = SingletonHolder278.afae();
        }
    }
}
