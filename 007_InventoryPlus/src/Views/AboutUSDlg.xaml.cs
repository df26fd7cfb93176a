/*
 * Shows the application's About window: the assembly version, the current registration or
 * membership state read from Utility.Instance, and buttons to register for support, buy, upgrade
 * or renew. The constructor binds the window to the shared main view model, and the Loaded handler
 * prints the version and calls RefreshScreen. RefreshScreen sets control visibility and texts from
 * the registration. When a trial has expired or membership is close to its end, it calls
 * RenewalRegstrationInfo, which sets the renewal flags and shows the last registration.
 * DoFinalRegistration reads those flags to choose which store portal page to open.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Windows;
using System.Windows.Controls;
using System.Windows.Input;
using DevExpress.Xpf.Core;
using InventoryPlus.ViewModel;
using InventoryPlus.Library;
using System.Security.Cryptography;
using static Business.Data.Constants;
using System.Diagnostics;
using InventoryPlus.Views.Accounts;
using Business.Data;

namespace InventoryPlus.Views
{
    /// <summary>
    /// Interaction logic for AboutUSDlg.xaml
    /// </summary>
    public partial class AboutUSDlg : ThemedWindow
    {
        MainViewModel _Vm;

        /// <summary>
        /// Main view model from ViewModelFactory, also used as the DataContext; RefreshScreen asks
        /// it for the last registration.
        /// </summary>
        public MainViewModel Vm
        {
            get { return _Vm; }
            private set { _Vm = value; }
        }
        /// <summary>
        /// Starts false and changes only through the public setter. RefreshScreen reads it on load,
        /// so it must be set before the window's Loaded event to affect the first layout.
        /// DoFinalRegistration adds a post-trial marker to the store request when it is true.
        /// </summary>
        bool _TrialExpired = false;
        public bool TrialExpired
        {
            get
            {
                return _TrialExpired;
            }
            set
            {
                _TrialExpired = value;
            }
        }
        /// <summary>
        /// Set by RenewalRegstrationInfo when the current agent code contains the marker checked
        /// there; together with RenewOutSideIndia it sends DoFinalRegistration down the renewal
        /// path.
        /// </summary>
        bool _RenewInIdia = false;
        public bool RenewIndia
        {
            get
            {
                if (_RenewInIdia) { return true; }
                return false;
            }
            set
            {
                _RenewInIdia = value;
            }
        }
        /// <summary>
        /// Set to true on every call to RenewalRegstrationInfo and not cleared in this class, so
        /// once the renewal view has been shown, later purchase clicks in this window open the
        /// renewal page.
        /// </summary>
        bool _RenewOutSideIndia = false;
        public bool RenewOutSideIndia
        {
            get { return _RenewOutSideIndia; }
            set { _RenewOutSideIndia = value; }
        }

        /// <summary>
        /// Last registration returned by the view model, reloaded on each RefreshScreen when visual
        /// plugins are absent. It may be null, and it feeds both the renewal display and the
        /// encoded key sent to the store.
        /// </summary>
        RegisterationInfo _ValidRegisterationInfo;
        RegisterationInfo ValidRegisterationInfo
        {
            get
            {
                return _ValidRegisterationInfo;
            }
            set
            {
                _ValidRegisterationInfo = value;
            }
        }

        public AboutUSDlg()
        {
            InitializeComponent();
            Vm = ViewModelFactory.GetMainViewModel();
            DataContext = Vm;
            this.Loaded += AboutUSDlg_Loaded;
        }

        void AboutUSDlg_Loaded(object sender, RoutedEventArgs e)
        {
            
            // The Escape handler is attached only once the window has loaded.
            this.KeyDown += AboutUSDlg_KeyDown;
            if (!Library.AccessControlService.Instance.IsGranted(AccessRights.IsAdmin))
            {
                btnSupporRegister.Visibility = System.Windows.Visibility.Hidden;
            }
            else
            {
                btnSupporRegister.Visibility = System.Windows.Visibility.Visible;
            }
            Version version = System.Reflection.Assembly.GetExecutingAssembly().GetName().Version;
            lblVersion.Text = String.Format("Version {0}.{1}.{2}.{3}", version.Major, version.Minor, version.Build, version.Revision);
            // RefreshScreen runs after the admin check and sets the support-register button again
            // in each of its branches, so its choice is what stays on screen.
            RefreshScreen();

        }

        void AboutUSDlg_KeyDown(object sender, KeyEventArgs e)
        {
            if (e.Key == Key.Escape)
            {
                this.Close();
            }
        }
        private void OnButtonCloseClicked(object sender, RoutedEventArgs e)
        {
            this.Close();
        }

        private void btnSupporRegister_Click(object sender, RoutedEventArgs e)
        {
            RegisterSupport dlg = new RegisterSupport();
            dlg.Owner = this;
            dlg.ShowDialog();
            // The registration dialog is modal, so this refresh runs only after it closes and
            // picks up any registration it stored.
            RefreshScreen();
        }

        void RefreshScreen()
        {
            // Needs both the flag and a non-null registration object; otherwise the unregistered
            // layout is used, with the buy and support buttons shown and the detail fields hidden.
            if (Utility.Instance.IsRegistered && Utility.Instance.Registration != null)
            {
                btnBuyMembership.Visibility = System.Windows.Visibility.Hidden;
                btnSupporRegister.Visibility = System.Windows.Visibility.Hidden;
                lblValidUpto.Visibility = Visibility.Visible;
                txtValidUpto.Visibility = Visibility.Visible;
                btnUpradeMembership.Visibility = Visibility.Visible;
                lblRegisteredName.Visibility = Visibility.Visible;
                lblRegisterType.Visibility = Visibility.Visible;
                lblAgentCode.Visibility = Visibility.Visible;
                txtRegID.Visibility = Visibility.Visible; txtAgentCode.Visibility = Visibility.Visible;
                // With an empty key the registration-ID text is left as it was.
                if (!String.IsNullOrEmpty(Utility.Instance.Registration.RegistrationKey))
                { txtRegID.Text = String.Format("Reg.Key: {0}", Utility.Instance.Registration.RegistrationKey); }
                lblRegisteredName.Text = Utility.Instance.Registration.CompanyName;
                // A missing expiry date shows today's date instead of failing.
                txtValidUpto.Text = Utility.Instance.Registration.MemeberShipUpto.GetValueOrDefault(DateTime.Today).ToString("dd-MMM-yyyy");
                txtAgentCode.Text = Utility.Instance.Registration.AgentCode;
                lblMemberShipType.Visibility = System.Windows.Visibility.Visible;
                txtMemberShipType.Visibility = System.Windows.Visibility.Visible;
                // Types other than those listed leave the membership text unchanged; types 8 to 10
                // also put "Home Edition" in the label and the subtype in the text box.
                if (Utility.Instance.Registration.RegistrationType == 1) { txtMemberShipType.Text = "Home Edition"; }
                if (Utility.Instance.Registration.RegistrationType == 4) { txtMemberShipType.Text = "Business Edition"; }
                if (Utility.Instance.Registration.RegistrationType == 7) { txtMemberShipType.Text = "Enterprise Edition"; }
                if (Utility.Instance.Registration.RegistrationType == 8) { lblMemberShipType.Content = "Home Edition"; txtMemberShipType.Text = "Personal Cloud"; }
                if (Utility.Instance.Registration.RegistrationType == 9) { lblMemberShipType.Content = "Home Edition"; txtMemberShipType.Text = "Open Source"; }
                if (Utility.Instance.Registration.RegistrationType == 10) { lblMemberShipType.Content = "Home Edition"; txtMemberShipType.Text = "Educational(All)"; }
                // For third-party agents the code field shows the certificate number instead of
                // the agent code set above. The label switches between Agent Code and Partner Code
                // using a case-insensitive substring match.
                if (Utility.Instance.Registration.IsThirdPartyAgent)
                {
                    lblAgentCode.Content = "Agent Code:";
                    if (!String.IsNullOrEmpty(Utility.Instance.Registration.AgentCode))
                    {
                        if (Utility.Instance.Registration.AgentCode.ToUpper().Contains("INH"))
                        {
                            lblAgentCode.Content = "Partner Code:";
                        }
                    }
                    txtAgentCode.Text = Utility.Instance.Registration.CertificateNo;

                    // Types 7 and 10 show the agent code after "Valid Till"; other types prefix
                    // the edition text already chosen, so type 4 becomes "Valid Till: Business
                    // Edition".
                    if (Utility.Instance.Registration.RegistrationType == 7 || Utility.Instance.Registration.RegistrationType == 10)
                    {
                        txtMemberShipType.Text = String.Format("Valid Till: {0}", Utility.Instance.Registration.AgentCode);
                    }
                    else
                    {
                        txtMemberShipType.Text = String.Format("Valid Till: {0}", txtMemberShipType.Text);
                    }
                }
            }
            else
            {
                btnSupporRegister.Visibility = System.Windows.Visibility.Visible;
                //Show Buy and Hide [Upgrade and Validupto
                btnBuyMembership.Visibility = System.Windows.Visibility.Visible;
                lblValidUpto.Visibility = Visibility.Hidden;
                txtValidUpto.Visibility = Visibility.Hidden;
                lblRegisteredName.Visibility = Visibility.Hidden;
                lblRegisterType.Visibility = Visibility.Hidden;
                lblAgentCode.Visibility = Visibility.Hidden;
                txtRegID.Visibility = Visibility.Hidden;
                txtAgentCode.Visibility = Visibility.Hidden;
                lblMemberShipType.Visibility = Visibility.Hidden;
                txtMemberShipType.Visibility = Visibility.Hidden;
                btnUpradeMembership.Visibility = Visibility.Hidden;
            }
            // These checks run after the registration layout so they can override it: the buy
            // button ends hidden when visual plugins are present or the database is not local,
            // even if RenewalRegstrationInfo showed it.
            if (!Utility.Instance.HasVisualPlugins)
            {
                ValidRegisterationInfo = Vm.GetLastRegistrationDetails();
                if (TrialExpired)
                {
                    if (ValidRegisterationInfo != null)
                    {
                        RenewalRegstrationInfo();
                    }
                }

                // When the trial has not expired, only Home, Business and Enterprise registrations
                // are checked for an upcoming expiry.
                if (!TrialExpired && Utility.Instance.Registration != null && (Utility.Instance.Registration.RegistrationType == 1 || Utility.Instance.Registration.RegistrationType == 4 || Utility.Instance.Registration.RegistrationType == 7))
                {
                    // The remaining span is measured from today's midnight. An expiry 12 days away
                    // gives 12 days, under 20, so the renewal view is shown; a date already past
                    // gives a negative span and also qualifies.
                    if (Utility.Instance.Registration.MemeberShipUpto.Value - DateTime.Now.Date < TimeSpan.FromDays(20))
                    {
                        RenewalRegstrationInfo();
                    }
                }
            }
            else
            {
                btnBuyMembership.Visibility = System.Windows.Visibility.Hidden;
            }
            if (InvPlusDbHelper.Instance.DatabaseType != DatabaseType.Local)
            {
                btnBuyMembership.Visibility = System.Windows.Visibility.Hidden;
            }
        }

        /// <summary>
        /// Switches the screen to renewal mode: it sets RenewOutSideIndia, shows the buy button as
        /// "Renew Online" and hides the current registration's name, agent code and upgrade button.
        /// If either the current or the last registration is missing, it hides the support button
        /// and stops. Otherwise it fills the name, expiry and type fields from the last
        /// registration.
        /// </summary>
        private void RenewalRegstrationInfo()
        {

            RenewOutSideIndia = true;
            btnSupporRegister.Visibility = System.Windows.Visibility.Visible;
            lblRegisterType.Visibility = System.Windows.Visibility.Hidden;
            lblAgentCode.Visibility = System.Windows.Visibility.Hidden;
            btnBuyMembership.Visibility = System.Windows.Visibility.Visible;
            if (Utility.Instance.Registration != null)
            {
                lblRegisteredName.Visibility = System.Windows.Visibility.Hidden;
                btnBuyMembership.Content = "Renew Online";
                txtAgentCode.Visibility = System.Windows.Visibility.Hidden;
                btnUpradeMembership.Visibility = System.Windows.Visibility.Hidden;
                if (!String.IsNullOrEmpty(Utility.Instance.Registration.AgentCode) && Utility.Instance.Registration.AgentCode.Trim().ToUpper().Contains("OXY"))
                {
                    RenewIndia = true;
                }
            }
            if (Utility.Instance.Registration == null || ValidRegisterationInfo == null)
            {
                btnSupporRegister.Visibility = System.Windows.Visibility.Hidden;
                return;
            }

            lblRegisteredName.Text = ValidRegisterationInfo.CompanyName;
            // The suffix marks this expiry as the last registration's rather than the current one;
            // types other than 1, 4 and 7 keep the type text set by RefreshScreen.
            txtValidUpto.Text = ValidRegisterationInfo.MemeberShipUpto.Value.ToString("dd-MMM-yyyy") + "  [Last Registration]";
            if (ValidRegisterationInfo.RegistrationType == 1) { txtMemberShipType.Text = "Personal Use"; }
            if (ValidRegisterationInfo.RegistrationType == 4) { txtMemberShipType.Text = "Business Use"; }
            if (ValidRegisterationInfo.RegistrationType == 7) { txtMemberShipType.Text = "Enterprise Use"; }

        }

        /// <summary>
        /// Hands a store portal address to Process.Start. In renewal mode, the renewal page gets
        /// the encrypted and encoded last registration key. Otherwise, the purchase page gets a
        /// pipe-separated description of the app version. The StorePortalUrl app setting replaces
        /// the built-in base address when present.
        /// </summary>
        private void DoFinalRegistration(object sender, RoutedEventArgs e)
        {
            {
                // Any exception, including a failed Process.Start, is swallowed, so a failing
                // click has no visible effect.
                try
                {
                    if (RenewOutSideIndia == true || RenewIndia == true)
                    {
                        Process.Start(String.Format((System.Configuration.ConfigurationManager.AppSettings["StorePortalUrl"] ?? "http://127.0.0.1/store") + "/buy-online.php?CGKEY={0}", GetEncodedString(ValidRegisterationInfo.RegistrationKey.Trim())));
                        e.Handled = true;
                        return;
                    }
                    String strAgentCode = "";
                    try
                    {
                        // If the version cannot be read, the string stays empty.
                        strAgentCode = System.Reflection.Assembly.GetExecutingAssembly().GetName().Version.ToString();
                    }
                    catch { }
                    if (TrialExpired)
                    {
                        strAgentCode = String.Format("{0}|{1}", "Post Trial", strAgentCode);
                    }
                    strAgentCode = String.Format("{0}|{1}", "Version |ECOMAPP", strAgentCode);
                    if (Utility.Instance.Registration != null)
                    {
                        if (!String.IsNullOrEmpty(Utility.Instance.Registration.AgentCode))
                        {
                            // Agent codes containing this marker, in any case, send only the fixed
                            // prefix, without version or trial details.
                            if (Utility.Instance.Registration.AgentCode.ToUpper().Contains("INA"))
                            {
                                strAgentCode = "Version |ECOMAPP";
                            }
                        }
                    }
                    Process.Start(String.Format((System.Configuration.ConfigurationManager.AppSettings["StorePortalUrl"] ?? "http://127.0.0.1/store") + "/buyonline.php?A={0}", strAgentCode));
                    e.Handled = true;
                }
                catch (Exception)
                {
                }
            }
        }
        /// <summary>
        /// Encrypts the text with the salt from BusinessSettings through CryptographyService, then
        /// passes the result through EncodingService; the output becomes the CGKEY query value of
        /// the renewal URL.
        /// </summary>
        public string GetEncodedString(string stringEncode)
        {
            return EncodingService.Instance.Encode(CryptographyService.Instance.Encrypt(Business.Data.Constants.BusinessSettings.GetSalt(), stringEncode));
        }
    }

}
