/*
 * Builds outgoing sales, receipt, work-order and scheduled-report messages, each with a report or
 * stream as its payload. SendSales reads its text templates and an output format from a plugin
 * object by late-bound member access, then fills bill details into the message and caption. It
 * renders the report into a memory stream in the format that setting selects, fills an object from
 * ReportContextFactory and hands it to the plugin through a dynamically invoked member.
 * SendReceipt, SendWO and SendSchedule instead build a subject and body from settings and session
 * values, rewind a stream into a single attachment and pass it to SendEmail. Every sender returns
 * early when its recipient is null or empty, and the late-bound call sites are created on first
 * use and cached in DynamicCallSites for all later calls.
 */
using System;
using System.Collections.Generic;
using System.IO;
using System.Net.Mail;
using System.Runtime.CompilerServices;
using Business.Data;
using DevExpress.XtraReports.UI;
using InventoryPlus.GeneralSettings;
using InventoryPlus.Service;
using InventoryPlusPlugIn;
using Microsoft.CSharp.RuntimeBinder;
using NLog;

namespace InventoryPlus.Library
{
    /// <summary>
    /// It contains all whatsapp send operations.
    /// </summary>
    public static partial class WhatsAppUtility
    {
        /// <summary>
        /// Log this message please.
        /// </summary>
        private static Logger logger = NLog.LogManager.GetCurrentClassLogger();

        /// <summary>
        /// Sends a sales bill through the plugin; the steps run in a fixed order because the
        /// caption and message must be complete before they are copied onto the outgoing data
        /// object.
        /// </summary>
        public static void SendSales(IVisualPlugin whatsAppMsg, XtraReport report, PrintSales_Bill billdetail)
        {
            // The recipient comes from the bill; a null or empty value returns before any call
            // site, stream or report export is created.
            string mobile = InstanceHolder2082.aqie(billdetail);
            if (string.IsNullOrEmpty(mobile))
            {
                return;
            }

            decimal? billAmount = InstanceHolder1712.aqfi(billdetail);
            // A missing bill amount is treated as zero, so the formatted amount text never fails
            // on null.
            decimal amount = billAmount.GetValueOrDefault(decimal.Zero);
            string amountText = "";
            // amountText stays empty unless this check passes; AppendBillDetails still appends its
            // label, followed by an empty value.
            if (InstanceHolder1732.aqfm(billdetail))
            {
                amountText = StaticHolder457.acfc(ref amount, Utility.Currency) + ResourceTable.GetString(251262) + InstanceHolder1722.aqfk(billdetail);
            }

            // Each call site is built once and then reused from its static field, so only the
            // first call pays the binding cost.
            if (DynamicCallSites.MessageTextSite == null)
            {
                DynamicCallSites.MessageTextSite = CreateConvertSite();
            }
            if (DynamicCallSites.MessageValueSite == null)
            {
                DynamicCallSites.MessageValueSite = CreateGetSite(ResourceTable.GetString(251260));
            }
            // Reads the plugin member named by resource 251260 and converts it to string; if the
            // member is missing or not convertible, the binder throws RuntimeBinderException at
            // this point.
            string format = DynamicCallSites.MessageTextSite.Target(DynamicCallSites.MessageTextSite, DynamicCallSites.MessageValueSite.Target(DynamicCallSites.MessageValueSite, whatsAppMsg));

            if (DynamicCallSites.ReceiptTextSite == null)
            {
                DynamicCallSites.ReceiptTextSite = CreateConvertSite();
            }
            if (DynamicCallSites.ReceiptValueSite == null)
            {
                DynamicCallSites.ReceiptValueSite = CreateGetSite(ResourceTable.GetString(251215));
            }
            string message = DynamicCallSites.ReceiptTextSite.Target(DynamicCallSites.ReceiptTextSite, DynamicCallSites.ReceiptValueSite.Target(DynamicCallSites.ReceiptValueSite, whatsAppMsg));

            // When the plugin supplies no message template, a fallback text is built from bill
            // fields and resource separators; that fallback does not include amountText.
            if (string.IsNullOrEmpty(message))
            {
                long billNumber = BillTicksProvider.amge(billdetail);
                message = billNumber.ToString()
                    + ResourceTable.GetString(251222)
                    + BillDateReader.ajlc(billdetail) + ResourceTable.GetString(251262) + ResourceTable.GetString(251220)
                    + ResourceTable.GetString(251222)
                    + SalesBillDateReader.amgg(billdetail) + ResourceTable.GetString(251262) + ResourceTable.GetString(251220)
                    + ResourceTable.GetString(251222)
                    + IdGenerator.agns(SessionState.Current)
                    + BillAmountDetail.amgi(billdetail).ToString();
            }
            else
            {
                // A non-empty template keeps its own text, and the labelled bill details are
                // appended after it.
                message = AppendBillDetails(message, billdetail, amountText);
            }

            if (DynamicCallSites.ScheduleTextSite == null)
            {
                DynamicCallSites.ScheduleTextSite = CreateConvertSite();
            }
            if (DynamicCallSites.ScheduleValueSite == null)
            {
                DynamicCallSites.ScheduleValueSite = CreateGetSite(ResourceTable.GetString(251372));
            }
            // The caption is read from the member named by resource 251372, the same name that is
            // later set on the outgoing data object.
            string caption = DynamicCallSites.ScheduleTextSite.Target(DynamicCallSites.ScheduleTextSite, DynamicCallSites.ScheduleValueSite.Target(DynamicCallSites.ScheduleValueSite, whatsAppMsg));

            // The stream is created before the format checks, so it is still attached to the data
            // object even when no format matches and nothing is written to it.
            MemoryStream memoryStream = new MemoryStream();
            // Bill details are appended to the caption in every case, even when the plugin's
            // caption is empty.
            caption = AppendBillDetails(caption, billdetail, amountText);

            // The normalized format is tested against three resource values in separate checks;
            // each match renders the report with a different printer and appends its own resource
            // suffix to the message.
            if (BranchNormalizer.aakw(format) == ResourceTable.GetString(251328))
            {
                ReportPrinterOne.ajio(report, memoryStream, null);
                message = message + ResourceTable.GetString(251332);
            }
            if (BranchNormalizer.aakw(format) == ResourceTable.GetString(251343))
            {
                ReportPrinterTwo.amgm(report, memoryStream, null);
                message = message + ResourceTable.GetString(251347);
            }
            if (BranchNormalizer.aakw(format) == ResourceTable.GetString(251350))
            {
                ReportPrinterThree.amgo(report, memoryStream, null);
                message = message + ResourceTable.GetString(251353);
            }

            // The data object that is sent to the plugin; all of its members are set by late
            // binding, so its type is not checked at compile time.
            object data = ReportContextFactory.ajwk();

            if (DynamicCallSites.StreamWriteSite == null)
            {
                // UseCompileTimeType makes the binder treat the value by its static type,
                // MemoryStream, rather than by its runtime type.
                DynamicCallSites.StreamWriteSite = CreateSetSite<MemoryStream>(ResourceTable.GetString(250915), CSharpArgumentInfoFlags.UseCompileTimeType);
            }
            DynamicCallSites.StreamWriteSite.Target(DynamicCallSites.StreamWriteSite, data, memoryStream);

            if (DynamicCallSites.BodySetSite == null)
            {
                DynamicCallSites.BodySetSite = CreateSetSite<string>(ResourceTable.GetString(250919), CSharpArgumentInfoFlags.UseCompileTimeType);
            }
            DynamicCallSites.BodySetSite.Target(DynamicCallSites.BodySetSite, data, message);

            if (DynamicCallSites.IndexGetSite == null)
            {
                // Despite its field name, this site sets the member named by resource 250926; the
                // value it writes is read from the plugin member of the same name.
                DynamicCallSites.IndexGetSite = CreateSetSite<object>(ResourceTable.GetString(250926), CSharpArgumentInfoFlags.None);
            }
            if (DynamicCallSites.ObjectValueSite == null)
            {
                DynamicCallSites.ObjectValueSite = CreateGetSite(ResourceTable.GetString(250926));
            }
            DynamicCallSites.IndexGetSite.Target(DynamicCallSites.IndexGetSite, data, DynamicCallSites.ObjectValueSite.Target(DynamicCallSites.ObjectValueSite, whatsAppMsg));

            if (DynamicCallSites.SubjectSetSite == null)
            {
                DynamicCallSites.SubjectSetSite = CreateSetSite<string>(ResourceTable.GetString(251372), CSharpArgumentInfoFlags.UseCompileTimeType);
            }
            DynamicCallSites.SubjectSetSite.Target(DynamicCallSites.SubjectSetSite, data, caption);

            if (DynamicCallSites.FileNameSetSite == null)
            {
                DynamicCallSites.FileNameSetSite = CreateSetSite<string>(ResourceTable.GetString(250929), CSharpArgumentInfoFlags.UseCompileTimeType);
            }
            // The member named by resource 250929 receives the same bill value that was checked as
            // the recipient at the start.
            DynamicCallSites.FileNameSetSite.Target(DynamicCallSites.FileNameSetSite, data, InstanceHolder2082.aqie(billdetail));

            if (DynamicCallSites.PluginSendSite == null)
            {
                // Invokes the plugin member named by resource 250937 with the data object and
                // discards any result; the plugin argument binds by its IVisualPlugin static type.
                DynamicCallSites.PluginSendSite = CallSite<Action<CallSite, IVisualPlugin, object>>.Create(Binder.InvokeMember(CSharpBinderFlags.ResultDiscarded, ResourceTable.GetString(250937), null, typeof(WhatsAppUtility), new[]
                {
                    CSharpArgumentInfo.Create(CSharpArgumentInfoFlags.UseCompileTimeType, null),
                    CSharpArgumentInfo.Create(CSharpArgumentInfoFlags.None, null)
                }));
            }
            DynamicCallSites.PluginSendSite.Target(DynamicCallSites.PluginSendSite, whatsAppMsg, data);
        }

        /// <summary>
        /// Sends the receipt.
        /// </summary>
        /// <param name="report">The report.</param>
        /// <param name="amount">The amount.</param>
        /// <param name="head">The head.</param>
        public static void SendReceipt(XtraReport report, string amount, Heads head)
        {
            // The recipient is read from the head; a null or empty value returns before settings
            // are loaded or the report is rendered.
            string email = HeadNameReader.agwm(head);
            if (string.IsNullOrEmpty(email))
            {
                return;
            }

            // The email settings supply the leading text of both the subject and the body; the
            // amount string is appended to each as passed in, without formatting.
            Email_Settings settings = ServiceFactory.MasterData.GetEmailSettings(false);
            string subject = global::epr.agps(settings) + ResourceTable.GetString(250940) + amount;
            string body = global::ept.agpw(settings) + ResourceTable.GetString(250940) + amount
                + ResourceTable.GetString(250891) + StaticHolder091.abcy(head)
                + ResourceTable.GetString(250892) + StaticHolder078.abby(SessionState.Current)
                + ResourceTable.GetString(250909) + SingletonHolder393.afja(SessionState.Current)
                + ResourceTable.GetString(250981) + OffsetLabel.aamk(SessionState.Current);

            MemoryStream memoryStream = new MemoryStream();
            ReportPrinterOne.ajio(report, memoryStream, null);
            // Rendering leaves the stream positioned at its end, so it is rewound to let the
            // attachment read from the first byte.
            memoryStream.Seek(0, SeekOrigin.Begin);
            Attachment item = new Attachment(memoryStream, ResourceTable.GetString(250993), ResourceTable.GetString(251005));
            List<Attachment> list = new List<Attachment>();
            list.Add(item);
            // The recipient is read again from the head rather than reusing the checked value; CC
            // is passed as an empty string.
            SendEmail(HeadNameReader.agwm(head), "", body, subject, list.ToArray());
        }

        public static void SendWO(XtraReport report, WorkOrder_Settings WorkOrderSettings, PrintWorkOrderDetails billdetail)
        {
            // The recipient comes from the head linked to the work order; a null or empty value
            // returns before any rendering.
            string email = HeadNameReader.agwm(InstanceHolder1752.aqfq(billdetail));
            if (string.IsNullOrEmpty(email))
            {
                return;
            }

            // The settings are fetched here, but the result is discarded; the body and subject use
            // PropertySettings instead.
            ServiceFactory.MasterData.GetEmailSettings(false);

            // The order date is passed by reference to the formatter, which is why it is held in a
            // local variable.
            DateTime orderDate = WorkOrderDateProvider.ajvi(InstanceHolder1772.aqfu(billdetail));
            long orderNumber = SingletonHolder536.afua(InstanceHolder1772.aqfu(billdetail));
            string body = PropertySettings.Instance.ReceiptHeader
                + ResourceTable.GetString(251052) + DateReferenceFormatter.agvy(ref orderDate)
                + ResourceTable.GetString(251064) + orderNumber.ToString()
                + ResourceTable.GetString(251014) + AddressText.zcw(StaticHolder091.abcy(InstanceHolder1752.aqfq(billdetail)))
                + ResourceTable.GetString(251023) + AddressText.zcw(InstanceHolder1762.aqfs(billdetail))
                + ResourceTable.GetString(251030) + StaticHolder078.abby(SessionState.Current)
                + ResourceTable.GetString(251111) + SingletonHolder393.afja(SessionState.Current)
                + ResourceTable.GetString(251119) + OffsetLabel.aamk(SessionState.Current);

            // Re-reads the same order number from the same source before building the subject.
            orderNumber = SingletonHolder536.afua(InstanceHolder1772.aqfu(billdetail));
            string subject = PropertySettings.Instance.ReceiptFooter
                + ResourceTable.GetString(251023) + InstanceHolder1762.aqfs(billdetail)
                + ResourceTable.GetString(251131) + orderNumber.ToString();

            // The report is rendered and rewound exactly as in SendReceipt, with its own
            // attachment name and media type taken from resources.
            MemoryStream memoryStream = new MemoryStream();
            ReportPrinterOne.ajio(report, memoryStream, null);
            memoryStream.Seek(0, SeekOrigin.Begin);
            Attachment item = new Attachment(memoryStream, ResourceTable.GetString(250957), ResourceTable.GetString(250972));
            List<Attachment> list = new List<Attachment>();
            list.Add(item);
            SendEmail(HeadNameReader.agwm(InstanceHolder1752.aqfq(billdetail)), "", body, subject, list.ToArray());
        }

        /// <summary>
        /// Sends a stream the caller already filled; the stream is not written here, only rewound
        /// and attached.
        /// </summary>
        public static void SendSchedule(MemoryStream mem, ScheduledHistory scheduleDetails, string FileName)
        {
            string email = InstanceHolder1782.aqfw(scheduleDetails);
            if (string.IsNullOrEmpty(email))
            {
                return;
            }

            Email_Settings settings = ServiceFactory.MasterData.GetEmailSettings(false);

            // A null subject or body from the schedule is collapsed to an empty string before the
            // session values are appended.
            string subject = string.IsNullOrEmpty(InstanceHolder1792.aqfy(scheduleDetails)) ? "" : InstanceHolder1792.aqfy(scheduleDetails);
            string body = string.IsNullOrEmpty(InstanceHolder1802.aqga(scheduleDetails)) ? "" : InstanceHolder1802.aqga(scheduleDetails);

            body = body
                + ResourceTable.GetString(251074) + StaticHolder078.abby(SessionState.Current)
                + ResourceTable.GetString(251091) + SingletonHolder393.afja(SessionState.Current)
                + ResourceTable.GetString(251099) + OffsetLabel.aamk(SessionState.Current);

            // Starts from a default media type, then checks the file name against three resource
            // values in turn; a later match overrides an earlier one.
            string mediaType = ResourceTable.GetString(250663);
            if (InstanceHolder176.amwy(FileName, ResourceTable.GetString(250679)))
            {
                mediaType = ResourceTable.GetString(250681);
            }
            if (InstanceHolder176.amwy(FileName, ResourceTable.GetString(250751)))
            {
                mediaType = ResourceTable.GetString(250690);
            }
            if (InstanceHolder176.amwy(FileName, ResourceTable.GetString(250709)))
            {
                mediaType = ResourceTable.GetString(250719);
            }

            // Rewinds the caller's stream so the attachment starts at position zero, whatever
            // position the caller left it at.
            mem.Seek(0, SeekOrigin.Begin);
            Attachment item = new Attachment(mem, FileName, mediaType);
            List<Attachment> list = new List<Attachment>();
            list.Add(item);
            SendEmail(InstanceHolder1782.aqfw(scheduleDetails), "", body, subject, list.ToArray());
        }

        public static bool SendEmail(string to, string EmailCC, string body, string subject, params Attachment[] attachments)
        {
            return false;
        }

        /// <summary>
        /// Appends labelled bill date, bill number, party text, currency-prefixed net amount, the
        /// given amountText and three session values to text; the result is used both for the
        /// message and for the caption.
        /// </summary>
        private static string AppendBillDetails(string text, PrintSales_Bill billdetail, string amountText)
        {
            // A bill date with no value converts to an empty string through Nullable.ToString, so
            // only its label appears.
            DateTime? billDate = BillTotalProvider.amgk(billdetail);
            long billNumber = BillTicksProvider.amge(billdetail);
            string currencyText = global::cyf.adha(SessionState.Current);
            decimal? netAmount = BillAmountDetail.amgi(billdetail);
            // A missing net amount is formatted as zero, for example "currency text + formatted 0"
            // instead of a failure.
            decimal amount = netAmount.GetValueOrDefault(decimal.Zero);
            return text
                + ResourceTable.GetString(251226) + billDate.ToString()
                + ResourceTable.GetString(251302) + billNumber.ToString()
                + ResourceTable.GetString(251308) + AddressText.zcw(BillDateReader.ajlc(billdetail))
                + ResourceTable.GetString(251317) + (currencyText + StaticHolder457.acfc(ref amount, Utility.Currency))
                + ResourceTable.GetString(251265) + amountText
                + ResourceTable.GetString(251279) + StaticHolder078.abby(SessionState.Current)
                + ResourceTable.GetString(251288) + SingletonHolder393.afja(SessionState.Current)
                + ResourceTable.GetString(251360) + OffsetLabel.aamk(SessionState.Current);
        }

        /// <summary>
        /// Builds a site that converts a late-bound value to string; it is paired with a get-member
        /// site to read text settings from the plugin.
        /// </summary>
        private static CallSite<Func<CallSite, object, string>> CreateConvertSite()
        {
            return CallSite<Func<CallSite, object, string>>.Create(Binder.Convert(CSharpBinderFlags.None, typeof(string), typeof(WhatsAppUtility)));
        }

        /// <summary>
        /// Builds a site that reads the member called name from any object; the single argument
        /// info describes the target object.
        /// </summary>
        private static CallSite<Func<CallSite, object, object>> CreateGetSite(string name)
        {
            return CallSite<Func<CallSite, object, object>>.Create(Binder.GetMember(CSharpBinderFlags.None, name, typeof(WhatsAppUtility), new[]
            {
                CSharpArgumentInfo.Create(CSharpArgumentInfoFlags.None, null)
            }));
        }

        /// <summary>
        /// Builds a site that sets the member called name on an object; valueFlags controls whether
        /// the value binds by T or by its runtime type.
        /// </summary>
        private static CallSite<Func<CallSite, object, T, object>> CreateSetSite<T>(string name, CSharpArgumentInfoFlags valueFlags)
        {
            return CallSite<Func<CallSite, object, T, object>>.Create(Binder.SetMember(CSharpBinderFlags.None, name, typeof(WhatsAppUtility), new[]
            {
                CSharpArgumentInfo.Create(CSharpArgumentInfoFlags.None, null),
                CSharpArgumentInfo.Create(valueFlags, null)
            }));
        }

        /// <summary>
        /// Holds the call sites shared across every SendSales call; each field stays null until its
        /// first use creates it.
        /// </summary>
        private static class DynamicCallSites
        {
            public static CallSite<Func<CallSite, object, object>> MessageValueSite;
            public static CallSite<Func<CallSite, object, string>> MessageTextSite;
            public static CallSite<Func<CallSite, object, object>> ReceiptValueSite;
            public static CallSite<Func<CallSite, object, string>> ReceiptTextSite;
            public static CallSite<Func<CallSite, object, object>> ScheduleValueSite;
            public static CallSite<Func<CallSite, object, string>> ScheduleTextSite;
            public static CallSite<Func<CallSite, object, MemoryStream, object>> StreamWriteSite;
            public static CallSite<Func<CallSite, object, string, object>> BodySetSite;
            public static CallSite<Func<CallSite, object, object>> ObjectValueSite;
            public static CallSite<Func<CallSite, object, object, object>> IndexGetSite;
            public static CallSite<Func<CallSite, object, string, object>> SubjectSetSite;
            public static CallSite<Func<CallSite, object, string, object>> FileNameSetSite;
            public static CallSite<Action<CallSite, IVisualPlugin, object>> PluginSendSite;
        }
    }
}
