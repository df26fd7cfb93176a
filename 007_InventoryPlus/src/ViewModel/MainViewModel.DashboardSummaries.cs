/*
 * Builds the dashboard totals for the current company. It assembles one query text from
 * resource-table fragments filled with the table prefix, company id, date expression, login date,
 * month start and period number, then runs two builder methods on the thread pool. The first
 * method's result becomes the returned data and the second's table is attached as TopMovingItems.
 * Cancellation is logged and rethrown; any other failure is logged and the preset zero and empty
 * defaults are returned.
 */
using Business.Data;
using DevExpress.Mvvm;
using InventoryPlus.Library;
using System;
using System.Collections.Generic;
using System.Data;
using System.Dynamic;
using System.Text;
using System.Threading;
using System.Threading.Tasks;

namespace InventoryPlus.ViewModel
{
    public partial class MainViewModel: BindableBase
    {
        #region Dashboard
        public async Task<object> GetDashboardSummaries(CancellationToken cancellationToken, bool onlineReport = false)
        {
            // The context carries the token, this view model and the online flag for the builder,
            // which reaches it through Parent.
            BackupRefreshContext context = new BackupRefreshContext();
            context.cancellationToken = cancellationToken;
            context.viewModel = this;
            context.onlineReport = onlineReport;
            context.data = new ExpandoObject();
            context.data.SaleSummary = new List<Sales_payment>();
            context.data.PurchaseSummary = 0;
            context.data.PaymentSummary = 0;
            context.data.ReceiptSummary = 0;
            context.data.NetSales = 0;
            context.data.ClosingStock = 0;
            context.data.CustomerCount = 0;
            context.data.OutStandingSalesBalance = 0;
            context.data.OutStandingPurchasesBalance = 0;
            context.data.MinimumStockLevel = 0;
            context.data.TopMovingItems = null;

            try
            {
                ReportBuilder2 builder = new ReportBuilder2();
                // Parent points back to context, so every later builder.Parent.data read or write
                // is context.data.
                builder.Parent = context;
                builder.loginDate = Utility.Instance.LoginDate;

                // The month start keeps the login date's year and month with day 1, so login day
                // 17 of month 3 gives day 1 of month 3.
                DateTime monthStart = new DateTime(builder.loginDate.Year, builder.loginDate.Month, 1);
                string loginDateText = StaticHolder141.FormatDate(builder.loginDate);
                string monthStartText = StaticHolder141.FormatDate(monthStart);

                long companyId = SessionState.Current.CompanyId;
                // The period number comes from the session's SystemDate, while the date texts
                // above come from the login date.
                int periodNumber = DateNumberCalculator.Calculate(SessionState.Current.SystemDate);
                string prefix = StaticHolder133.GetPrefix(InvPlusDbHelper.Instance);
                builder.dateString = StaticHolder140.GetDateString(InvPlusDbHelper.Instance);

                // Every Append below writes to this single buffer, so the segments form one query
                // text in the order they are appended.
                builder.query = new StringBuilder();

                builder.query.Append(string.Format(ResourceTable.GetString(187249),
                    prefix, prefix, companyId, builder.dateString, builder.dateString, loginDateText));

                // Concat adds no separators; each resource fragment sits directly against the
                // value that follows it.
                builder.query.Append(string.Concat(new string[]
                {
                    ResourceTable.GetString(186338), prefix,
                    ResourceTable.GetString(185550), builder.dateString,
                    ResourceTable.GetString(185259), builder.dateString,
                    ResourceTable.GetString(185942), loginDateText,
                    ResourceTable.GetString(185275), builder.dateString,
                    ResourceTable.GetString(185243), builder.dateString,
                    ResourceTable.GetString(185942), loginDateText,
                    ResourceTable.GetString(185323)
                }));

                builder.query.Append(string.Format(ResourceTable.GetString(186459), companyId, prefix, prefix));

                builder.query.Append(string.Format(ResourceTable.GetString(186038),
                    prefix, companyId, builder.dateString, builder.dateString, monthStartText, builder.dateString, loginDateText));

                builder.query.Append(string.Format(ResourceTable.GetString(184717),
                    prefix, companyId, builder.dateString, builder.dateString, monthStartText, builder.dateString, loginDateText));

                builder.query.Append(string.Concat(new string[]
                {
                    ResourceTable.GetString(185465), builder.dateString,
                    ResourceTable.GetString(185930), builder.dateString,
                    ResourceTable.GetString(185942), loginDateText,
                    ResourceTable.GetString(185940)
                }));

                builder.query.Append(string.Concat(new string[]
                {
                    ResourceTable.GetString(186338), prefix,
                    ResourceTable.GetString(186364), builder.dateString,
                    ResourceTable.GetString(185930), builder.dateString,
                    ResourceTable.GetString(185942), loginDateText,
                    ResourceTable.GetString(185940)
                }));

                // This format and the next take periodNumber where the earlier formats take
                // companyId.
                builder.query.Append(string.Format(ResourceTable.GetString(185081),
                    prefix, periodNumber, builder.dateString, builder.dateString, loginDateText));

                builder.query.Append(string.Format(ResourceTable.GetString(185765),
                    prefix, periodNumber, builder.dateString, builder.dateString, loginDateText));

                builder.query.Append(string.Concat(new string[]
                {
                    ResourceTable.GetString(185465), builder.dateString,
                    ResourceTable.GetString(185944), builder.dateString,
                    ResourceTable.GetString(185942), monthStartText,
                    ResourceTable.GetString(186030), builder.dateString,
                    ResourceTable.GetString(185942), loginDateText,
                    ResourceTable.GetString(185940)
                }));

                builder.query.Append(string.Concat(new string[]
                {
                    ResourceTable.GetString(186338), prefix,
                    ResourceTable.GetString(186364), builder.dateString,
                    ResourceTable.GetString(185944), builder.dateString,
                    ResourceTable.GetString(185942), monthStartText,
                    ResourceTable.GetString(186030), builder.dateString,
                    ResourceTable.GetString(185942), loginDateText,
                    ResourceTable.GetString(185940)
                }));

                builder.query.Append(string.Format(ResourceTable.GetString(186803),
                    prefix, periodNumber, builder.dateString, builder.dateString, monthStartText, builder.dateString, loginDateText));

                // Both builder methods run on the thread pool at the same time and share the
                // builder's query and date fields.
                Task<object> summaryTask = Task.Run(new Func<object>(builder.PostSalesPayments));
                Task<DataTable> tableTask = Task.Run(new Func<DataTable>(builder.BuildInvoiceSummary));

                // If either task faults, this await throws one of the task exceptions, which the
                // handlers below catch.
                await Task.WhenAll(summaryTask, tableTask);

                // Both tasks have finished here, so these awaits only unwrap their results.
                builder.Parent.data = await summaryTask;
                builder.Parent.data.TopMovingItems = await tableTask;

                // The refresh runs only for the local dashboard, never when onlineReport is true.
                if (!builder.Parent.onlineReport)
                {
                    BackgroundRunner.Run(new Action(builder.Parent.RunBackupRefresh));
                }

                return builder.Parent.data;
            }
            catch (OperationCanceledException)
            {
                // Cancellation is logged at debug level and rethrown, so the caller sees it and
                // gets no defaults.
                logger.Debug(ResourceTable.GetString(184516));
                throw;
            }
            catch (Exception ex)
            {
                logger.Error(ex, ResourceTable.GetString(192297));
                // Other failures are logged and swallowed, and the caller gets the defaults set at
                // the top of the method.
                return context.data;
            }
        }
        #endregion Dashboard
    }
}
