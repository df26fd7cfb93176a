/*
 * Backs a customer selection and maintenance screen. It builds two lists of account heads, each
 * with cash ledgers ahead of customers, tracks the selected customer, and saves, deactivates or
 * converts customer masters through the repository router, queuing each change for sync. The
 * constructor runs OnInit, which fills the cash-and-carry list, attaches once to the accounting
 * service's AccountRefreshed event, loads the custom-field definitions and fills CustomerColl.
 * When that event fires, CustomerColl is rebuilt on the application dispatcher. Each path that
 * writes data ends in Refresh(true), and Dispose detaches the event handler.
 */
using Business.Data;
using Common.Utilities;
using InventoryPlus.Service;
using NLog;
using System;
using System.Collections.Generic;
using System.Collections.ObjectModel;
using System.Linq;
using System.Text;
using System.Threading.Tasks;
using Constants = Business.Data.Constants;

namespace InventoryPlus.ViewModel
{
    public class CustomerMasterViewModel : DevExpress.Mvvm.BindableBase, IDisposable
    {
        /// <summary>
        /// Static, so one logger is shared by every instance of this view model.
        /// </summary>
        private static Logger logger = LogManager.GetCurrentClassLogger();
        private Constants.UserTypes _UserType;
        private bool _IsCustomerSelected;
        private ObservableCollection<Heads> _CashAndCarryCustomers;
        private ObservableCollection<Heads> _CustomerColl;
        private Heads _SelectedCustomer;
        private List<Custom_field_master> _CustomfieldCustomerColl;
        private bool _IsEdit;
        /// <summary>
        /// Makes onLoad attach OnAccountRefreshed at most once per instance, and lets Dispose
        /// detach it only when it was attached.
        /// </summary>
        private bool _IsAccountRefreshedSubscribed = false;

        public Constants.UserTypes UserType
        {
            get { return _UserType; }
            set { _UserType = value; }
        }

        /// <summary>
        /// True only when the selection is a real customer rather than the first cash ledger; while
        /// it is true, FindCashnCaryCustomerbyPhone does no search and returns null.
        /// </summary>
        public bool IsCustomerSelected
        {
            get { return _IsCustomerSelected; }
            set
            {
                _IsCustomerSelected = value;
                RaisePropertyChanged(nameof(IsCustomerSelected));
            }
        }

        /// <summary>
        /// Gets or Sets the Cash Customers List single instance
        /// </summary>
        public ObservableCollection<Heads> CashAndCarryCustomers
        {
            get { return _CashAndCarryCustomers; }
            set
            {
                _CashAndCarryCustomers = value;
                RaisePropertyChanged(nameof(CashAndCarryCustomers));
            }
        }
        /// <summary>
        /// Gets or sets the list of customers which is filled from the database
        /// </summary>
        public ObservableCollection<Heads> CustomerColl
        {
            get { return _CustomerColl; }
            set
            {
                _CustomerColl = value;
                RaisePropertyChanged(nameof(CustomerColl));
            }
        }
        /// <summary>
        /// Gets or Sets selected Customer
        /// </summary>
        public Heads SelectedCustomer
        {
            get
            {
                return _SelectedCustomer;
            }
            set
            {
                // Only heads with a positive Head_id go through cloning and the balance load; null
                // or a non-positive id is stored as given and clears the selected flag.
                if (value != null && value.Head_id > 0)
                {
                    // The stored selection is the result of DeepClone, not the passed object, and
                    // LoadLedgerBalanceAsync later writes its balance fields on this stored
                    // object.
                    _SelectedCustomer = global::Common.Utilities.Extensions.DeepClone(value);
                    // RefreshCashAndCarryCustomers puts cash ledgers first, so the first entry is
                    // the first cash ledger; choosing a head with its Heads_uid counts as no
                    // customer selected.
                    if (_SelectedCustomer.Head_id <= 0 || _SelectedCustomer.Heads_uid == CashAndCarryCustomers?.FirstOrDefault()?.Heads_uid)
                    {
                        IsCustomerSelected = false;
                    }
                    else
                    {
                        IsCustomerSelected = true;
                        // The balance load is posted to the dispatcher and not awaited, so the
                        // setter returns before Base_balance is filled; the loaded values are
                        // written only if _SelectedCustomer still holds the same head when the
                        // load finishes.
                        System.Windows.Application.Current.Dispatcher.BeginInvoke(new Action(async () => await LoadLedgerBalanceAsync(value)));
                    }
                }
                else
                {
                    IsCustomerSelected = false;
                    _SelectedCustomer = value;
                }
                // Raised on every assignment, even when the same head is set again.
                RaisePropertyChanged(nameof(SelectedCustomer));
            }
        }
        /// <summary>
        /// Gets or Sets the list of customer master custom fields which is filled from the database
        /// </summary>
        public List<Custom_field_master> CustomfieldCustomerColl
        {
            get { return _CustomfieldCustomerColl; }
            set
            {
                _CustomfieldCustomerColl = value;
                RaisePropertyChanged(nameof(CustomfieldCustomerColl));
            }
        }
        /// <summary>
        /// Open customer master to edit selected account
        /// </summary>
        public bool IsEdit
        {
            // Has no change notification, so the view does not see changes to it through binding.
            get { return _IsEdit; }
            set
            {
                _IsEdit = value;
            }
        }
        /// <summary>
        /// View model Constructor
        /// </summary>
        public CustomerMasterViewModel()
        {
            OnInit();
        }

        /// <summary>
        /// Runs the all-branch balance query on the thread pool; since the setter does not await
        /// it, any exception is logged here and not rethrown.
        /// </summary>
        private async Task LoadLedgerBalanceAsync(Heads customer)
        {
            try
            {
                Business.Data.General_Ledger generalLedger = await Task.Run(() => RepositoryServiceRouter.Instance.GetLedgerBalanceForAllBranches(customer));
                if (_SelectedCustomer == null || _SelectedCustomer.Head_id != customer.Head_id)
                {
                    return;
                }
                // These fields are written without raising PropertyChanged for SelectedCustomer.
                _SelectedCustomer.Base_balance = generalLedger.base_balance;
                _SelectedCustomer.Base_transaction_type = generalLedger.base_transaction_type;
            }
            catch (Exception ex)
            {
                logger.Error(ex, "Error in GetLedgerBalanceForAllBranches");
            }
        }

        /// <summary>
        /// This method will initialize the customer Master window
        /// </summary>
        public void OnInit()
        {
            // All three loads pass false and read from the services' existing data; onLoad(false)
            // only attaches the refresh handler.
            RefreshCashAndCarryCustomers(false);
            onLoad(false);
            // Keeps only custom fields whose number is AccountsGeneral and whose master type is
            // the Object type name.
            CustomfieldCustomerColl = ServiceFactory.MasterData.GetCustomFieldMaster(false).Where(s => s.Field_number == (int)Constants.CustomFieldMasterFieldNumbers.AccountsGeneral && s.Master_type == Constants.CustomFieldMasterType.Object.ToString()).ToList();
            RefreshCustomers(false);
        }
        public void onLoad(bool ReloadFromDB = false)
        {
            // With true, the heads and customer masters are fetched again from the database before
            // the handler is attached; their return values are not used here.
            if (ReloadFromDB)
            {
                var heads = ServiceFactory.Accounting.GetAllHeads(true);
                ServiceFactory.BusinessData.GetCustomerMasters(true);
            }
            // If Accounting is null, nothing is attached and the flag stays false, so a later
            // onLoad call can still attach.
            if (ServiceFactory.Accounting != null)
            {
                if (!_IsAccountRefreshedSubscribed)
                {
                    ServiceFactory.Accounting.AccountRefreshed += OnAccountRefreshed;
                    _IsAccountRefreshedSubscribed = true;
                }
            }
        }
        private void OnAccountRefreshed(object sender, EventArgs e)
        {
            // Whatever thread raises the event, the rebuild is queued on the application
            // dispatcher and the handler returns at once.
            System.Windows.Application.Current.Dispatcher.BeginInvoke(new Action(RefreshInternal));
        }

        private void RefreshInternal()
        {
            try
            {
                // Only CustomerColl is rebuilt; CashAndCarryCustomers keeps its earlier contents.
                RefreshCustomers(true);
            }
            catch
            {
                // Prevent BeginInvoke exceptions from bubbling during window closing sequence
            }
        }

        /// <summary>
        /// Both lists are rebuilt with the same refresh flag, customers first.
        /// </summary>
        public void Refresh(bool refresh = false)
        {
            RefreshCustomers(refresh);
            RefreshCashAndCarryCustomers(refresh);
        }

        private void RefreshCashAndCarryCustomers(bool refresh = false)
        {
            // Customer masters become heads through ToHead; unlike RefreshCustomers, this list
            // keeps duplicates, so a head among both cash ledgers and customers shows twice.
            List<Heads> customerHeads = ServiceFactory.BusinessData.GetCustomerMasters(refresh).Select(c => c.ToHead()).ToList();
            List<Heads> cashAndCarryCustomers = new List<Heads>();
            cashAndCarryCustomers.AddRange(ServiceFactory.Accounting.GetCashLedgers(false));
            cashAndCarryCustomers.AddRange(customerHeads);
            CashAndCarryCustomers = global::Common.Utilities.Extensions.ToObservableCollection<Heads>(cashAndCarryCustomers);
        }

        /// <summary>
        /// This method will Populate customers from the Database
        /// </summary>
        public void RefreshCustomers(bool refresh = false)
        {
            // Merges cash ledgers then customers, and a null result from either service is treated
            // as empty.
            logger.Info("Refreshing customers");
            var customerHeads = ServiceFactory.Accounting.GetCustomers(refresh);
            IEnumerable<Business.Data.Heads> customers = customerHeads ?? Enumerable.Empty<Business.Data.Heads>();
            IEnumerable<Business.Data.Heads> cashledger = ServiceFactory.Accounting.GetCashLedgers(false);
            if (cashledger == null)
            {
                cashledger = Enumerable.Empty<Business.Data.Heads>();
            }
            List<Business.Data.Heads> allCustomers = new List<Heads>();
            // The first head seen for each Head_id wins: with a cash ledger and a customer both at
            // Head_id 5, only the cash ledger is kept, and null entries are skipped.
            var existingHeadIds = new HashSet<long>();

            foreach (var cash in cashledger)
            {
                // Check if the item is not null and has not been added already
                if (cash != null && existingHeadIds.Add(cash.Head_id))
                {
                    allCustomers.Add(cash);
                }
            }

            foreach (var customer in customers)
            {
                // Check if the item is not null and has not been added already
                if (customer != null && existingHeadIds.Add(customer.Head_id))
                {
                    allCustomers.Add(customer);
                }
            }

            // Assigning null first raises two PropertyChanged notifications, the first with a null
            // collection, before the new one is bound.
            CustomerColl = null;
            CustomerColl = global::Common.Utilities.Extensions.ToObservableCollection<Heads>(allCustomers);
            logger.Info("Customers refreshed");
        }


        /// <summary>
        /// Returns the first customer master whose normalized phone1 or email contains the
        /// normalized search text, ignoring case. For example, "(555) 123" becomes "555123" and
        /// matches a phone "555-1234". An empty or whitespace search normalizes to an empty string,
        /// which every non-null phone or email contains.
        /// </summary>
        public Customer_Master FindCashnCaryCustomerbyPhone(string strSearchString)
        {
            if (!IsCustomerSelected)
            {
                string normalized = NormalizeText(strSearchString);

                var matchedCustomer = ServiceFactory.BusinessData.GetCustomerMasters(false).FirstOrDefault(s =>
                    (s.phone1 != null && NormalizeText(s.phone1).Contains(normalized, StringComparison.OrdinalIgnoreCase)) ||
                    (s.email != null && NormalizeText(s.email).Contains(normalized, StringComparison.OrdinalIgnoreCase)));

                if (matchedCustomer != null)
                {
                    // Going through the setter clones the head and, for a real customer, starts
                    // the balance load and sets IsCustomerSelected.
                    SelectedCustomer = matchedCustomer.ToHead();
                }
                else
                {
                    //Clear Fields
                    SelectedCustomer = ServiceFactory.Accounting.GetCashLedgers(false).FirstOrDefault();
                    // Falls back to the first cash ledger, or null if there is none;
                    // SetDefault_Value gets the stored selection, the setter's clone when that
                    // ledger's Head_id is positive.
                    DefaultCustomer.SetDefault_Value(SelectedCustomer);
                }


                RaisePropertyChanged(nameof(IsCustomerSelected));
                // Null here means no customer matched and the selection was reset to the cash
                // ledger.
                return matchedCustomer;
            }
            return null;
        }

        /// <summary>
        /// Each non-empty normalized field of customerToCheck must be contained in the same field
        /// of a stored customer; an empty field matches anything. For example, name "Ann" with no
        /// phone or email returns the first customer whose name contains "Ann". Returns null for an
        /// empty list, all three fields empty, or any exception, including a null customerToCheck.
        /// </summary>
        private Customer_Master FindMatchingCustomer(Customer_Master customerToCheck)
        {
            try
            {
                List<Customer_Master> customers = ServiceFactory.BusinessData.GetCustomerMasters(false);
                if (customers == null || !customers.Any())
                {
                    return null;
                }

                string searchName = NormalizeText(customerToCheck.object_name);
                string searchPhone = NormalizeText(customerToCheck.phone1);
                string searchEmail = NormalizeText(customerToCheck.email);

                if (string.IsNullOrEmpty(searchName) && string.IsNullOrEmpty(searchPhone) && string.IsNullOrEmpty(searchEmail))
                {
                    return null;
                }

                return customers.FirstOrDefault(customer =>
                    NormalizeText(customer.object_name).Contains(searchName, StringComparison.OrdinalIgnoreCase)
                    && NormalizeText(customer.phone1).Contains(searchPhone, StringComparison.OrdinalIgnoreCase)
                    && NormalizeText(customer.email).Contains(searchEmail, StringComparison.OrdinalIgnoreCase));
            }
            catch (Exception ex)
            {
                logger.Error(ex, "Error while searching for a matching customer");
                return null;
            }
        }

        /// <summary>
        /// Saves or Updates Customer Master and also updation of account head if Cash Customers are converted into customers
        /// </summary>
        /// <param name="saveType"></param>
        /// <param name="cashCustomerMaster"></param>
        public long SaveCustomerMaster(int saveType, Customer_Master cashCustomerMaster)
        {
            // saveType 1 inserts, 2 updates, 3 deactivates; any other value only refreshes. On
            // insert, an existing match returns its head_id at once, without saving or refreshing.
            if (saveType == 1)
            {
                Customer_Master matchedCustomer = FindMatchingCustomer(cashCustomerMaster);
                if ((matchedCustomer)?.head_id > 0)
                {
                    return matchedCustomer.head_id;
                }
                else
                {
                    // The record returned by the repository is applied to cashCustomerMaster
                    // through CopyFrom before its head_id is used for the sync entry and the
                    // return value.
                    cashCustomerMaster.CopyFrom(RepositoryServiceRouter.Instance.SaveCustomerMaster(false, "", cashCustomerMaster, ""));
                    SyncService.Instance.QueueSync(cashCustomerMaster.head_id.ToString(), null, Constants.SyncModule.CustomerMaster, Constants.SyncOperations.Insert, "");
                }

            }
            if (saveType == 2)
            {
                cashCustomerMaster.CopyFrom(RepositoryServiceRouter.Instance.SaveCustomerMaster(true, "", cashCustomerMaster, ""));
                SyncService.Instance.QueueSync(cashCustomerMaster.head_id.ToString(), null, Constants.SyncModule.CustomerMaster, Constants.SyncOperations.Update, "");
            }
            if (saveType == 3)
            {
                var insertQuery = new StringBuilder();
                // Deactivation keeps the customer_master row with is_active set to 0 and removes
                // its opening balance rows.
                insertQuery.AppendLine("UPDATE dbo.customer_master SET is_active=0 WHERE head_id = " + cashCustomerMaster.head_id + ";");
                insertQuery.AppendLine("DELETE FROM setup.opening_balance WHERE head_id=" + cashCustomerMaster.head_id + ";");
                RepositoryServiceRouter.Instance.Execute(insertQuery.ToString());
                // The same SQL text that was run locally is handed to the sync queue with the
                // Delete operation.
                SyncService.Instance.QueueSync(cashCustomerMaster.head_id.ToString(), null, Constants.SyncModule.CustomerMaster, Constants.SyncOperations.Delete, insertQuery.ToString());
            }
            // Reloads both lists with refresh true, so they show the saved state.
            Refresh(true);
            return cashCustomerMaster.head_id;
        }
        /// <summary>
        /// The head row is deleted by headId only if it is a customer head of type 14 or 15 that is
        /// not a sales target; head_detail rows are deleted and the customer master deactivated by
        /// CustId.
        /// </summary>
        public void DeleteCashAndcarryCustomerAndConvertToAccount(long headId, long CustId)
        {
            var insertQuery = new StringBuilder();
            insertQuery.AppendLine("DELETE FROM setup.head WHERE is_customer=1 AND head_type_id IN(14,15) AND is_sales_target=0 AND head_id = " + headId + ";DELETE FROM setup.head_detail WHERE head_id=" + CustId + ";");
            insertQuery.AppendLine("UPDATE dbo.customer_master SET is_active=0 WHERE head_id = " + CustId + ";");
            RepositoryServiceRouter.Instance.Execute(insertQuery.ToString());
            // The sync entry is keyed by CustId and carries the full SQL text.
            SyncService.Instance.QueueSync(CustId.ToString(), null, Constants.SyncModule.CustomerMaster, Constants.SyncOperations.Delete, insertQuery.ToString());

            Refresh(true);
        }
        /// <summary>
        /// Compares NewData with the CustomerColl entry that has the same Head_id, passing null as
        /// the first head when none exists; false when NewData or CustomerColl is null.
        /// </summary>
        public bool IsCustomerAddressChangedVerify(Heads NewData)
        {
            var NewHead = NewData;
            if (NewHead != null && CustomerColl != null)
            {
                return InventoryPlus.Library.Utility.Instance.IsHeadDataChanged(CustomerColl.Where(s => s.Head_id == NewData.Head_id).FirstOrDefault(), NewHead);

            }
            return false;
        }

        /// <summary>
        /// Each out value counts records for customer Id: non-void estimations, non-void non-draft
        /// sales invoices, and non-void non-draft work orders not yet completed.
        /// </summary>
        public void IsCustomerExistInInvoice(long Id, out long estimation, out long sales, out long workOrder)
        {
            estimation = RepositoryServiceRouter.Instance.RecordCount($"SELECT estimation_id FROM inventory.estimation WHERE customer_id={Id}  AND is_void=0");
            sales = RepositoryServiceRouter.Instance.RecordCount($"SELECT si.sales_invoice_id FROM inventory.sales_invoice si WHERE is_void=0 AND is_draft=0 AND si.customer_id={Id}");
            workOrder = RepositoryServiceRouter.Instance.RecordCount($"SELECT work_order_id FROM inventory.work_order WHERE is_void=0 AND is_draft=0 AND is_completed=0 AND customer_id={Id}");
        }


        /// <summary>
        /// Null, empty or whitespace input gives an empty string; otherwise hyphens, parentheses
        /// and spaces are removed, so "+1 (555) 010-9999" becomes "+15550109999".
        /// </summary>
        private static string NormalizeText(string input)
        {
            if (string.IsNullOrWhiteSpace(input))
                return string.Empty;

            string normalized = input
                .Replace("-", "")
                .Replace("(", "")
                .Replace(")", "")
                .Replace(" ", "")
                .Replace("+", "+");

            return normalized;
        }

        /// <summary>
        /// Detaches the refresh handler so later AccountRefreshed events no longer reach this
        /// instance; any exception during detaching is discarded.
        /// </summary>
        public void Dispose()
        {
            try
            {
                if (ServiceFactory.Accounting != null && _IsAccountRefreshedSubscribed)
                {
                    ServiceFactory.Accounting.AccountRefreshed -= OnAccountRefreshed;
                    _IsAccountRefreshedSubscribed = false;
                }
            }
            catch { }
        }
    }
}
