/*
 * Shares the current invoice through the first plugin that offers an email service, after a
 * license check on that plugin's membership. ShareInvoice caches the bill details, picks or reuses
 * a layout stream, builds the bill report once, exports it in a plugin-chosen format, and builds a
 * file name from a plugin template or a fallback pattern. Plugin members are read and invoked by
 * late binding through the two static helpers. The remaining predicates compare lookup rows
 * against PaperType, a held ledger row, or a held amount.
 */
using Business.Data;
using static Business.Data.Constants;
using DevExpress.Mvvm;
using InventoryPlus.Library;
using InventoryPlusPlugIn;
using Microsoft.CSharp.RuntimeBinder;
using NLog;
using System;
using System.Collections.Generic;
using System.Dynamic;
using System.IO;
using System.Linq;
using System.Runtime.CompilerServices;
using Binder = Microsoft.CSharp.RuntimeBinder.Binder;

namespace InventoryPlus.ViewModel
{
  public partial class SalesViewModel : BindableBase, IDisposable
  {
    private sealed partial class InvoicePrintState
    {
      internal void ShareInvoice()
      {
        try
        {
          // Only the first matching plugin is used; when none exists, or the license check fails,
          // the method returns without logging.
          IVisualPlugin plugin = App.Plugins.Where(s => s.PluginTypes.Exists(ex => ex == PluginType.EmailService)).FirstOrDefault();
          if (plugin == null)
            return;
          if (!LicenseManager.CanUseFeature((MembershipType)plugin.Membership))
            return;

          // Bill details are fetched once and kept on this state object for later calls.
          if (billdetails == null)
          {
            billdetails = Owner.getBillDetails();
          }

          object pluginObject = plugin.GetPluginObjectInstance;
          PaperType = (string)ReadPluginMember(pluginObject, ResourceTable.GetString(92369));

          // A layout is chosen only while PreviewStream is still null. A template matching
          // PaperType wins, and BillReport is cleared so the block at 53 rebuilds it from the new
          // layout. Otherwise PrintStream is reused. The filter delegate is created lazily and
          // cached in ReportInfoFilter.
          if (Owner.PreviewStream == null && !string.IsNullOrEmpty(PaperType) && Owner.InvoiceTemplateColl != null
              && Owner.InvoiceTemplateColl.Count(ReportInfoFilter ?? (ReportInfoFilter = MatchesPaperTypeIgnoreCase)) > 0)
          {
            // The lookup here uses the same case-insensitive match as the count above.
            Owner.PreviewStream = Utility.Instance.GetReportStream(Owner.InvoiceTemplateColl.Where(ReportInfoFilter ?? (ReportInfoFilter = MatchesPaperTypeIgnoreCase)).FirstOrDefault().ReportId);
            Owner.BillReport = null;
          }
          else if (Owner.PreviewStream == null)
          {
            Owner.PreviewStream = Owner.PrintStream;
          }

          if (Owner.BillReport == null)
          {
            Owner.BillReport = Utility.Instance.CreateReportForPrint(App.CurrentSession.Company.CompanyId);
            // Order matters: the layout must be loaded before the data source is set, and
            // CreateDocument runs last so the document is rendered with the bill data.
            Owner.BillReport.LoadLayout(Owner.PreviewStream);
            Owner.BillReport.DataSource = billdetails;
            Owner.BillReport.CreateDocument();
          }

          string format = (string)ReadPluginMember(pluginObject, ResourceTable.GetString(92383));
          string fileName = (string)ReadPluginMember(pluginObject, ResourceTable.GetString(91946));
          // An empty bill list leaves bill null, so the dereferences below throw. The catch at the
          // end then ends the share.
          PrintSales_Bill bill = billdetails.FirstOrDefault();

          if (string.IsNullOrEmpty(fileName))
          {
            string separator = ResourceTable.GetString(91953);
            // Fallback name: parts are joined by the separator, but the user name and net amount
            // are appended back to back with no separator between them.
            fileName = string.Concat(new string[]
            {
              bill.T_No.ToString(),
              separator,
              bill.InvNumber.Replace(ResourceTable.GetString(91959), ResourceTable.GetString(91957)),
              separator,
              bill.BillScanId.Replace(ResourceTable.GetString(91959), ResourceTable.GetString(91957)),
              separator,
              App.CurrentSession.User.UserName,
              bill.NetAmount.ToString()
            });
          }
          else
          {
            // Each placeholder is replaced in sequence. A null BillDate falls back to the current
            // time, and the Replace calls see each other's output in order.
            fileName = fileName
              .Replace(ResourceTable.GetString(91963), bill.T_No.ToString())
              .Replace(ResourceTable.GetString(91906), bill.InvNumber.Replace(ResourceTable.GetString(91959), ResourceTable.GetString(91957)))
              .Replace(ResourceTable.GetString(91919), bill.BillScanId.Replace(ResourceTable.GetString(91959), ResourceTable.GetString(91957)))
              .Replace(ResourceTable.GetString(91929), App.CurrentSession.User.UserName + bill.NetAmount.ToString())
              .Replace(ResourceTable.GetString(92005), bill.BillDate.GetValueOrDefault(DateTime.Now).ToShortDateString())
              .Replace(ResourceTable.GetString(92018), bill.BillDate.GetValueOrDefault(DateTime.Now).Date.ToString(ResourceTable.GetString(92027)))
              .Replace(ResourceTable.GetString(91968), bill.BillDate.GetValueOrDefault(DateTime.Now).ToString(ResourceTable.GetString(91977)))
              .Replace(ResourceTable.GetString(91984), App.CurrentSession.User.Branch.BranchName)
              .Replace(ResourceTable.GetString(91992), Owner.SalesType == ResourceTable.GetString(92069) ? ResourceTable.GetString(92076) : ResourceTable.GetString(92075));
          }

          MemoryStream stream = new MemoryStream();
          // The three checks are independent. A format matching none of them leaves the stream
          // empty and the name without an extension, but the plugin is still called. A null format
          // throws into the catch.
          if (format.ToLower() == ResourceTable.GetString(92087))
          {
            Owner.BillReport.ExportToPdf(stream, null);
            fileName = fileName + ResourceTable.GetString(92091);
          }
          if (format.ToLower() == ResourceTable.GetString(92094))
          {
            Owner.BillReport.ExportToXlsx(stream, null);
            fileName = fileName + ResourceTable.GetString(92034);
          }
          if (format.ToLower() == ResourceTable.GetString(92037))
          {
            Owner.BillReport.ExportToDocx(stream, null);
            fileName = fileName + ResourceTable.GetString(92040);
          }

          // An ExpandoObject lets the plugin read these keys as dynamic members.
          IDictionary<string, object> context = new ExpandoObject();
          context[ResourceTable.GetString(92050)] = stream;
          context[ResourceTable.GetString(92054)] = fileName;
          // The plugin's own member value is sent back under the same name.
          context[ResourceTable.GetString(92061)] = ReadPluginMember(pluginObject, ResourceTable.GetString(92061));

          CallPluginMethod(plugin, ResourceTable.GetString(92128), context);
        }
        catch (Exception es)
        {
          // All failures are logged here, so ShareInvoice never throws to its caller.
          logger.Error(es, es.GetValidationExceptions());
        }
      }

      /// <summary>
      /// Lower-cases both sides. PaperType is non-empty here because of the check at 41.
      /// </summary>
      internal bool MatchesPaperTypeIgnoreCase(Reports_Info s)
      {
        return s.GetValue.ToLower() == PaperType.ToLower();
      }

      internal bool MatchesPaperType(Reports_Info s)
      {
        return s.GetValue == PaperType;
      }

      /// <summary>
      /// Performs a late-bound member get, as `dynamic` would, in the context of SalesViewModel. A
      /// missing member raises RuntimeBinderException.
      /// </summary>
      private static object ReadPluginMember(object target, string name)
      {
        CallSite<Func<CallSite, object, object>> site = CallSite<Func<CallSite, object, object>>.Create(
          Binder.GetMember(CSharpBinderFlags.None, name, typeof(SalesViewModel),
            new[] { CSharpArgumentInfo.Create(CSharpArgumentInfoFlags.None, null) }));
        return site.Target(site, target);
      }

      /// <summary>
      /// The plugin is bound by its static type and the argument dynamically. The return value is
      /// discarded.
      /// </summary>
      private static void CallPluginMethod(IVisualPlugin plugin, string name, object argument)
      {
        CallSite<Action<CallSite, IVisualPlugin, object>> site = CallSite<Action<CallSite, IVisualPlugin, object>>.Create(
          Binder.InvokeMember(CSharpBinderFlags.ResultDiscarded, name, null, typeof(SalesViewModel),
            new[]
            {
              CSharpArgumentInfo.Create(CSharpArgumentInfoFlags.UseCompileTimeType, null),
              CSharpArgumentInfo.Create(CSharpArgumentInfoFlags.None, null)
            }));
        site.Target(site, plugin, argument);
      }
    }

    private sealed class LedgerRow
    {
      public Sales_Ledger Ledger2;

      /// <summary>
      /// Ledger2 must be set before these predicates are used, or they throw.
      /// </summary>
      internal bool MatchesUnitType(Unit_type s)
      {
        return s.UnitTypeId == Ledger2.UnitTypeId;
      }

      internal bool MatchesLocation(Locations s)
      {
        return s.LocationId == Ledger2.LocationId;
      }
    }

    private sealed partial class AmountFilter
    {
      public decimal Amount;

      /// <summary>
      /// True if any of the five amounts equals Amount. For example, with Amount 100, a row with
      /// PaidAmount 100 matches even if its TotalAmount is 250.
      /// </summary>
      internal bool MatchesAmount(Sales_Ledger s)
      {
        return s.TotalAmount == Amount
          || s.NetAmount == Amount
          || s.PaidAmount == Amount
          || s.BalanceAmount == Amount
          || s.GrandTotal == Amount;
      }
    }
  }
}
