/*
 * Loads the dashboard data for the main view model. LoadDashboardDataAsync builds four SQL texts
 * from resource-table templates, the company id, a database prefix and dates around the login
 * date, and runs them as one batch through Dapper's QueryMultiple. It reads the four result sets
 * in order into named members of a dynamic object from ReportContextFactory, then adds cash and
 * bank heads with balances loaded on background tasks, and registration notices. The helper
 * methods below build C# runtime binder call sites so members can be read, set and invoked by
 * names taken from the resource table at run time. An exception inside the main block is logged,
 * and the five members are reset to empty defaults instead of the exception propagating.
 */
using DevExpress.Mvvm;
using System;
using System.Collections.Generic;
using System.Data;
using System.Linq;
using System.Runtime.CompilerServices;
using System.Text;
using System.Threading.Tasks;
using Business.Data;
using Dapper;
using InventoryPlus.Library;
using InventoryPlus.Service;
using Microsoft.CSharp.RuntimeBinder;

namespace InventoryPlus.ViewModel
{
    public partial class MainViewModel : BindableBase
    {
        /// <summary>
        /// The only await is on the per-head ledger loads, so the query batch and the result-set
        /// reading run synchronously on the caller's context before the first await.
        /// </summary>
        private static async Task<dynamic> LoadDashboardDataAsync()
        {
            DateTime loginDate = InventoryPlus.Library.Utility.Instance.LoginDate;
            long companyId = SessionState.Current.CompanyId;
            DateNumberCalculator.Calculate(SessionState.Current.SystemDate);
            // Both strings come from the same helper instance: databasePrefix is used by all four
            // queries, while databaseValue appears only in thirdQuery.
            string databaseValue = StaticHolder133.GetValue(InvPlusDbHelper.Instance);
            string databasePrefix = StaticHolder140.GetValue(InvPlusDbHelper.Instance);
            DateTime monthStart = new DateTime(loginDate.Year, loginDate.Month, 1);
            // monthStart is passed by ref to both Adjust calls, so earlierStart is computed from
            // whatever monthStart holds after this first call. currentStart is therefore rebuilt
            // from loginDate on the next line instead of reusing monthStart.
            DateTime previousStart = DateAdjuster2.Adjust(ref monthStart, -1);
            DateTime currentStart = new DateTime(loginDate.Year, loginDate.Month, 1);
            DateTime earlierStart = DateAdjuster2.Adjust(ref monthStart, -2);
            DateTime today = DateTime.Today;
            // rangeStart is used only once, in fourthQuery, paired with today's date.
            DateTime rangeStart = DateAdjuster.Adjust(ref today, ConstantProvider.DecodeDouble(35));

            // The template must hold placeholders {0} to {7} matching these eight arguments in
            // this order. The batch order fixes which result set each query feeds: this one gives
            // the per-day rows read first below.
            string firstQuery = string.Format(ResourceTable.GetString(188180), databasePrefix, companyId, databasePrefix, databasePrefix,
                StaticHolder141.FormatDate(previousStart), databasePrefix, StaticHolder141.FormatDate(loginDate), databasePrefix);

            // Seven arguments with companyId first; this query feeds the second result set, which
            // is projected into ResultPair rows.
            string secondQuery = string.Format(ResourceTable.GetString(180799), companyId, databasePrefix, databasePrefix,
                StaticHolder141.FormatDate(earlierStart), databasePrefix, StaticHolder141.FormatDate(loginDate));

            // Seven arguments, including databaseValue; this query feeds the third result set, of
            // which only the first row is read.
            string thirdQuery = string.Format(ResourceTable.GetString(180698), companyId, databaseValue, databasePrefix, databasePrefix,
                StaticHolder141.FormatDate(currentStart), databasePrefix, StaticHolder141.FormatDate(loginDate));

            // Built by concatenation rather than string.Format, interleaving fixed fragments with
            // the prefix and formatted dates, and with no company id. The
            // earlierStart-to-loginDate pair appears three times, and today-to-rangeStart appears
            // once. It feeds the fourth result set, whose rows go to the notice list.
            string fourthQuery = string.Concat(new string[]
            {
                ResourceTable.GetString(181952), databasePrefix,
                ResourceTable.GetString(181666), databasePrefix,
                ResourceTable.GetString(181686), StaticHolder141.FormatDate(earlierStart),
                ResourceTable.GetString(181684), databasePrefix,
                ResourceTable.GetString(181686), StaticHolder141.FormatDate(loginDate),
                ResourceTable.GetString(181744), databasePrefix,
                ResourceTable.GetString(181330), databasePrefix,
                ResourceTable.GetString(181686), StaticHolder141.FormatDate(DateTime.Today),
                ResourceTable.GetString(181684), databasePrefix,
                ResourceTable.GetString(181686), StaticHolder141.FormatDate(rangeStart),
                ResourceTable.GetString(181414), databasePrefix,
                ResourceTable.GetString(181092), databasePrefix,
                ResourceTable.GetString(181686), StaticHolder141.FormatDate(earlierStart),
                ResourceTable.GetString(181684), databasePrefix,
                ResourceTable.GetString(181686), StaticHolder141.FormatDate(loginDate),
                ResourceTable.GetString(181114), databasePrefix,
                ResourceTable.GetString(181092), databasePrefix,
                ResourceTable.GetString(181686), StaticHolder141.FormatDate(earlierStart),
                ResourceTable.GetString(181684), databasePrefix,
                ResourceTable.GetString(181686), StaticHolder141.FormatDate(loginDate),
                ResourceTable.GetString(180795)
            });

            // The same separator follows every query, the last one included. Reordering these
            // appends would shift every reader.Read call below onto the wrong result set.
            StringBuilder query = new StringBuilder();
            query.Append(firstQuery).Append(ResourceTable.GetString(188182))
                 .Append(secondQuery).Append(ResourceTable.GetString(188182))
                 .Append(thirdQuery).Append(ResourceTable.GetString(188182))
                 .Append(fourthQuery).Append(ResourceTable.GetString(188182));

            // The five members are set before the try, so later steps can depend on them. For
            // example, the list at 187654 must already exist before rows and notices are appended
            // to it through InvokeAction.
            dynamic currentObject = ReportContextFactory.Create();

            SetMember(currentObject, ResourceTable.GetString(188102), null);
            SetMember(currentObject, ResourceTable.GetString(188116), new List<object>());
            SetMember(currentObject, ResourceTable.GetString(187683), 0);
            SetMember(currentObject, ResourceTable.GetString(187700), new List<object>());
            SetMember(currentObject, ResourceTable.GetString(187654), new List<object>());

            try
            {
                // Disposing the GridReader ends the batch, so all four Read calls must happen
                // inside this using block and in query order.
                using (SqlMapper.GridReader reader = InvPlusDbHelper.Instance.CreateDbConnection().QueryMultiple(AddressText.GetText(query)))
                {
                    List<object> dailyRows = reader.Read().ToList();
                    Dictionary<DateTime, int> totals = new Dictionary<DateTime, int>();
                    // dailyTotals is the same dictionary typed as dynamic, so the indexer and +=
                    // bind at run time to the converted date and quantity values.
                    dynamic dailyTotals = totals;
                    foreach (object row in dailyRows)
                    {
                        try
                        {
                            // The key is found by passing one row member through a Convert method
                            // chosen by name, then reading a member of the converted value.
                            object date = GetMember(InvokeStatic(typeof(Convert), ResourceTable.GetString(187670), GetMember(row, ResourceTable.GetString(187747))), ResourceTable.GetString(187667));
                            object quantity = InvokeStatic(typeof(Convert), ResourceTable.GetString(187755), GetMember(row, ResourceTable.GetString(187763)));
                            // Duplicate dates are summed: two rows for one day with quantities 3
                            // and 4 leave 7. A row that fails conversion or binding is skipped by
                            // the empty catch, and the rest still count.
                            if ((dynamic)InvokeMember(totals, ResourceTable.GetString(187775), date))
                                dailyTotals[date] += quantity;
                            else
                                dailyTotals[date] = quantity;
                        }
                        catch
                        {
                        }
                    }

                    // Four int columns. The row arrays added below must follow this column order,
                    // and the catch block rebuilds the same schema.
                    DataTable table = new DataTable();
                    table.Columns.AddRange(new DataColumn[]
                    {
                        new DataColumn(ResourceTable.GetString(187723), typeof(int)),
                        new DataColumn(ResourceTable.GetString(187667), typeof(int)),
                        new DataColumn(ResourceTable.GetString(187725), typeof(int)),
                        new DataColumn(ResourceTable.GetString(187742), typeof(int))
                    });
                    InstanceHolder138.Apply(table, InstanceHolder146.Combine(8, loginDate.Day));

                    // The upper bound is read from the table through InstanceHolder148.GetCount on
                    // every pass; day starts at 1 and stays below it.
                    for (int day = 1; day < InstanceHolder148.GetCount(table); day++)
                    {
                        // The DateTime constructor throws ArgumentOutOfRangeException if day
                        // exceeds the length of the login month. That exception reaches the outer
                        // catch, which resets every member.
                        DateTime date = new DateTime(loginDate.Year, loginDate.Month, day);
                        DateTime previousDate = DateAdjuster2.Adjust(ref date, -1);
                        int value, previousValue;
                        // Days without query rows count as 0. If totals holds 5 for this date and
                        // nothing for the previous date, the row added is month, day, 5, 0.
                        int current = totals.TryGetValue(date.Date, out value) ? value : 0;
                        int previous = totals.TryGetValue(previousDate.Date, out previousValue) ? previousValue : 0;
                        table.Rows.Add(new object[] { date.Month, date.Day, current, previous });
                    }
                    // Replaces the null default set before the try.
                    SetMember(currentObject, ResourceTable.GetString(188102), table);

                    // Second result set. A null member becomes an empty string; otherwise a method
                    // named by the resource table is invoked on it. A failed count conversion
                    // yields 0, so one bad row does not drop the whole set.
                    List<object> pairs = reader.Read().Select<object, object>(x =>
                    {
                        object text;
                        if ((dynamic)GetMember(x, ResourceTable.GetString(182917)) == null)
                            text = string.Empty;
                        else
                            text = InvokeMember(GetMember(x, ResourceTable.GetString(182917)), ResourceTable.GetString(182920));

                        int count = 0;
                        try
                        {
                            count = (dynamic)InvokeStatic(typeof(Convert), ResourceTable.GetString(182935), GetMember(x, ResourceTable.GetString(182943)));
                        }
                        catch
                        {
                            count = 0;
                        }
                        return new ResultPair<object, int>(text, count);
                    }).ToList();
                    SetMember(currentObject, ResourceTable.GetString(188116), pairs);

                    // Only the first row of the third result set is read. With no row, the member
                    // keeps its default of 0.
                    object summary = reader.Read().FirstOrDefault();
                    try
                    {
                        if (summary != null)
                        {
                            // Dapper's dynamic rows implement IDictionary<string, object>. If the
                            // named column is present, its value is converted; otherwise the whole
                            // row object is passed to the Convert method. A failure writes 0.
                            object source = ((IDictionary<string, object>)summary).ContainsKey(ResourceTable.GetString(187823))
                                ? GetMember(summary, ResourceTable.GetString(187823))
                                : summary;
                            SetMember(currentObject, ResourceTable.GetString(187683), InvokeStatic(typeof(Convert), ResourceTable.GetString(187755), source));
                        }
                    }
                    catch
                    {
                        SetMember(currentObject, ResourceTable.GetString(187683), 0);
                    }

                    // Fourth result set. Each row is appended as a TaggedText to the list at
                    // 187654, and rows that fail are skipped. Registration notices are appended to
                    // the same list later, so query rows always come before them.
                    foreach (object row in reader.Read().ToList())
                    {
                        try
                        {
                            object name;
                            if ((dynamic)GetMember(row, ResourceTable.GetString(187835)) == null)
                                name = string.Empty;
                            else
                                name = InvokeMember(GetMember(row, ResourceTable.GetString(187835)), ResourceTable.GetString(187837));

                            int count = (dynamic)InvokeStatic(typeof(Convert), ResourceTable.GetString(187755), GetMember(row, ResourceTable.GetString(187780)));
                            InvokeAction(GetMember(currentObject, ResourceTable.GetString(187654)), ResourceTable.GetString(187790), new TaggedText<object, int>(name, count));
                        }
                        catch
                        {
                        }
                    }
                }

                // Cash ledgers come first, then bank accounts, and the balance list built below
                // keeps this order.
                List<Heads> heads = new List<Heads>();
                heads.AddRange(ServiceFactory.Accounting.GetCashLedgers(false));
                heads.AddRange(ServiceFactory.Accounting.GetBankAccounts(false));

                // Heads are loaded one after another: each ledger query runs on the thread pool
                // through Task.Run and is awaited before the next head starts. Its two values are
                // then written back onto the head through StaticHolder150 and StaticHolder151.
                foreach (Heads head in heads)
                {
                    // A new loader is created for each head, so the delegate given to Task.Run
                    // captures only that head.
                    HeadLedgerLoader loader = new HeadLedgerLoader();
                    loader.head = head;
                    General_Ledger ledger = await Task.Run<General_Ledger>(new Func<General_Ledger>(loader.GetLedgerBalance));
                    StaticHolder150.SetValue(loader.head, StaticHolder149.GetValue(ledger));
                    StaticHolder151.SetValue(loader.head, StaticHolder147.GetValue(ledger));
                }

                List<object> balances = heads.Select<Heads, object>(x =>
                {
                    // The name comes from StaticHolder091 when it is non-null and from
                    // StaticHolder231 otherwise, and both pass through AddressText.GetText.
                    string name = StaticHolder091.GetValue(x) != null
                        ? AddressText.GetText(StaticHolder091.GetValue(x))
                        : AddressText.GetText(StaticHolder231.GetValue(x));
                    decimal? balance = StaticHolder257.GetValue(x);
                    decimal amount = StaticHolder162.GetValue(ref balance);
                    string remark = x.Mobile ?? string.Empty;
                    // The side label depends only on whether the head's CustomerKey equals the key
                    // read from the current session.
                    string side = x.CustomerKey == StaticHolder146.GetKey(SessionState.Current)
                        ? ResourceTable.GetString(183014)
                        : ResourceTable.GetString(183011);
                    return new RowValues<string, decimal, string, string>(name, amount, remark, side);
                }).ToList();
                SetMember(currentObject, ResourceTable.GetString(187700), balances);

                // Notices are added only for a non-null registration whose kind is 3 or 6; any
                // other kind adds nothing.
                RegisterationInfo registration = InventoryPlus.Library.Utility.Instance.Registration;
                if (registration != null)
                {
                    if (ResultKindReader.GetKind(registration) == 3 || ResultKindReader.GetKind(registration) == 6)
                    {
                        if (ResultKindReader.GetKind(registration) == 3)
                        {
                            object notices = GetMember(currentObject, ResourceTable.GetString(187654));
                            string text = ResourceTable.GetString(187794);
                            DateTime? period = PeriodProvider.GetPeriod(registration);
                            // Kind 3: the span from now until the registration period is turned
                            // into an int through SpanMillisGetter.GetValue.
                            TimeSpan remaining = NullableDateUnwrapper.Unwrap(ref period) - ClockNow.GetNow();
                            InvokeAction(notices, ResourceTable.GetString(187790), new TaggedText<string, int>(text, SpanMillisGetter.GetValue(ref remaining)));
                        }

                        if (ResultKindReader.GetKind(registration) == 6)
                        {
                            object notices = GetMember(currentObject, ResourceTable.GetString(187654));
                            string text = ResourceTable.GetString(187884);
                            DateTime? period = PeriodProvider.GetPeriod(registration);
                            DateTime expiry = NullableDateUnwrapper.Unwrap(ref period);
                            int expiryYear = expiry.Year;
                            DateTime now = ClockNow.GetNow();
                            // Kind 6: the number is a difference of calendar years only. An expiry
                            // in the next calendar year gives 1, whatever the months are.
                            InvokeAction(notices, ResourceTable.GetString(187790), new TaggedText<string, int>(text, expiryYear - now.Year));
                        }
                    }
                }
            }
            catch (Exception ex)
            {
                LogHandler.LogError(logger, ex, ResourceTable.GetString(187858));

                // Unlike the null default, the fallback is an empty table with the full
                // four-column schema. Members written before the exception are overwritten with
                // these defaults.
                DataTable table = new DataTable();
                table.Columns.AddRange(new DataColumn[]
                {
                    new DataColumn(ResourceTable.GetString(187723), typeof(int)),
                    new DataColumn(ResourceTable.GetString(187667), typeof(int)),
                    new DataColumn(ResourceTable.GetString(187725), typeof(int)),
                    new DataColumn(ResourceTable.GetString(187742), typeof(int))
                });

                SetMember(currentObject, ResourceTable.GetString(188102), table);
                SetMember(currentObject, ResourceTable.GetString(188116), new List<object>());
                SetMember(currentObject, ResourceTable.GetString(187683), 0);
                SetMember(currentObject, ResourceTable.GetString(187654), new List<object>());
                SetMember(currentObject, ResourceTable.GetString(187700), new List<object>());
            }

            // The caller receives the dynamic object as filled by whichever path ran.
            return currentObject;
        }

        /// <summary>
        /// A new call site is created on each call, with MainViewModel as the binding context, so
        /// member access follows this class's accessibility. A failed binding throws
        /// RuntimeBinderException, which the catch blocks above absorb.
        /// </summary>
        private static object GetMember(object target, string name)
        {
            CallSite<Func<CallSite, object, object>> site = CallSite<Func<CallSite, object, object>>.Create(
                Microsoft.CSharp.RuntimeBinder.Binder.GetMember(CSharpBinderFlags.None, name, typeof(MainViewModel),
                    new[] { CSharpArgumentInfo.Create(CSharpArgumentInfoFlags.None, null) }));
            return site.Target(site, target);
        }

        /// <summary>
        /// Binds the assignment at run time against the target's actual type, so the five dashboard
        /// members are set by resource-table names.
        /// </summary>
        private static void SetMember(object target, string name, object value)
        {
            CallSite<Func<CallSite, object, object, object>> site = CallSite<Func<CallSite, object, object, object>>.Create(
                Microsoft.CSharp.RuntimeBinder.Binder.SetMember(CSharpBinderFlags.None, name, typeof(MainViewModel),
                    new[]
                    {
                        CSharpArgumentInfo.Create(CSharpArgumentInfoFlags.None, null),
                        CSharpArgumentInfo.Create(CSharpArgumentInfoFlags.None, null)
                    }));
            site.Target(site, target, value);
        }

        /// <summary>
        /// Invokes a parameterless method named at run time and returns its result as object.
        /// </summary>
        private static object InvokeMember(object target, string name)
        {
            CallSite<Func<CallSite, object, object>> site = CallSite<Func<CallSite, object, object>>.Create(
                Microsoft.CSharp.RuntimeBinder.Binder.InvokeMember(CSharpBinderFlags.None, name, null, typeof(MainViewModel),
                    new[] { CSharpArgumentInfo.Create(CSharpArgumentInfoFlags.None, null) }));
            return site.Target(site, target);
        }

        /// <summary>
        /// The target's argument info carries UseCompileTimeType and the argument's does not, so
        /// only the argument is bound by its run-time type.
        /// </summary>
        private static object InvokeMember(object target, string name, object argument)
        {
            CallSite<Func<CallSite, object, object, object>> site = CallSite<Func<CallSite, object, object, object>>.Create(
                Microsoft.CSharp.RuntimeBinder.Binder.InvokeMember(CSharpBinderFlags.None, name, null, typeof(MainViewModel),
                    new[]
                    {
                        CSharpArgumentInfo.Create(CSharpArgumentInfoFlags.UseCompileTimeType, null),
                        CSharpArgumentInfo.Create(CSharpArgumentInfoFlags.None, null)
                    }));
            return site.Target(site, target, argument);
        }

        /// <summary>
        /// ResultDiscarded with an Action delegate lets the binder call methods whose result is not
        /// used, such as appending an item to a list.
        /// </summary>
        private static void InvokeAction(object target, string name, object argument)
        {
            CallSite<Action<CallSite, object, object>> site = CallSite<Action<CallSite, object, object>>.Create(
                Microsoft.CSharp.RuntimeBinder.Binder.InvokeMember(CSharpBinderFlags.ResultDiscarded, name, null, typeof(MainViewModel),
                    new[]
                    {
                        CSharpArgumentInfo.Create(CSharpArgumentInfoFlags.None, null),
                        CSharpArgumentInfo.Create(CSharpArgumentInfoFlags.None, null)
                    }));
            site.Target(site, target, argument);
        }

        /// <summary>
        /// IsStaticType marks the first argument as the type whose static method is called. This is
        /// how the Convert methods above are chosen by name for each value.
        /// </summary>
        private static object InvokeStatic(Type type, string name, object argument)
        {
            CallSite<Func<CallSite, Type, object, object>> site = CallSite<Func<CallSite, Type, object, object>>.Create(
                Microsoft.CSharp.RuntimeBinder.Binder.InvokeMember(CSharpBinderFlags.None, name, null, typeof(MainViewModel),
                    new[]
                    {
                        CSharpArgumentInfo.Create(CSharpArgumentInfoFlags.UseCompileTimeType | CSharpArgumentInfoFlags.IsStaticType, null),
                        CSharpArgumentInfo.Create(CSharpArgumentInfoFlags.None, null)
                    }));
            return site.Target(site, type, argument);
        }
    }
}
