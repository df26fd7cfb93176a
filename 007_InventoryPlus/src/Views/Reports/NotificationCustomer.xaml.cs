/*
 * Builds a list of ledger rows with balances for a chosen date and sends each visible row a
 * templated email or SMS. Loading binds the view model, fills the party list and seeds the email
 * template. Extract then queries either one party or every head except cash and bank, adding
 * customer-master entries in the latter case. It binds the result to the grid of the selected tab.
 * The send handler walks that grid's visible rows, fills the {CusName}, {Date}, {Bal} and {Firm}
 * placeholders, and skips rows with no mobile number or email address.
 */
using System;
using System.Collections.Generic;
using System.Globalization;
using System.Linq;
using System.Net.Mail;
using System.Runtime.CompilerServices;
using System.Threading;
using System.Threading.Tasks;
using System.Windows.Controls;
using System.Windows.Markup;

using InventoryPlus.Library;
using InventoryPlusPlugIn;


using Business.Data;
using InventoryPlus.Service;
using InventoryPlus.ViewModel;
using NLog;
using DevExpress.Xpf.Editors;
using DevExpress.Xpf.Grid;
using System.Windows;
using DevExpress.Xpf.Bars;
using DevExpress.Xpf.Core.Serialization;

namespace InventoryPlus.Views.Reports
{
    /// <summary>
    /// Interaction logic for NotificationCustomer.xaml
    /// </summary>

    public partial class NotificationCustomer : Page
    {
        /// <summary>
        /// View model shared by every handler on the page. It is set once in the constructor and
        /// also serves as the DataContext.
        /// </summary>
        public GeneralLedgerViewModel Vm { get; private set; }

        #region Constructors

        public NotificationCustomer()
        {
            InitializeComponent();
            Vm = ViewModelFactory.GetGeneralLedgerViewModel();
            DataContext = Vm;
            // Setup waits for Loaded, so the template, date and party list are filled only once
            // the page's controls exist.
            Loaded += OnLoaded;
        }

        #endregion

        private void OnLoaded(object sender, RoutedEventArgs e)
        {
            Vm.LoadContent();
            txtEmailMessage.Text = GetTemplatedMessage();
            // Sets the page language from the current culture, so the page's date and number
            // display follows the user's regional settings.
            Language = XmlLanguage.GetLanguage(CultureInfo.CurrentCulture.IetfLanguageTag);
            // Defaults the date to the first day of the login month: a login on the 17th of a
            // month gives the 1st of that month.
            txtToDate.DateTime = new DateTime(Utility.Instance.LoginDate.Year, Utility.Instance.LoginDate.Month, 1);
            Vm.LoadContent();
            // Starts with an empty list, so the grids have a non-null source before the first
            // extraction.
            Vm.TransactionsColl = new List<General_Ledger>();
            // Uses the same cash and bank exclusion as Extract's all-party branch, so the combo
            // offers only parties that branch would include.
            cmbParty.ItemsSource = Vm.PartyColl.Where(s => s.Head_Id != Utility.Instance.CashHeadId && s.Head_Id != Utility.Instance.BankHeadId).ToList();
        }


        #region Logger ...

        private static Logger logger = LogManager.GetCurrentClassLogger();

        #endregion

        #region Fetching Datasource ...

        private async Task Extract()
        {
            UiHelper.BeginBusyCheck();

            // The current culture is saved before the query runs under en-US. Each exit path must
            // restore it, which is why the early return below also calls ApplyCulture.
            string strCulture = Thread.CurrentThread.CurrentCulture.Name;
            UiHelper.ApplyCulture("en-US");

            Vm.ShowOnlyBalance = true;

            if (chkFilterByParty.IsChecked == true)
            {
                // If filtering by party is on but no party is chosen, the method returns before
                // touching TransactionsColl. The grids keep their previous rows.
                if (cmbParty.EditValue == null)
                {
                    UiHelper.ApplyCulture(strCulture);
                    return;
                }

                List<long> headIds = new List<long>();
                headIds.Add(Convert.ToInt64(cmbParty.EditValue));
                // The single selected head is queried with the same date passed as both range
                // bounds.
                Vm.TransactionsColl = Vm.GetAllLedgersDetails(
                                                             headIds.AsEnumerable(),
                                                             txtToDate.DateTime,
                                                             txtToDate.DateTime,
                                                             Utility.Instance.PeriodID,
                                                             null);
            }
            else
            {
                Vm.TransactionsColl = Vm.GetAllLedgersDetails(
                                                               Vm.HeadsColl.Where(s => s.Head_Id != Utility.Instance.CashHeadId && s.Head_Id != Utility.Instance.BankHeadId).Select(s => s.Head_Id),
                                                               txtToDate.DateTime,
                                                               txtToDate.DateTime,
                                                               Utility.Instance.PeriodID,
                                                               null);

                // Customer masters are added only when no party filter is used. Each one becomes a
                // synthetic row with Head_Id -1 and its contact details copied onto a new Heads
                // object.
                if (ServiceFactory.BusinessData.TotalCustomerMastersCount > 0)
                {
                    var masters = await ServiceFactory.BusinessData.GetCustomerMastersAsync(false);
                    foreach (var master in masters)
                    {
                        var head = new Heads();
                        head.Head_Id = -1;
                        head.Head_Name = master.Customer_Name;
                        head.Print_Name = master.Customer_Name;
                        head.Address = master.Address;
                        head.City = master.City;
                        head.Phone = master.Phone;
                        head.Mobile = master.Mobile;
                        head.EmailID = master.EmailID;

                        // Balance is never set on these rows, so in OnSendClicked `Balance ?? 0`
                        // makes {Bal} read "0" followed by CD_Text.
                        var ledger = new General_Ledger();
                        ledger.Party_Account_Name = master.Customer_Name;
                        ledger.Heads = head;
                        Vm.TransactionsColl.Add(ledger);
                    }
                }
            }

            UiHelper.ApplyCulture(strCulture);
            // Only the grid of the currently selected tab is rebound. The other tab's grid keeps
            // its old source until Extract runs while that tab is selected.
            tbNotification_SelectionChanged();
        }

        #endregion

        #region Events

        private async void OnExtactClicked(object sender, RoutedEventArgs e)
        {
            await Extract();
        }


        /// <summary>
        /// Tab index 0 is the email tab; any other index binds the SMS grid. Both grids focus the
        /// column keyed "AllLedgers".
        /// </summary>
        private void tbNotification_SelectionChanged()
        {
            switch (tbNotification.SelectedIndex)
            {
                case 0:
                    grdEmailledger.ItemsSource = Vm.TransactionsColl;
                    grdEmailledger.CurrentColumn = grdEmailledger.Columns["AllLedgers"];
                    break;
                default:
                    grdSMSledger.ItemsSource = Vm.TransactionsColl;
                    grdSMSledger.CurrentColumn = grdSMSledger.Columns["AllLedgers"];
                    break;
            }
        }


        /// <summary>
        /// The branch is chosen by the button's caption text, so the captions must be exactly "Send
        /// SMS" or "Send Email". Rows are read by visible index, so rows hidden by grid filtering
        /// are not messaged. Sends run one after another on the calling thread.
        /// </summary>
        private void OnSendClicked(object sender, RoutedEventArgs e)
        {
            Button objButton = sender as Button;

            if (Utility.ToString(objButton.Content) == "Send SMS")
            {
                for (int i = 0; i < grdSMSledger.VisibleRowCount; i++)
                {
                    var ledgerdetail = grdSMSledger.GetRow(grdSMSledger.GetRowHandleByVisibleIndex(i)) as General_Ledger;

                    // Replace is case-sensitive, so placeholders must match exactly. {Date} is
                    // today's date, not the date used for the query.
                    string strBODY = txtSMSMessage.Text
                                            .Replace("{CusName}", ledgerdetail.Party_Account_Name)
                                            .Replace("{Date}", DateTime.Now.Date.ToShortDateString())
                                            .Replace("{Bal}", (ledgerdetail.Balance ?? 0).ToString() + " " + ledgerdetail.CD_Text)
                                            .Replace("{Firm}", Utility.Instance.CurrentFirm.Trim());

                    //Validate Phone Numer ...
                    if (!string.IsNullOrWhiteSpace(ledgerdetail.Heads.Mobile))
                    {
                        // Only the Mobile field is used; Phone is ignored for SMS.
                        SMSUtility.SendSMS(strBODY, ledgerdetail.Heads.Mobile);
                    }
                }
            }

            if (Utility.ToString(objButton.Content) == "Send Email")
            {
                for (int i = 0; i < grdEmailledger.VisibleRowCount; i++)
                {
                    var ledgerdetail = grdEmailledger.GetRow(grdEmailledger.GetRowHandleByVisibleIndex(i)) as General_Ledger;

                    string strBODY = txtEmailMessage.Text
                                            .Replace("{CusName}", ledgerdetail.Party_Account_Name)
                                            .Replace("{Date}", DateTime.Now.Date.ToShortDateString())
                                            .Replace("{Bal}", (ledgerdetail.Balance ?? 0).ToString() + " " + ledgerdetail.CD_Text)
                                            .Replace("{Firm}", Utility.Instance.CurrentFirm.Trim());
                    // The subject gets the same placeholder substitution as the body, so
                    // placeholders also work in the subject line.
                    string strSubject = txtEmailSubject.Text
                                    .Replace("{CusName}", ledgerdetail.Party_Account_Name)
                                    .Replace("{Date}", DateTime.Now.Date.ToShortDateString())
                                    .Replace("{Bal}", (ledgerdetail.Balance ?? 0).ToString() + " " + ledgerdetail.CD_Text)
                                    .Replace("{Firm}", Utility.Instance.CurrentFirm.Trim());

                    string strEmailID = ledgerdetail.Heads.EmailID;

                    //Validate Email ...
                    if (!string.IsNullOrWhiteSpace(strEmailID))
                    {
                        // Each recipient gets an individual message with an empty attachment
                        // array.
                        EmailUtility.SendEmail(strEmailID, strBODY, strSubject, null, new Attachment[0]);
                    }
                }
            }
        }

        /// <summary>
        /// One handler serves both radio buttons and tells them apart by Name. The IsLoaded check
        /// ignores Checked events raised before the page loads, so the template set in OnLoaded is
        /// kept.
        /// </summary>
        private void rbtnEmailBalance_Checked(object sender, RoutedEventArgs e)
        {
            if (!IsLoaded)
                return;

            RadioButton objRadioButton = sender as RadioButton;

            if (Utility.ToString((sender as RadioButton).Name) == "rbtnEmailBalance")
            {
                // Only the active tab's template is replaced. The other tab keeps its current text
                // until a radio button is checked again while that tab is selected.
                if (tbNotification.SelectedIndex != 0)
                {
                    txtSMSMessage.Text = "Dear {CusName}, your outstanding balance is {Bal} as on {Date}. {Firm}";
                }
                else
                {
                    txtEmailSubject.Text = "Outstanding Balance Reminder";
                    txtEmailMessage.Text = GetTemplatedMessage();
                }
            }

            if (Utility.ToString(objRadioButton.Name) == "rbtnEmailBirthDay")
            {
                if (tbNotification.SelectedIndex != 0)
                {
                    txtSMSMessage.Text = "Dear {CusName}, wishing you a very Happy Birthday! {Firm}";
                }
                else
                {
                    txtEmailSubject.Text = "Happy Birthday";
                    txtEmailMessage.Text = GMGetTemplatedMessage();
                }
            }
        }

        /// <summary>
        /// Default balance email body. The braced placeholders are filled per row in OnSendClicked.
        /// </summary>
        private string GetTemplatedMessage()
        {
            return "Dear Sir/Madam, " + System.Environment.NewLine +
                    "Your A/c ending with '{CusName}' has outstanding balance of {Bal} as on {Date}.Please make at the earliest." + System.Environment.NewLine +
                    System.Environment.NewLine +
                    "Thanks & Regards, " + System.Environment.NewLine +
                    "{Firm}";
        }

        /// <summary>
        /// Birthday email body. It uses {CusName} and {Firm} but not {Bal} or {Date}.
        /// </summary>
        private string GMGetTemplatedMessage()
        {
            return "Dear '{CusName}' , Wishing you a very Happy Birthday! " + System.Environment.NewLine +
                    "Best wishes for your birthday, and a wonderful year ahead!" + System.Environment.NewLine +
                    System.Environment.NewLine +
                    "Thanks & Regards, " + System.Environment.NewLine +
                    "{Firm}";
        }

        
        /// <summary>
        /// Each export handler passes its own grid and the hosting window to UiHelper.PrintGrid.
        /// </summary>
        private void btnMailDetailExcelExport(object sender, ItemClickEventArgs e)
        {
            UiHelper.PrintGrid(grdEmailledger, Window.GetWindow(this));
        }

        private void btnSMSDetailExcelExport(object sender, ItemClickEventArgs e)
        {
            UiHelper.PrintGrid(grdSMSledger, Window.GetWindow(this));
        }

        #endregion

    }
}
