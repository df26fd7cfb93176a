/*
 * Builds a General_Ledger from a row object of unknown type by reading its members by name through
 * cached C# runtime binder call sites. MapLedger reads each member with GetMember. For numeric and
 * date fields it passes the value to a System.Convert method chosen by name via InvokeConvert,
 * then casts the result to the field's type with ConvertTo. Sites are stored in static caches
 * shared by all instances, so each binding is built once and reused.
 */
using System;
using System.Collections.Concurrent;
using System.Runtime.CompilerServices;
using Business.Data;
using IDBProvider;
using Microsoft.CSharp.RuntimeBinder;


namespace InvPlusDBProvider
{
    public partial class SQLHelperInvPlus:ISqlHelper
    {
        [Serializable]
        private sealed partial class DelegateCache
        {
            /// <summary>
            /// Keyed by member name. Under a race, GetOrAdd may build a site twice, but only one is
            /// stored and used.
            /// </summary>
            private static readonly ConcurrentDictionary<string, CallSite<Func<CallSite, object, object>>> MemberSites =
                new ConcurrentDictionary<string, CallSite<Func<CallSite, object, object>>>();

            private static readonly ConcurrentDictionary<string, CallSite<Func<CallSite, Type, object, object>>> ConvertSites =
                new ConcurrentDictionary<string, CallSite<Func<CallSite, Type, object, object>>>();

            /// <summary>
            /// One conversion site per target type T, created when ConversionSite&lt;T&gt; is first
            /// used.
            /// </summary>
            private static class ConversionSite<T>
            {
                internal static readonly CallSite<Func<CallSite, object, T>> Site =
                    CallSite<Func<CallSite, object, T>>.Create(
                        Binder.Convert(CSharpBinderFlags.None, typeof(T), typeof(SQLHelperInvPlus)));
            }

            /// <summary>
            /// Any binding or conversion failure throws out of this method, so no partly filled
            /// ledger is returned.
            /// </summary>
            internal General_Ledger MapLedger(object row)
            {
                General_Ledger ledger = new General_Ledger();
                ledger.head_name = ConvertTo<string>(GetMember(row, StringTable.Get(20874)));
                ledger.Debit = ConvertTo<decimal?>(InvokeConvert(StringTable.Get(28273), GetMember(row, StringTable.Get(28263))));
                ledger.Credit = ConvertTo<decimal?>(InvokeConvert(StringTable.Get(28273), GetMember(row, StringTable.Get(28270))));
                ledger.Trans_Date = ConvertTo<DateTime?>(InvokeConvert(StringTable.Get(28264), GetMember(row, StringTable.Get(28255))));
                ledger.head_id = ConvertTo<long?>(InvokeConvert(StringTable.Get(28248), GetMember(row, StringTable.Get(28224))));
                // Unlike head_id, the target here is non-nullable long, so a null from the
                // conversion step cannot be cast and throws.
                ledger.LedgerID = ConvertTo<long>(InvokeConvert(StringTable.Get(28248), GetMember(row, StringTable.Get(28232))));
                ledger.narration = ConvertTo<string>(GetMember(row, StringTable.Get(28222)));
                ledger.VOUCHER_NO = ConvertTo<string>(GetMember(row, StringTable.Get(28216)));
                return ledger;
            }

            /// <summary>
            /// Reads the entry's Date member, which MapLedger itself does not assign.
            /// </summary>
            internal DateTime? GetEntryDate(General_Ledger entry)
            {
                return entry.Date;
            }

            private static object GetMember(object target, string memberName)
            {
                CallSite<Func<CallSite, object, object>> site = MemberSites.GetOrAdd(memberName, name =>
                    CallSite<Func<CallSite, object, object>>.Create(
                        Binder.GetMember(CSharpBinderFlags.None, name, typeof(SQLHelperInvPlus),
                            new[] { CSharpArgumentInfo.Create(CSharpArgumentInfoFlags.None, null) })));
                return site.Target(site, target);
            }

            /// <summary>
            /// The Convert overload is picked at run time from the runtime type of value.
            /// </summary>
            private static object InvokeConvert(string methodName, object value)
            {
                CallSite<Func<CallSite, Type, object, object>> site = ConvertSites.GetOrAdd(methodName, name =>
                    CallSite<Func<CallSite, Type, object, object>>.Create(
                        Binder.InvokeMember(CSharpBinderFlags.None, name, null, typeof(SQLHelperInvPlus),
                            new[]
                            {
                                CSharpArgumentInfo.Create(CSharpArgumentInfoFlags.UseCompileTimeType | CSharpArgumentInfoFlags.IsStaticType, null),
                                CSharpArgumentInfo.Create(CSharpArgumentInfoFlags.None, null)
                            })));
                // typeof(Convert) is bound as a static type by the IsStaticType flag, so the call
                // resolves to a static method on System.Convert.
                return site.Target(site, typeof(Convert), value);
            }

            private static T ConvertTo<T>(object value)
            {
                CallSite<Func<CallSite, object, T>> site = ConversionSite<T>.Site;
                return site.Target(site, value);
            }
        }
    }
}
