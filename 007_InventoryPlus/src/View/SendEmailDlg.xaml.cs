/*
 * Shows a themed dialog for composing an email. Construction creates empty attachment collections
 * and fixes the window size. When the window has loaded, it finds its named text elements, binds
 * the attachment list and fills the sender address and body from the current company record. It
 * also starts a connection test without waiting for it. Any exception thrown during loading is
 * shown as a message with the exception text appended.
 */
using Business.Data;
using InventoryPlus.Library;
using InventoryPlus.ViewModel;
using System.Collections.Generic;
using System.Collections.ObjectModel;
using DevExpress.Xpf.Core;
using System;
using System.Windows;
using System.Windows.Controls;

namespace InventoryPlus.View
{
    /// <summary>
    /// Interaction logic for SendEmailDlg.xaml
    /// </summary>
    public partial class SendEmailDlg : ThemedWindow
    {
        /// <summary>
        /// These are filled by FindTextBlocks at load time, and each stays null if its named
        /// element is missing or of a different type.
        /// </summary>
        private Label ticketIdLabel;
        private TextBlock attachmentSummaryText;
        private TextBlock fileNameText;
        private TextBlock attachmentCountLabel;
        private TextBlock statusLabel;

        /// <summary>
        /// RegistrationInfo
        /// </summary>
        public string RegistrationInfo { get; set; }

        private string SystemInfo { get; set; }

        private bool IncludeSystemInfo { get; set; }

        private DateTime Timestamp { get; set; }

        /// <summary>
        /// AttachmentColl
        /// </summary>
        public ObservableCollection<MailAttachment> AttachmentColl { get; set; }

        private List<MailAttachment> Attachments { get; set; }

        private List<string> SubjectOptions { get; set; }

        /// <summary>
        /// SendEmailDlg
        /// </summary>
        public SendEmailDlg()
        {
            // The Loaded handler is attached after InitializeData, so the collections exist before
            // OnLoaded binds them.
            this.InitializeComponent();
            InitializeData();
            this.Loaded += OnLoaded;
        }

        private void InitializeData()
        {
            SystemInfo = GenerateRandomName();
            this.ResizeMode = ResizeMode.NoResize;
            AttachmentColl = new ObservableCollection<MailAttachment>();
            Attachments = new List<MailAttachment>();
            IncludeSystemInfo = false;
            SubjectOptions = new List<string>();
            // Captured once at construction, not when the email is sent.
            Timestamp = DateTimeManager.GetCurrentDate();
        }

        private void OnLoaded(object sender, RoutedEventArgs e)
        {
            try
            {
                FindTextBlocks();

                // Binding the ObservableCollection lets later adds and removes show in the list
                // without resetting ItemsSource.
                if (lstAttachment != null)
                    lstAttachment.ItemsSource = AttachmentColl;

                LoadCompanyDefaults();
                // The task is discarded, so faults inside it are not caught by this try block, and
                // loading continues while it runs.
                _ = TestConnectionAsync();
                UpdateFileDetails();
            }
            catch (Exception ex)
            {
                // Shown with an empty title.
                ShowMessage("", Utility.Instance.GetResource("MESSAGECONTENT_SENDFEEDBACK") + ex.Message);
            }
        }

        #region Methods

        /// <summary>
        /// FindTextBlocks
        /// </summary>
        private void FindTextBlocks()
        {
            // The as-cast yields null rather than throwing when an element has another type.
            ticketIdLabel = this.FindName("txtProgressMessage") as Label;
            attachmentSummaryText = this.FindName("txtProgressContent") as TextBlock;
            fileNameText = this.FindName("txtProgressDetail") as TextBlock;
            attachmentCountLabel = this.FindName("txtProgressBlank") as TextBlock;
            statusLabel = this.FindName("txtProgressExit") as TextBlock;
        }

        private void LoadCompanyDefaults()
        {
            // Fill company default email
            company current = (Windows.Common.GlobalManager.Instance.GlobalProperty == null
                                   ? null : Windows.Common.GlobalManager.Instance.GlobalProperty.company);

            // Returning here also skips the registration block below, so RegistrationInfo stays
            // unset when there is no company.
            if (current == null)
                return;

            // The company is fetched again by its id rather than taken from current.
            company c = CompanyManager.GetCompanyItem((long)Windows.Common.GlobalManager.Instance.GlobalProperty.company_id);

            // A null sender_email becomes an empty string.
            if (txtFromEmail != null)
                txtFromEmail.Text = c.sender_email == null ? "" : c.sender_email;

            if (txtMessage != null)
                txtMessage.Text = BuildEmailBody(c);

            // Registration
            if (!Utility.Instance.IsRegistered && Utility.Instance.Registration != null)
            {
                // Wraps the registration data between a header and blank lines (CRLF pairs).
                RegistrationInfo = String.Format("Registration Info : \r\n\r\n{0}\r\n\r\n",
                        DefaultMessageModel.BuildRegistrationData(Utility.Instance.Registration));
            }
        }
        #endregion
    }
}
