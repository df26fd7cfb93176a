/*
 * Builds plain-text SMS messages for sales bills, receipts and work orders, and hands each to
 * SendSMS. SendSMS runs on a background task. On its first run it decides once whether a licensed
 * SMS plugin can be used, and it keeps that decision in static fields. After that, each message
 * goes either to that plugin or to an HTTP gateway in SendSMSIndia, which builds a query-string
 * URL from the stored SMS settings.
 */
#region Using

using System;
using System.Linq;
using InventoryPlus.Service;
using Business.Data;
using NLog;
using System.Threading.Tasks;

using Logger = global::NLog.Logger;
using DevExpress.Xpf.Core.ServerMode;
using System.Runtime.CompilerServices;
using Microsoft.CSharp.RuntimeBinder;
using InventoryPlus.GeneralSettings;
using InventoryPlusPlugIn;


#endregion Using

namespace InventoryPlus.Library
{
    public static class SMSUtility
    {
        private static Logger _logger = LogManager.GetCurrentClassLogger();
        /// <summary>
        /// Tri-state cache: null means not yet checked, true means the licensed plugin sends, and
        /// false means messages go to the HTTP gateway. It is set once and reused for the rest of
        /// the process.
        /// </summary>
        private static bool? _canSendSMS;
        /// <summary>
        /// The plugin found during the first check. It is only used while _canSendSMS is true.
        /// </summary>
        private static IVisualPlugin myVisualPlugIn;

        public static void SendSalesSMS(PrintSales_Bill billdetail)
        {
            // The number must have at least six characters. Shorter or missing numbers send
            // nothing.
            if (billdetail != null && billdetail.Cash_Party != null && billdetail.Cash_Party.MobileNo != null && billdetail.Cash_Party.MobileNo.Length > 5)
            {
                SMS_Settings setting = ServiceFactory.MasterData.GetSMSSettings(false);
                var billedamount = billdetail.NettTotal ?? 0;
                // NettTotal null counts as 0. The currency-formatted amount and the balance share
                // the Amount field, split by a line break.
                string msgToCustomer = string.Concat(billedamount.Currency(Utility.Currency), Environment.NewLine, "Balance :", billdetail.Balance);
                // For an unpaid bill the Amount line is left blank rather than showing a total.
                if (!billdetail.HadPaid)
                {
                    msgToCustomer = "";
                }
                string message = setting.CompanyName + Environment.NewLine
                                                                 + "Bill No : " + billdetail.Bill_No.ToString()
                            + Environment.NewLine + "Date : " + billdetail.Date.ToString("dd/MM/yyyy")
                            + Environment.NewLine + "Amount : " + msgToCustomer
                            + Environment.NewLine + "Thank you! " + billdetail.Cash_Party.PartyName + ", Visit us again!";

                SendSMS(message, billdetail.Cash_Party.MobileNo);
            }

        }

        /// <summary>
        /// The amount arrives as an already formatted string and goes into the text unchanged.
        /// </summary>
        public static void SendReceipt(string amount, Heads head)
        {
            if (head != null && head.MobileNoForSMS != null && head.MobileNoForSMS.Length > 5)
            {
                SMS_Settings setting = ServiceFactory.MasterData.GetSMSSettings(false);
                string message = setting.CompanyName + Environment.NewLine
                            + "Amount : " + amount + Environment.NewLine + "Head : " + head.HeadName
                            + Environment.NewLine + "Date : " + Utility.UTCDateTime.ToString("dd/MM/yyyy")
                             + Environment.NewLine + "Time : " + Utility.UTCDateTime.ToString("hh:mm:ss tt")
                            + Environment.NewLine + "Thank you! " + head.HeadName + ", Visit us again!";
                SendSMS(message, head.MobileNoForSMS);
            }

        }

        public static void SendWOSMS(WorkOrder_Settings WorkOrderSettings, PrintWorkOrderDetails billdetail)
        {
            // Here a five-character number is enough, unlike the six-character minimum in the
            // sales and receipt methods.
            if (billdetail == null || string.IsNullOrEmpty(billdetail.Party_Details.MobileNo) || billdetail.Party_Details.MobileNo.Length < 5) return;
            SMS_Settings setting = ServiceFactory.MasterData.GetSMSSettings(false);
            string message = PropertySettings.Instance.ItemLabel + Environment.NewLine
                        + "Date : " + billdetail.Order_Date.ToString("dd/MM/yyyy") + Environment.NewLine
                        + "Order No : " + billdetail.Work_Order_No.ToString() + Environment.NewLine
                        + "Worker/Technician : " + billdetail.LedgerCaption + Environment.NewLine
                        + "OrderStatus : " + billdetail.OrderStatus + Environment.NewLine
                        + "Thank you! " + billdetail.Party_Details.MobileNo + ", Visit us again!";
            SendSMS(message, billdetail.Party_Details.MobileNo);
        }

        public static void SendSMS(string message, string mobileNos)
        {
            // The call returns at once. Sending, the plugin lookup and the blocking HTTP request
            // all happen on a pool thread, so the caller never sees the result.
            Task.Factory.StartNew(obj =>
            {
                try
                {
                    // Only the first call does the lookup and license check. Setting false first
                    // means a failed or unlicensed lookup leaves the gateway route in place.
                    if (_canSendSMS == null)
                    {
                        _canSendSMS = false;
                        // Logged only during the first check, not for later messages.
                        _logger.Debug("Sending SMS to : " + mobileNos);
                        // Takes the first loaded plugin that lists the SMS-send type.
                        myVisualPlugIn = App.Plugins.Where(s => s.PluginTypes.Exists(ex => ex == PluginType.ISMSSendPlugin)).FirstOrDefault();

                        if (myVisualPlugIn != null)
                        {
                            if (LicenseManager.CanUseFeature((Business.Data.Constants.MembershipType)myVisualPlugIn.Membership))
                                _canSendSMS = true;
                            else
                            {
                                _logger.Debug("SMS Plugin cannot be used. This license doesn't support SMS");
                            }

                        }
                        else
                        {
                            _logger.Debug("SMS Plugin not installed");
                        }
                    }

                    if (_canSendSMS == true)
                    {
                        if (myVisualPlugIn != null)
                        {
                            myVisualPlugIn.SendSMS(mobileNos, message);
                        }
                    }
                    else
                    {
                        // Reached when no plugin was found or its membership level is not
                        // licensed.
                        SendSMSIndia(message, mobileNos);
                    }
                }
                catch { }
            }, null);
        }
        public static void SendAmazonSMS(string message, string mobileNos)
        {

        }

        public static void SendSMSIndia(string message, string mobileNos)
        {
            try
            {
                SMS_Settings setting = ServiceFactory.MasterData.GetSMSSettings(false);
                // Every value is percent-encoded before it goes into the query. The gateway base
                // comes from the SmsGatewayUrl app setting, with a built-in default when that
                // setting is absent.
                var apiUrlMessage = string.Format((System.Configuration.ConfigurationManager.AppSettings["SmsGatewayUrl"] ?? "http://127.0.0.1/sms-gateway/api/v1/push") + "?apikey={0}&mobile={1}&sender={2}&to={3}&message={4}",
                                                   EncodeQueryValue(setting.SMS_Key), EncodeQueryValue(setting.SMS_From), EncodeQueryValue(setting.SenderId),
                                                   EncodeQueryValue(mobileNos), EncodeQueryValue(message));
                // .Result blocks until the response arrives. This is acceptable because SendSMS
                // already runs it off the caller's thread.
                var apiResp = Utility.Instance.FetchTextAsync(apiUrlMessage, "").Result;
                _logger.Debug(apiResp);
            }
            catch (Exception ex)
            {
                _logger.Debug(ex);
            }
        }

        private static string EncodeQueryValue(object value)
        {
            // A null value becomes an empty string. Spaces, colons and line breaks are escaped, so
            // "Bill No : 12" becomes "Bill%20No%20%3A%2012".
            return Uri.EscapeDataString(Convert.ToString(value) ?? string.Empty);
        }
    }


}
