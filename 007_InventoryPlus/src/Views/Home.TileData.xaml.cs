/*
 * Fills the Home page dashboard tiles, a collections list and a daily profit chart from a
 * runtime-typed data object. Currency amounts are formatted with a decimal count and a symbol read
 * from the company settings. Count tiles are set from the count values as they are. Any exception
 * is caught and logged rather than passed to the caller.
 */
using Business.Data;
using DevExpress.Xpf.Charts;
using System;
using System.Windows.Controls;
using System.Windows.Threading;

namespace InventoryPlus.Views
{
    /// <summary>
    /// Interaction logic for Home.xaml
    /// </summary>
    public partial class Home : Page
    {
        void UpdateTileData(dynamic data)
        {
            // In design mode the method returns before calling the settings service.
            if (isDesignMode)
                return;

            if (data == null)
                return;

            try
            {
                company Company = InventoryPlus.Service.ServiceFactory.MasterData.GetCompanySettings();
                // With no company or no symbol, the suffix is empty and amounts show with no
                // symbol.
                var currencySymbol = (Company == null ? "" : Company.home_cr_symbol) ?? "";

                var companySettings = InventoryPlus.Service.ServiceFactory.MasterData.GetCompanySettings();
                // Without settings the count defaults to 2, giving the format "N2": 1234.5 shows
                // as 1,234.50 in the current culture's grouping, followed by the symbol.
                int decimalPlaces = (companySettings == null ? 2 : companySettings.home_cr);

                // Members are bound at runtime on the dynamic object. A null member leaves that
                // tile's previous text. A missing member throws and reaches the log below.
                if (data.UnPaidSaleInvoicesCount != null)
                    txtDueInvoceCount.Text = data.UnPaidSaleInvoicesCount.ToString();
                if (data.PaidExpense != null)
                    txtExpensePaid.Text = data.PaidExpense.ToString(String.Format("N{0}", decimalPlaces)) + currencySymbol;
                if (data.GrandTotalReceived != null)
                    txtAmountReceived.Text = data.GrandTotalReceived.ToString(String.Format("N{0}", decimalPlaces)) + currencySymbol;
                if (data.SaleInvoicesCount != null)
                    txtSalesInvoceCount.Text = data.SaleInvoicesCount.ToString();
                if (data.SaleInvoicesThisMonthCount != null)
                    txtSalesThisMonthInvoceCount.Text = data.SaleInvoicesThisMonthCount.ToString();
                if (data.GrandTotalTodayProfit != null)
                    txtTodaySalesProfit.Text = data.GrandTotalTodayProfit.ToString(String.Format("N{0}", decimalPlaces)) + currencySymbol;
                if (data.GrandTotalMonthlyProfit != null)
                    txtMonthlyProfit.Text = data.GrandTotalMonthlyProfit.ToString(String.Format("N{0}", decimalPlaces)) + currencySymbol;
                if (data.GrandTotalAmountToday != null)
                    txtSalesInvioceAmount.Text = data.GrandTotalAmountToday.ToString(String.Format("N{0}", decimalPlaces)) + currencySymbol;
                if (data.GrandTotalMonthlySale != null)
                    txtSalesThisMonthInvoiceAmount.Text = data.GrandTotalMonthlySale.ToString(String.Format("N{0}", decimalPlaces)) + currencySymbol;

                if (data.TodayChallans != null)
                    lstDailyCollections.ItemsSource = data.TodayChallans;

                if (data.SalesInvoicesWithSummary != null)
                {
                    ChartDailyProfit.Legends.Clear();
                    // Setting null first lets the new binding take effect even when the same
                    // collection reference is passed again.
                    ChartDailyProfit.DataContext = null;
                    ChartDailyProfit.DataContext = data.SalesInvoicesWithSummary;
                    ChartDailyProfit.UpdateData();
                    ChartDailyProfit.Animate();
                    ChartDailyProfit.UpdateLayout();
                }
            }
            catch (Exception ex)
            {
                // Errors are not rethrown, so tiles set before the failure keep their new values.
                log.Error(Intl.DashboardHome_DashboardTiles + ex.getErrorMessage());
            }
        }
    }
}
