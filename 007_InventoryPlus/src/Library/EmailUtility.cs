/*
 * Builds notification emails for sales bills, payment receipts, work orders and scheduled reports,
 * and sends them over SMTP with one file attached. Each builder reads the recipient from its data
 * object and returns quietly when it is null or empty. It then fills placeholders in subject and
 * body templates and puts the report file into a MemoryStream rewound to position 0. That stream
 * goes in as an Attachment, and the message is handed to SendEmail. SendEmail reloads the SMTP
 * settings on every call, sends through a SmtpClient, and turns any exception into a Debug log
 * entry and a false result. MailAttachment keeps bytes or text in a MemoryStream and builds an
 * Attachment from it on demand.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Text;
using System.Net.Mail;
using InventoryPlus.Service;
using InventoryPlus.GeneralSettings;
using Business.Data;
using DevExpress.XtraReports.UI;
using System.IO;
using System.Net;
using System.Net.Mime;
using NLog;

namespace InventoryPlus.Library
{
    public static partial class EmailUtility
    {
        #region Fields

        /// <summary>
        /// Written to only by SendEmail's catch block, which logs caught exceptions at Debug level
        /// instead of rethrowing them.
        /// </summary>
        private static Logger logger = LogManager.GetCurrentClassLogger();   

        #endregion
        #region Public Methods

        /// <summary>
        /// Subject comes from SalesSubject and body from SalesBody in the email settings;
        /// placeholders are replaced with ordinal, case-sensitive string.Replace, so template
        /// tokens must match exactly.
        /// </summary>
        public static void SendSalesEmail(XtraReport report, PrintSales_Bill billdetail)
        {
            string email = billdetail.Email;

            // Only null or empty addresses stop here; a whitespace-only address goes on to
            // SendEmail, where building the MailAddress fails inside its try and is logged.
            if (email == null || email.Length == 0)
            {                
                return;
            }

            Email_Settings EmailSettings = ServiceFactory.MasterData.GetEmailSettings(false);

            String emailItemDetails = "";
            // When the rate is enabled, the text is the rate formatted with Utility.Currency, then
            // " Per ", then the units; a null rate is formatted as 0. When it is disabled,
            // {EmailItemDetails} is replaced with an empty string.
            if (billdetail.EmailRateEnabled)
            {
                emailItemDetails = (billdetail.EmailRate ?? 0.0m).ToString(Utility.Currency) + " Per " + billdetail.EmailRateUnits;
            }

            String subject = EmailSettings.SalesSubject;
            // SalesSubject and SalesBody must be non-null, because Replace is called on them
            // directly and nothing in this method catches the exception.
            subject = subject.Replace("{EntranceRate}", (billdetail.EntranceRate ?? 0.0m).ToString(Utility.Currency));

            String html = EmailSettings.SalesBody;

            html = html.Replace("{BILLDATE}", billdetail.BillDate.ToString());
            html = html.Replace("{TagID}", billdetail.TagId.ToString());
            html = html.Replace("{VehicleNo}", Convert.ToString(billdetail.VehicleNo));
            html = html.Replace("{EntranceRate}", (billdetail.EntranceRate ?? 0.0m).ToString(Utility.Currency));
            html = html.Replace("{EmailItemDetails}", emailItemDetails);
            // Issue time and {TIME} come from the local clock when the email is built, not from
            // the bill; DateTime.Now is read separately for each.
            html = html.Replace("{lblBillISSUED}", DateTime.Now.ToString());
            html = html.Replace("{TIME}", DateTime.Now.ToLongTimeString());
            html = html.Replace("{TIMEZONE}", TimeZoneInfo.Local.DisplayName);

            System.IO.MemoryStream mem = null;
            System.Net.Mail.Attachment att = null;
            List<System.Net.Mail.Attachment> att1 = null;
            mem = new System.IO.MemoryStream();
            // ExportToPdf leaves the stream positioned at its end, so the Seek back to 0 is needed
            // for the Attachment to read the PDF from its first byte.
            report.ExportToPdf(mem, null);
            mem.Seek(0, System.IO.SeekOrigin.Begin);
            att = new System.Net.Mail.Attachment(mem, "SalesInvoice.pdf", "application/pdf");
            att1 = new List<System.Net.Mail.Attachment>();
            att1.Add(att);
            // Passing an empty CC makes SendEmail skip adding a CC address.
            SendEmail(billdetail.Email, "", html, subject, att1.ToArray());
        }

        /// <summary>
        /// The amount is inserted exactly as given, so the caller decides its formatting; the
        /// account name fills {ACCOUNTNAME} in the body only.
        /// </summary>
        public static void SendReceipt(XtraReport report, string amount, Heads head)
        {
            string email = head.EmailAddress;

            if (email == null || email.Length == 0)
            {                
                return;
            }
            
            Email_Settings EmailSettings = ServiceFactory.MasterData.GetEmailSettings(false);            

            String subject = EmailSettings.PaymentSubject;
            subject = subject.Replace("{AMOUNT}", amount);
            
            String html = EmailSettings.PaymentBody;

            html = html.Replace("{AMOUNT}", amount);
            html = html.Replace("{ACCOUNTNAME}", head.Heads_Name);
            html = html.Replace("{lblBillISSUED}", DateTime.Now.ToString());
            html = html.Replace("{TIME}", DateTime.Now.ToLongTimeString());
            html = html.Replace("{TIMEZONE}", TimeZoneInfo.Local.DisplayName);
                        
            List<System.Net.Mail.Attachment> att = null;
            System.IO.MemoryStream mem = null;
            System.Net.Mail.Attachment att1 = null;
            att = new List<System.Net.Mail.Attachment>();

            mem = new System.IO.MemoryStream();
            // Same export-then-rewind order as the sales email; without the Seek the attachment
            // would start at the end of the PDF data.
            report.ExportToPdf(mem, null);
            mem.Seek(0, System.IO.SeekOrigin.Begin);
            att1 = new System.Net.Mail.Attachment(mem, "PaymentReceipt.pdf", "application/pdf");
            att.Add(att1);

            SendEmail(head.EmailAddress, "", html, subject, att.ToArray());
        }

        /// <summary>
        /// The subject template comes from PropertySettings.Instance.ReceiptFooter and the body
        /// from ReceiptHeader, not from the email settings record.
        /// </summary>
        public static void SendWOEmail(XtraReport report, WorkOrder_Settings WorkOrderSettings, PrintWorkOrderDetails billdetail)
        {
            // billdetail.Customer must be non-null; it supplies both the recipient and the
            // {CUSTOMER} name.
            string email = billdetail.Customer.EmailAddress;

            if (email == null || email.Length == 0)
            {              
                return;
            }

            Email_Settings EmailSettings = ServiceFactory.MasterData.GetEmailSettings(false);

            String subject = PropertySettings.Instance.ReceiptFooter;
            subject = subject.Replace("{TECHNICIAN}", billdetail.Technician);
            // The work order id fills {REFNO} in both the subject and the body.
            subject = subject.Replace("{REFNO}", billdetail.WorkOrder.WoID.ToString());

            String body = PropertySettings.Instance.ReceiptHeader;
            body = body.Replace("{WODATE}", billdetail.WorkOrder.WoDate.ToString());
            body = body.Replace("{REFNO}", billdetail.WorkOrder.WoID.ToString());            
            body = body.Replace("{CUSTOMER}", Convert.ToString(billdetail.Customer.Heads_Name));
            body = body.Replace("{TECHNICIAN}", Convert.ToString(billdetail.Technician));
            body = body.Replace("{lblBillISSUED}", DateTime.Now.ToString());
            body = body.Replace("{TIME}", DateTime.Now.ToLongTimeString());
            body = body.Replace("{TIMEZONE}", TimeZoneInfo.Local.DisplayName);

            List<System.Net.Mail.Attachment> att = null;
            System.IO.MemoryStream mem = null;
            System.Net.Mail.Attachment att1 = null;
            att = new List<System.Net.Mail.Attachment>();

            mem = new System.IO.MemoryStream();
            report.ExportToPdf(mem, null);
            mem.Seek(0, System.IO.SeekOrigin.Begin);
            att1 = new System.Net.Mail.Attachment(mem, "WorkOrderInvoice.pdf", "application/pdf");
            att.Add(att1);

            SendEmail(billdetail.Customer.EmailAddress, "", body, subject, att.ToArray());
        }

        /// <summary>
        /// The caller owns and fills the stream; it is rewound here whatever position it was left
        /// at, and it is not disposed by this method.
        /// </summary>
        public static void SendScheduleEmail(System.IO.MemoryStream mem, ScheduledHistory scheduleDetails, string FileName)
        {
            string email = scheduleDetails.Email;

            if (email == null || email.Length == 0)
            {
                return;
            }

            Email_Settings EmailSettings = ServiceFactory.MasterData.GetEmailSettings(false);

            // Null or whitespace subject and body become empty strings, so the Replace calls below
            // never run on null.
            string EmailSubject = String.IsNullOrWhiteSpace(scheduleDetails.Subject) ? "" : scheduleDetails.Subject;
            string EmailHTML = String.IsNullOrWhiteSpace(scheduleDetails.Body) ? "" : scheduleDetails.Body;
            EmailHTML = EmailHTML.Replace("{lblBillISSUED}", DateTime.Now.ToString());
            EmailHTML = EmailHTML.Replace("{TIME}", DateTime.Now.ToLongTimeString());
            EmailHTML = EmailHTML.Replace("{TIMEZONE}", TimeZoneInfo.Local.DisplayName);

            string mediaType = "application/pdf";

            // The extension checks run in order, and later matches override earlier ones.
            // "report.xlsx" contains ".xls", so it is first set to the Excel 97 type and then to
            // the spreadsheetml type. Contains matches anywhere in the name, so "a.csv.pdf" ends
            // up as text/csv. Names matching none of the checks keep application/pdf.
            if (FileName.Contains(".xls"))
            {
                mediaType = "application/vnd.ms-excel";
            }

            if (FileName.Contains(".xlsx"))
            {
                mediaType = "application/vnd.openxmlformats-officedocument.spreadsheetml.sheet";
            }

            if (FileName.Contains(".csv"))
            {
                mediaType = "text/csv";
            }

            List<System.Net.Mail.Attachment> att = null;
            mem.Seek(0, System.IO.SeekOrigin.Begin);
            System.Net.Mail.Attachment att1 = null;
            att1 = new System.Net.Mail.Attachment(mem, FileName, mediaType);
            att = new List<System.Net.Mail.Attachment>();
            att.Add(att1);

            SendEmail(scheduleDetails.Email, "", EmailHTML, EmailSubject, att.ToArray());
        }

        /// <summary>
        /// Returns true only after smtp.Send completes. It returns false when the settings are
        /// incomplete or when any step throws, and the exception is logged rather than passed to
        /// the caller.
        /// </summary>
        public static bool SendEmail(string to, string EmailCC, string body, string subject, params Attachment[] attachments) 
        {            

            bool success = false;          

            try
            {
                Email_Settings EmailSettings = ServiceFactory.MasterData.GetEmailSettings(false);
                var EmailId = EmailSettings.EmailUser;
                var EmailName = EmailSettings.EmailName;
                var EmailHost = EmailSettings.EmailHost;
                var EmailPort = EmailSettings.EmailPort;
                var EmailEnableSsl = EmailSettings.EnableSsl;
                string EmailUser = EmailSettings.EmailUser;
                var EmailPassword = EmailSettings.EmailPassword;
                
                // A zero port or an empty user, password or host returns false before any message
                // is built, without a log entry.
                if (EmailPort == 0 || String.IsNullOrEmpty(EmailUser) || String.IsNullOrEmpty(EmailPassword) || String.IsNullOrEmpty(EmailHost))
                {
                    return false;
                }

                MailMessage mail = new MailMessage();

                // With neither separator, the whole string is one address. Otherwise each present
                // separator splits the full string on its own, so "a@x;b@y;" gives two addresses
                // with the empty tail skipped. With both separators present, pieces still contain
                // the other one.
                if (to.IndexOf(";") == -1 && to.IndexOf("|") == -1)
                {
                    mail.To.Add(new MailAddress(to));
                }
                else
                {
                    if (to.IndexOf(";") != -1)
                    {
                        string[] strEmailAdd = to.Split(';');
                        foreach (string str in strEmailAdd)
                        {
                            if (str.Length > 0)
                                mail.To.Add(new MailAddress(str));
                        }
                    }

                    if (to.IndexOf("|") != -1)
                    {
                        string[] strEmailAdd = to.Split('|');
                        foreach (string str in strEmailAdd)
                        {
                            if (str.Length > 0)
                                mail.To.Add(new MailAddress(str));
                        }
                    }
                }

                // The sender address is the SMTP login user, shown with EmailName as its UTF-8
                // display name.
                mail.From = new MailAddress(EmailId, EmailName, Encoding.UTF8);

                if (!String.IsNullOrWhiteSpace(EmailCC))
                {
                    mail.CC.Add(new MailAddress(EmailCC));
                }

                mail.Subject = subject;
                mail.Body = body;
                mail.Priority = MailPriority.Normal;
                // The body goes out as plain UTF-8 text, so any markup in the templates is sent as
                // literal characters.
                mail.IsBodyHtml = false;
                mail.BodyEncoding = Encoding.UTF8;

                if (attachments != null)
                {
                    foreach (Attachment a in attachments)
                        mail.Attachments.Add(a);
                }

                // The client is disposed in the finally block even when Send throws; the exception
                // then reaches the outer catch.
                SmtpClient smtp = new SmtpClient(EmailHost, EmailPort);
                try
                {
                    smtp.UseDefaultCredentials = false;
                    smtp.EnableSsl = EmailEnableSsl;
                    smtp.Credentials = new NetworkCredential(EmailUser, EmailPassword);

                    smtp.Send(mail);
                    success = true;
                }
                finally
                {
                    if (smtp != null)
                        smtp.Dispose();
                }
            }
            catch (Exception e)
            {                
                // Address parsing errors, template-free SMTP failures and settings lookup errors
                // all end here and leave success false.
                logger.Debug(e);
            }

            return success;
        }
        #endregion
    }

    public partial class MailAttachment
    {
        #region Fields
        /// <summary>
        /// Backing store for Data. It is created once in each constructor and then shared by every
        /// Attachment that File returns.
        /// </summary>
        private MemoryStream _data;
        private string _filename;
        private string _mediaType;
        private string _path;
        private byte[] _databyte;
        #endregion
        #region Properties
        public string Path
        {
            get
            {
                return _path;
            }
            set
            {
                _path = value;
            }
        }       

        public byte[] DataByte
        {
            get
            {
                return _databyte;
            }
            set
            {
                _databyte = value;
            }
        }

        public Stream Data
        {
            get
            {
                return _data;
            }
        }

        public string Filename
        {
            get
            {
                return _filename;
            }
        }

        public string MediaType
        {
            get
            {
                return _mediaType;
            }
        }

        /// <summary>
        /// Each read creates a new Attachment over the same MemoryStream instance, using its
        /// current position, Filename and MediaType.
        /// </summary>
        public Attachment File
        {
            get
            {               
                return new Attachment(Data, Filename, MediaType);
            }
        }
        #endregion        
        /// <summary>
        /// DataByte keeps the same array the stream wraps. The media type is fixed to image/png
        /// whatever the bytes contain.
        /// </summary>
        public MailAttachment(byte[] data, string filename, string path)
        {
            DataByte = data;
            _data = new MemoryStream(data);            
            _filename = filename;
            Path = path;
            _mediaType = "image/png";
        }

        /// <summary>
        /// Text is stored as ASCII bytes, so characters outside ASCII become '?'. Path and DataByte
        /// stay null with this constructor, and the media type is still image/png.
        /// </summary>
        public MailAttachment(string data, string filename)
        {
            _data = new MemoryStream(Encoding.ASCII.GetBytes(data));
            _mediaType = "image/png";
            _filename = filename;
        }
    }
}
