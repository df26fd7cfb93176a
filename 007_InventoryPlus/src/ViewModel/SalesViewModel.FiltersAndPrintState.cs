/*
 * Nested helper classes of SalesViewModel that each hold one or two values in fields and expose
 * single-argument methods shaped as predicates or setters over lookup records such as units,
 * users, payment modes, ledgers and heads. Each method reads only what was stored on its instance,
 * so those fields must be assigned before the method is called. ReportState loads the sales bill
 * report layout under a shared lock and reuses a cached report unless a reload is asked for.
 * InvoicePrintState carries a bill's details for printing, stamping a watermark, sending email,
 * SMS and WhatsApp notices, and handing the details to a reward-points plugin.
 */
using Business.Data;
using static Business.Data.Constants;
using CsvHelper;
using DevExpress.Mvvm;
using DevExpress.Mvvm.DataAnnotations;
using DevExpress.Xpf.Core;
using DevExpress.Xpf.Grid;
using DevExpress.XtraPrinting;
using DevExpress.XtraReports.UI;
using InventoryPlus.GeneralSettings;
using InventoryPlus.Library;
using InventoryPlus.Service;
using InventoryPlusPlugIn;
using NLog;
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.ComponentModel.Composition;
using System.Data;
using System.Diagnostics;
using System.Linq;
using System.Windows.Threading;

namespace InventoryPlus.ViewModel
{
    public partial class SalesViewModel : BindableBase, IDisposable
    {
        private sealed partial class LedgerItemFilter
        {
            internal bool MatchesItemUom(Item_uom s)
            {
                // A null unit record and a missing Item.Item both turn into 0, so when both are
                // absent the test is 0 == 0 and returns true.
                return (s?.UomId ?? 0) == ((long)(Item.Item?.UomId ?? 0));
            }
        }

        private sealed class UnitTypeFilter
        {
            public Item_uom Uom;

            internal bool MatchesUnitType(Unit_type s)
            {
                // With no Uom set, only unit types whose UnitTypeID is 0 match.
                return s.UnitTypeID == (Uom?.UomId ?? 0);
            }
        }

        private sealed class ServiceLedgerFilter
        {
            public Service_Schedule serviceItm;

            internal bool MatchesServiceSchedule(Sales_Ledger s)
            {
                // Matches ledger rows for the service's item that either have no schedule row or
                // have one whose Item_Id is 0; a null serviceItm compares against item id 0.
                return s.ItemID == (serviceItm?.Item_Id ?? 0)
                    && (s.ServiceScheduleRow?.Item_Id ?? 0) == 0;
            }
        }

        private sealed class InvoiceRow
        {
            public Sales_header Header;

            internal bool MatchesHead(Heads s)
            {
                return s.ID == Header.Head_id;
            }

            /// <summary>
            /// Compares the user id with the invoice's BrokerageID as returned by
            /// LedgerValueReader.GetValue; MatchesSecondaryUser below does the same with
            /// transaction_performed_by.
            /// </summary>
            internal bool MatchesPrimaryUser(Users s)
            {
                long userId = s.Id;
                long? invoiceUserId = Header.BrokerageID;
                return userId == LedgerValueReader.GetValue(ref invoiceUserId);
            }

            internal bool MatchesSecondaryUser(Users s)
            {
                long userId = s.Id;
                long? invoiceUserId = Header.transaction_performed_by;
                return userId == LedgerValueReader.GetValue(ref invoiceUserId);
            }
        }

        private sealed class HeadLoyaltyUpdater
        {
            /// <summary>
            /// Balance written onto each head passed to ApplyLoyaltyToHead.
            /// </summary>
            public decimal loyalty_balance;

            internal void ApplyLoyaltyToHead(Heads s)
            {
                s.Loyalty_Balance = loyalty_balance;
            }
        }

        private sealed class PaymentModeFilter
        {
            public Sales_payment Payment;

            internal bool MatchesPaymentMode(Payment_mode s)
            {
                return s.Payment_mode_id == Payment.PaymentModeID;
            }
        }

        private sealed class LedgerUomFilter
        {
            public Sales_Ledger Ledger;

            internal bool MatchesLedgerUom(Item_uom s)
            {
                return (s?.UomId ?? 0) == Ledger.Unit_Id;
            }
        }

        private sealed class LoyaltyHeadUpdater
        {
            /// <summary>
            /// One balance is written both to a head's Loyalty_Balance and to a customer's
            /// MarketProfendAmt, so the two records get the same figure.
            /// </summary>
            public decimal loyalty_balance;

            internal void ApplyLoyaltyToHead(Heads s)
            {
                s.Loyalty_Balance = loyalty_balance;
            }

            internal void ApplyLoyaltyToHeadAgain(Heads s)
            {
                s.Loyalty_Balance = loyalty_balance;
            }

            internal void ApplyLoyaltyToCustomer(Customer_Master s)
            {
                s.MarketProfendAmt = loyalty_balance;
            }
        }

        private sealed class LoyaltyHeadUpdaterSecond
        {
            public decimal loyalty_balance;

            internal void ApplyLoyaltyToHead(Heads s)
            {
                s.Loyalty_Balance = loyalty_balance;
            }

            internal void ApplyLoyaltyToHeadAgain(Heads s)
            {
                s.Loyalty_Balance = loyalty_balance;
            }

            internal void ApplyLoyaltyToCustomer(Customer_Master s)
            {
                s.MarketProfendAmt = loyalty_balance;
            }
        }

        private sealed class LedgerFilter
        {
            /// <summary>
            /// One id serves both tests: against a payment's Pay_Mode_Id and against a bare ledger
            /// id.
            /// </summary>
            public long ledger;

            internal bool MatchesPaymentLedger(Sales_payment s)
            {
                return s.Pay_Mode_Id == ledger;
            }

            internal bool MatchesLedgerId(long s)
            {
                return s == ledger;
            }
        }

        private sealed class HeadChangeFilter
        {
            public Heads NewData;

            internal bool MatchesHeadChange(Heads s)
            {
                // Both the ID and the current environment's CustomerKey must agree, so a head with
                // the same ID under another customer key is not matched.
                return s.ID == NewData.ID
                    && s.CustomerKey == EnvironmentData.Instance.CustomerKey;
            }
        }

        private sealed class ReportState
        {
            public bool needReload;
            public SalesViewModel Owner;

            internal void LoadSalesBillReport()
            {
                // The cached report and the readiness flag are static members of SalesViewModel,
                // shared by every instance, so reading and refilling them happen under one lock.
                lock (_staticReportLock)
                {
                    // Unless needReload is set, a report already built is reused and its stored
                    // readiness flag is copied into hasBundles without reading the layout again.
                    if (!needReload && _cachedSalesBillReport != null)
                    {
                        Owner.BillReport = _cachedSalesBillReport;
                        Owner.hasBundles = isReportCacheReady;
                        return;
                    }
                    try
                    {
                        // The layout stream is chosen by the current user's spmr_id, kept on
                        // Owner, and loaded into a fresh report.
                        Owner.PrintStream = Library.Utility.Instance.GetReportStream(EnvironmentData.Instance.CurrentUser.spmr_id);
                        XtraReport DefaultReport = Library.Utility.Instance.CreateReportForPrint(EnvironmentData.Instance.CurrentUser.spmr_id);
                        StaticHolder356.LoadLayout(DefaultReport, Owner.PrintStream);
                        // The stream's bytes are decoded as UTF-8 text and searched for resource
                        // string 92402; whether it is found becomes the readiness flag stored with
                        // the cache.
                        bool cacheReady = BranchComparer.Contains(System.Text.Encoding.UTF8.GetString(StaticHolder464.ToArray(Owner.PrintStream)), ResourceTable.GetString(92402));
                        // Report and flag are stored together inside the lock, so a later caller
                        // never sees a new report paired with an old flag.
                        _cachedSalesBillReport = DefaultReport;
                        isReportCacheReady = cacheReady;
                        Owner.BillReport = _cachedSalesBillReport;
                        Owner.hasBundles = isReportCacheReady;
                    }
                    catch (Exception ex)
                    {
                        // The error is logged and rethrown; the cache is left as it was, so the
                        // next call tries the load again.
                        logger.Error(ex, EmailUtility.GetUnhandledExceptionLogDetails(ex));
                        throw;
                    }
                }
            }
        }

        private sealed partial class InvoicePrintState
        {
            public SalesViewModel Owner;
            public List<PrintSales_Bill> billdetails;
            public string PaperType;
            public PrintDocumentEventHandler PrintHandler;
            public Func<Reports_Info, bool> ReportInfoFilter;
            public Func<Reports_Info, bool> ReportInfoFilterAlt;

            internal void PrintWithWatermark(object sender, PrintDocumentEventArgs e)
            {
                bool showIdAsWatermark = PropertySettings.Instance.DisplayTextAsWaterMark;
                // With the setting on, the watermark text is the bill's transaction id. Otherwise
                // a fixed resource string is used, but only when the id
                // text is not empty.
                if (showIdAsWatermark)
                {
                    // spmr_id is passed together with the watermark text; FirstOrDefault takes the
                    // first bill in the list.
                    Library.Utility.Instance.ApplyWatermark((PrintingSystemBase)sender, EnvironmentData.Instance.CurrentUser.spmr_id, Convert.ToString(billdetails.FirstOrDefault().TxnId));
                    return;
                }
                if (!string.IsNullOrEmpty(Convert.ToString(billdetails.FirstOrDefault().TxnId)))
                    Library.Utility.Instance.ApplyWatermark((PrintingSystemBase)sender, EnvironmentData.Instance.CurrentUser.spmr_id, ResourceTable.GetString(92363));
            }

            internal void SendBillNotifications()
            {
                try
                {
                    var EmailSetting = ServiceFactory.MasterData.GetEmailSettings(false);
                    var SMSSetting = ServiceFactory.MasterData.GetSMSSettings(false);
                    // Email needs both the SendEmail option on the view model and Notifyemail set
                    // to 1 in the email settings.
                    if (Owner.SendEmail)
                    {
                        if (EmailSetting != null && EmailSetting.Notifyemail == 1)
                        {
                            Library.EmailUtility.SendSalesEmail(Owner.BillReport, billdetails.FirstOrDefault());
                        }
                    }
                    // SMS goes out only for a new bill; an edited bill (IsEdit true) sends none,
                    // while the email branch above has no such check.
                    if (Owner.IsEdit == false && Owner.SendSMS && SMSSetting != null && SMSSetting.Notifysms == 1)
                    {
                        Library.SMSUtility.SendSalesSMS(billdetails.FirstOrDefault());
                    }
                    // WhatsApp goes out through the invoice-cancel add-on (SecondaryPlugin) when it
                    // is present and enabled; it does not depend on the SendEmail or SendSMS flags.
                    if (Owner.isSecondaryPluginEnabled && Owner.SecondaryPlugin != null)
                        Library.WhatsAppUtility.SendSales(Owner.SecondaryPlugin, Owner.BillReport, billdetails.FirstOrDefault());
                }
                catch (Exception exe)
                {
                    // All three notices share one try block, so a failure in email skips SMS and
                    // WhatsApp; the error is logged and not passed on to the caller.
                    logger.Error(exe);
                }
            }

            internal void ApplyVisualPlugin()
            {
                try
                {
                    // Takes the first loaded plugin that declares the RewardPoints type, and uses
                    // it only if its membership level is licensed.
                    var pluginType = App.Plugins.Where(s => s.PluginTypes.Any(ex => ex == PluginType.RewardPoints)).FirstOrDefault();
                    if (pluginType != null && LicenseManager.CanUseFeature((MembershipType)pluginType.Membership))
                    {
                        // Bill details are fetched from Owner only when none were supplied, and
                        // the fetched list is kept on this instance.
                        if (billdetails == null)
                            billdetails = Owner.getBillDetails();

                        pluginType.CallPlUGINHandler(this.billdetails);
                    }
                }
                catch (Exception exe)
                {
                    // Plugin failures are logged at Debug level and swallowed, so they never
                    // interrupt the sale.
                    logger.Debug(exe);
                }
            }
        }
    }
}
