/*
 * Builds one section of a GST export: it fetches records for the date range in the window's two
 * date fields and turns each record into a fixed 15-column row for WriteByFormat. Each record is
 * read only through the C# runtime binder. ReadMember, InvokeStatic, InvokeWithText and InvokeOwn
 * each build a dynamic call site whose member name comes from a resource string. They share one
 * static cache of call sites, so each member name is bound once per process and reused for every
 * later record.
 */
using System;
using System.Collections.Generic;
using System.Text;
using System.Windows;
using System.Windows.Controls;
using DevExpress.Xpf.Core;
using System.IO;
using Microsoft.Win32;
using CsvHelper;
using System.Windows.Forms;
using System.Runtime.CompilerServices;
using Microsoft.CSharp.RuntimeBinder;


using LocalResources;
using Common;

namespace InventoryPlus.Views.Others
{
    public partial class GSTExtract : ThemedWindow
    {
        /// <summary>
        /// Shared by all windows of this class. Keys carry a kind prefix plus the member name, so a
        /// key always maps to one delegate signature.
        /// </summary>
        private static readonly Dictionary<string, CallSite> gstDynamicSites = new Dictionary<string, CallSite>();

        void ExportCdnrSection()
        {
            // The same resource string selects the data here and names the output at the
            // WriteByFormat call. If the call returns null, the method exits without writing
            // anything.
            dynamic data = ViewModel2.GSTExtract(ControlReader.GetValue(txtFromDate), ControlReader.GetValue(txtToDate), ResourceTable.GetString(12805));

            if (data != null)
            {
                // Fifteen headers, one for each slot of the row array built below. Adding a column
                // means changing both lists in step.
                string[] headers =
                {
                    ResourceTable.GetString(12808),
                    ResourceTable.GetString(12897),
                    ResourceTable.GetString(12915),
                    ResourceTable.GetString(12876),
                    ResourceTable.GetString(12975),
                    ResourceTable.GetString(12932),
                    ResourceTable.GetString(13027),
                    ResourceTable.GetString(13037),
                    ResourceTable.GetString(13001),
                    ResourceTable.GetString(13017),
                    ResourceTable.GetString(12599),
                    ResourceTable.GetString(12558),
                    ResourceTable.GetString(12561),
                    ResourceTable.GetString(12643),
                    ResourceTable.GetString(12655),
                };

                // The dynamic result is cast to IEnumerable<object>, and the lambda is called once
                // per item to build its row. That cast fails at runtime if the data cannot be
                // converted.
                WriteByFormat(ResourceTable.GetString(12805), headers, (IEnumerable<object>)data, new Func<object, object[]>(item =>
                {
                    // Each amount stays zero when its source member is missing or not positive.
                    decimal firstAmount = 0, secondAmount = 0, thirdAmount = 0, fourthAmount = 0;

                    // Converted without a null check, unlike the amounts below.
                    DateTime documentDate = InvokeStatic(typeof(Convert), ResourceTable.GetString(18610), ReadMember(item, ResourceTable.GetString(18623)));

                    if (ReadMember(item, ResourceTable.GetString(18567)) != null)
                        firstAmount = InvokeStatic(typeof(Convert), ResourceTable.GetString(18572), ReadMember(item, ResourceTable.GetString(18567)));

                    // The amount checks run in order and later assignments win. If both this
                    // member and the one checked next are positive, the sum set here is replaced.
                    // With 100 plus 18 here and 50 next, secondAmount ends as 50, not 118.
                    if (ReadMember(item, ResourceTable.GetString(18586)) > 0)
                        secondAmount = InvokeStatic(typeof(Convert), ResourceTable.GetString(18572), ReadMember(item, ResourceTable.GetString(18586)) + ReadMember(item, ResourceTable.GetString(18657)));

                    if (ReadMember(item, ResourceTable.GetString(18669)) > 0)
                        secondAmount = InvokeStatic(typeof(Convert), ResourceTable.GetString(18572), ReadMember(item, ResourceTable.GetString(18669)));

                    // This is a fallback only. It is read just when neither earlier check set
                    // secondAmount.
                    if (secondAmount == decimal.Zero && ReadMember(item, ResourceTable.GetString(18687)) > 0)
                        secondAmount = InvokeStatic(typeof(Convert), ResourceTable.GetString(18572), ReadMember(item, ResourceTable.GetString(18687)));

                    if (ReadMember(item, ResourceTable.GetString(18636)) > 0)
                        fourthAmount = InvokeStatic(typeof(Convert), ResourceTable.GetString(18572), ReadMember(item, ResourceTable.GetString(18636)));

                    if (ReadMember(item, ResourceTable.GetString(18647)) > 0)
                        thirdAmount = InvokeStatic(typeof(Convert), ResourceTable.GetString(18572), ReadMember(item, ResourceTable.GetString(18647)));

                    // Slots follow the header order. Unfilled optional text slots are set to ""
                    // rather than left null.
                    object[] row = new object[15];
                    row[0] = ReadMember(item, ResourceTable.GetString(18211));
                    row[1] = ReadMember(item, ResourceTable.GetString(18223));

                    // A static string method, named by a resource string, is called on the member
                    // value. When it yields false the raw value is copied; otherwise the slot is
                    // left empty.
                    if (!InvokeStatic(typeof(string), ResourceTable.GetString(18225), ReadMember(item, ResourceTable.GetString(18179))))
                        row[2] = ReadMember(item, ResourceTable.GetString(18179));
                    else
                        row[2] = "";

                    if (!InvokeStatic(typeof(string), ResourceTable.GetString(18225), ReadMember(item, ResourceTable.GetString(18191))))
                        row[3] = InvokeWithText(InvokeStatic(typeof(Convert), ResourceTable.GetString(18610), ReadMember(item, ResourceTable.GetString(18191))), ResourceTable.GetString(18203), ResourceTable.GetString(18274));
                    else
                        row[3] = "";

                    // The company-based prefix is computed again for every row and put in front of
                    // the record's member value.
                    string prefix = DateStringFormatter.Format(SessionState.Current.Company);
                    row[4] = prefix + ReadMember(item, ResourceTable.GetString(18286));
                    row[5] = documentDate.ToString(ResourceTable.GetString(18274));
                    row[6] = ResourceTable.GetString(18294);
                    row[7] = ResourceTable.GetString(18292);
                    // This calls a method on this window instance, chosen by a resource name, with
                    // the record's member value as its argument.
                    row[8] = InvokeOwn(ResourceTable.GetString(18244), ReadMember(item, ResourceTable.GetString(18259)));
                    row[9] = firstAmount;
                    row[10] = "";
                    row[11] = secondAmount;
                    row[12] = thirdAmount;
                    row[13] = fourthAmount;
                    row[14] = ResourceTable.GetString(18261);
                    return row;
                }), null);
            }
        }

        /// <summary>
        /// Lookup and insertion happen under one lock. Two threads therefore cannot both miss and
        /// then call Add for the same key, which would throw. The binder factory runs only on the
        /// first miss for each key.
        /// </summary>
        private static CallSite<T> GetGstSite<T>(string key, Func<CallSiteBinder> createBinder) where T : class
        {
            lock (gstDynamicSites)
            {
                CallSite site;
                if (!gstDynamicSites.TryGetValue(key, out site))
                {
                    site = CallSite<T>.Create(createBinder());
                    gstDynamicSites.Add(key, site);
                }
                return (CallSite<T>)site;
            }
        }

        private static dynamic ReadMember(object target, string name)
        {
            // Binds a property or field read by name, in the accessibility context of GSTExtract.
            var site = GetGstSite<Func<CallSite, object, object>>("get:" + name, () =>
                Microsoft.CSharp.RuntimeBinder.Binder.GetMember(CSharpBinderFlags.None, name, typeof(GSTExtract),
                    new[] { CSharpArgumentInfo.Create(CSharpArgumentInfoFlags.None, null) }));
            return site.Target(site, target);
        }

        private static dynamic InvokeStatic(Type type, string name, object argument)
        {
            // IsStaticType makes the binder treat the Type argument as the static receiver. The
            // type's full name is part of the key, so equal method names on different types get
            // separate sites.
            var site = GetGstSite<Func<CallSite, Type, object, object>>("static:" + type.FullName + ":" + name, () =>
                Microsoft.CSharp.RuntimeBinder.Binder.InvokeMember(CSharpBinderFlags.None, name, null, typeof(GSTExtract),
                    new[]
                    {
                        CSharpArgumentInfo.Create(CSharpArgumentInfoFlags.UseCompileTimeType | CSharpArgumentInfoFlags.IsStaticType, null),
                        CSharpArgumentInfo.Create(CSharpArgumentInfoFlags.None, null)
                    }));
            return site.Target(site, type, argument);
        }

        private static dynamic InvokeWithText(object target, string name, string argument)
        {
            // The receiver is bound by its runtime type. UseCompileTimeType keeps the argument
            // typed as string during overload resolution.
            var site = GetGstSite<Func<CallSite, object, string, object>>("text:" + name, () =>
                Microsoft.CSharp.RuntimeBinder.Binder.InvokeMember(CSharpBinderFlags.None, name, null, typeof(GSTExtract),
                    new[]
                    {
                        CSharpArgumentInfo.Create(CSharpArgumentInfoFlags.None, null),
                        CSharpArgumentInfo.Create(CSharpArgumentInfoFlags.UseCompileTimeType, null)
                    }));
            return site.Target(site, target, argument);
        }

        private dynamic InvokeOwn(string name, object argument)
        {
            // InvokeSimpleName binds the name as a call on this instance. Because the context is
            // GSTExtract, private methods of this class can be reached.
            var site = GetGstSite<Func<CallSite, GSTExtract, object, object>>("own:" + name, () =>
                Microsoft.CSharp.RuntimeBinder.Binder.InvokeMember(CSharpBinderFlags.InvokeSimpleName, name, null, typeof(GSTExtract),
                    new[]
                    {
                        CSharpArgumentInfo.Create(CSharpArgumentInfoFlags.UseCompileTimeType, null),
                        CSharpArgumentInfo.Create(CSharpArgumentInfoFlags.None, null)
                    }));
            return site.Target(site, this, argument);
        }
    }
}
