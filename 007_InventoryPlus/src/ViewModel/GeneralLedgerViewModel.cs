/*
 * Backs the general ledger, brokerage and audit report screens. LoadContent fills the lookup lists
 * from the database and the accounting service: modules, audit operations, users, head groups,
 * active parties, brokerages and tax information. GetAllLedgersDetails walks a set of head ids
 * and, depending on ShowOnlyBalance, returns either each head's labelled transactions from a
 * per-branch connection or one balance row per head; IncludeAllZeroLedger decides whether zero
 * rows are kept. GroupColl must be loaded by LoadContent before a balance-only ledger run, because
 * each balance row's group name is looked up in it. GetAllAuditDetails loads recent audit rows for
 * the current branch into AuditTrialColl.
 */
using Business.Data;
using Dapper;
using static Business.Data.Constants;
using Common.Utilities;
using DevExpress.Mvvm;
using InventoryPlus.Service;
using LocalResources;
using System;
using System.Collections.Generic;
using System.Linq;
using System.Threading;
using Constants = Business.Data.Constants;

namespace InventoryPlus.ViewModel
{
    public partial class GeneralLedgerViewModel : BindableBase
    {
        /// <summary>
        /// Nothing is loaded here, so every collection stays null until LoadContent runs.
        /// </summary>
        public GeneralLedgerViewModel()
        {
        }

        /// <summary>
        /// Holds the active customer and supplier heads that LoadContent selects, ordered by name.
        /// </summary>
        public List<Heads> PartyColl
        {
            get
            {
                return partyColl;
            }
            set
            {
                partyColl = value;
                RaisePropertyChanged("PartyColl");
            }
        }
        List<Heads> partyColl;

        /// <summary>
        /// Has no backing field, so every read calls GetAllHeads again, including each lookup
        /// inside the per-head loop of GetAllLedgersDetails.
        /// </summary>
        public List<Heads> HeadsColl
        {
            get
            {
                return ServiceFactory.Accounting.GetAllHeads();
            }
        }

        /// <summary>
        /// Head groups, used by GetAllLedgersDetails to resolve a head's Head_group id to its
        /// Group_name.
        /// </summary>
        public List<Heads_groups> GroupColl
        {
            get
            {
                return groupColl;
            }
            set
            {
                groupColl = value;
                RaisePropertyChanged("GroupColl");
            }
        }
        List<Heads_groups> groupColl;

        public List<General_Ledger> TransactionsColl
        {
            get
            {
                return transactionsColl;
            }
            set
            {
                transactionsColl = value;
                RaisePropertyChanged("TransactionsColl");
            }
        }
        List<General_Ledger> transactionsColl;

        /// <summary>
        /// When false, GetAllLedgersDetails drops all-zero transaction rows and balance rows whose
        /// computed balance is zero.
        /// </summary>
        public bool IncludeAllZeroLedger
        {
            get
            {
                return includeAllZeroLedger;
            }
            set
            {
                includeAllZeroLedger = value;
                RaisePropertyChanged("IncludeAllZeroLedger");
            }
        }
        bool includeAllZeroLedger;

        /// <summary>
        /// Switches GetAllLedgersDetails between loading transactions (false) and loading only one
        /// balance row per head (true); the two modes never run together.
        /// </summary>
        public bool ShowOnlyBalance
        {
            get
            {
                return showOnlyBalance;
            }
            set
            {
                showOnlyBalance = value;
                RaisePropertyChanged("ShowOnlyBalance");
            }
        }
        bool showOnlyBalance;

        public List<clsTaxReport> VarReportColl
        {
            get
            {
                return varReportColl;
            }
            set
            {
                varReportColl = value;
                RaisePropertyChanged("VarReportColl");
            }
        }
        List<clsTaxReport> varReportColl;


        public List<clsTaxReport> VarReportBindingColl
        {
            get
            {
                return varReportBindingColl;
            }
            set
            {
                varReportBindingColl = value;
                RaisePropertyChanged("VarReportBindingColl");
            }
        }
        List<clsTaxReport> varReportBindingColl;

        public List<Brokerage> BrokerColl
        {
            get
            {
                return brokerColl;
            }
            set
            {
                brokerColl = value;
                RaisePropertyChanged("BrokerColl");
            }
        }
        List<Brokerage> brokerColl;

        /// <summary>
        /// Null assignments are ignored, so the selection keeps the last non-null brokerage and
        /// raises no change notification.
        /// </summary>
        public Brokerage SelectedBrokerage
        {
            get
            {
                return selectedBrokerage;
            }
            set
            {
                if (value == null)
                    return;
                selectedBrokerage = value;
                RaisePropertyChanged("SelectedBrokerage");
            }
        }
        Brokerage selectedBrokerage;

        public List<BrokerageReport> BrokerageRepoColl
        {
            get
            {
                return brokerageRepoColl;
            }
            set
            {
                brokerageRepoColl = value;
                RaisePropertyChanged("BrokerageRepoColl");
            }
        }
        List<BrokerageReport> brokerageRepoColl;

        public List<Stock_register> StockRegisterColl
        {
            get
            {
                return stockRegisterColl;
            }
            set
            {
                stockRegisterColl = value;
                RaisePropertyChanged("StockRegisterColl");
            }
        }
        List<Stock_register> stockRegisterColl;

        public List<Invoice_BillWise_payment> BillWise_PaymentColl
        {
            get
            {
                return billWisePaymentColl;
            }
            set
            {
                billWisePaymentColl = value;
                RaisePropertyChanged("BillWise_PaymentColl");
            }
        }
        List<Invoice_BillWise_payment> billWisePaymentColl;

        /// <summary>
        /// This setter and those of the audit, operations, modules and user lists raise no change
        /// notification, so bound views only see new values if a notification is raised separately.
        /// </summary>
        public List<Tax_Informations> TaxInformations
        {
            get
            {
                return taxInformations;
            }
            set
            {
                taxInformations = value;
            }
        }
        List<Tax_Informations> taxInformations;

        public List<Audit_Trial> AuditTrialColl
        {
            get
            {
                return auditTrialColl;
            }
            set
            {
                auditTrialColl = value;
            }
        }
        List<Audit_Trial> auditTrialColl;


        public List<ChoiceList> Operations
        {
            get
            {
                return operations;
            }
            set
            {
                operations = value;
            }
        }
        List<ChoiceList> operations;

        public List<ChoiceList> Modules
        {
            get
            {
                return modules;
            }
            set
            {
                modules = value;
            }
        }
        List<ChoiceList> modules;
        public List<Users> UserColl
        {
            get
            {
                return userColl;
            }
            set
            {
                userColl = value;
            }
        }
        List<Users> userColl;

        /// <summary>
        /// Loads Db content
        /// </summary>
        public void LoadContent()
        {
            #region Modules
            // Turns each ModuleTypes value into a ChoiceList whose ID is the enum's integer value
            // and whose display text is its description.
            Modules = Enum.GetValues(typeof(Constants.ModuleTypes)).Cast<Constants.ModuleTypes>().Select(_ModuleTypes => new ChoiceList
            { ID = (int)(_ModuleTypes), DisplayMember = Constants.GetDescription(_ModuleTypes) }).ToList();
            #endregion

            #region Operations

            // Builds the audit operation choices the same way from the AuditOperations enum.
            Operations = Enum.GetValues(typeof(AuditOperations)).Cast<AuditOperations>().Select(_AuditOperations => new ChoiceList
            { ID = (int)(_AuditOperations), DisplayMember = Constants.GetDescription(_AuditOperations) }).ToList();

            #endregion
            #region UserColl
            // Users are sorted by name in memory after the query returns.
            UserColl = InventoryPlus.DataBaseHandler.InventoryVault.db.Query<Users>(QueryConstants.GetAllUsersQuery).OrderBy(s => s.User_name).ToList();
            #endregion
            #region Heads
            GroupColl = InventoryPlus.DataBaseHandler.InventoryVault.db.Query<Heads_groups>(QueryConstants.QueryHeads_groups).ToList();
            // Keeps only heads whose type is Customers or Suppliers and whose Status is the string
            // "1", sorted by name.
            PartyColl = HeadsColl.Where(s => (s.Head_type == (long)HeadTypes.Customers || s.Head_type == (long)HeadTypes.Suppliers) && s.Status == "1").OrderBy(s => s.Name).ToList();
            #endregion

            #region Brokerage
            // Brokerages are ordered by Code.
            BrokerColl = InventoryPlus.DataBaseHandler.InventoryVault.db.Query<Brokerage>(QueryConstants.GetAllBrokeragesQuery).OrderBy(s => s.Code).ToList();
            #endregion
            TaxInformations = InventoryPlus.DataBaseHandler.InventoryVault.db.Query<Tax_Informations>(QueryConstants.GetTaxInformationsQuery).ToList();
        }

        /// <summary>
        /// Load the Ledger transactions for one or more heads - and also get the opening balance
        /// </summary>
        public List<General_Ledger> GetAllLedgersDetails(IEnumerable<long> heads, DateTime fromDate, DateTime toDate, long branchId, IProgress<string> progress = null)
        {

            // Rows from all heads accumulate here in the order the head ids are given.
            List<General_Ledger> leds = new List<General_Ledger>();
            // Saves the current culture name so it can be restored after the loop, while the
            // ledger culture is in effect for formatting and localized labels.
            var currentCulture = Thread.CurrentThread.CurrentCulture.Name;
            UiHelper.ApplyCulture("LEDGER_CULTURE");
            foreach (var id in heads)
            {
                // Each id is resolved against a fresh HeadsColl read.
                var headItm = HeadsColl.Where(s => s.Id == id).FirstOrDefault();
                if (progress != null)
                {
                    // The progress text prefers the English name and falls back to Name when the
                    // English name is blank.
                    var headname = headItm.Name_in_english.IsNullEmptyOrWhitespaceString() ? headItm.Name : headItm.Name_in_english;
                    var strHeadCode = headItm.Str_head_code.IsNullEmptyOrWhitespaceString() ? "" : "(" + headItm.Str_head_code;
                    progress.Report(headname + strHeadCode);
                }
                #region Load transactions only when required is required to avoid unnecessary load of data
                if (ShowOnlyBalance == false)
                {
                    #region Transactions
                    // Opens a branch-specific helper for each head and closes it right after the
                    // fetch.
                    var locaLDataEngine = new BranchSqlHelper(branchId);
                    var ledgerTrans = DalForFileLib.FindHeads(locaLDataEngine, headItm, fromDate, toDate);
                    locaLDataEngine.CloseSqlConnection();
                    if (ledgerTrans != null && ledgerTrans.Count() > 0)
                    {
                        // Credit-heavy rows get the primary head name and debit-heavy rows get the
                        // secondary one; rows with equal debit and credit get neither.
                        ledgerTrans.Where(s => s.debit_balance < s.credit_balance).ForEachParallel(AssignPrimaryHeadName);
                        ledgerTrans.Where(s => s.debit_balance > s.credit_balance).ForEachParallel(AssignSecondaryHeadName);
                        // Journal vouchers are relabelled by direction: credit-heavy becomes
                        // PAYMENT, debit-heavy becomes RECEIPT.
                        ledgerTrans.Where(s => s.entry_type == "JV" && s.debit_balance < s.credit_balance).ForEachParallel(s => s.ProcessType = LocalizationMGR.GetString("PAYMENT"));
                        ledgerTrans.Where(s => s.entry_type == "JV" && s.debit_balance > s.credit_balance).ForEachParallel(s => s.ProcessType = LocalizationMGR.GetString("RECEIPT"));
                        // Replaces the "$rs" placeholder with the row's ledger_mode; it runs after
                        // the JV relabelling, so those labels are included.
                        ledgerTrans.ForEachParallel(s => s.ProcessType = s.ProcessType.Replace("$rs", s.ledger_mode));
                        // Cash sales invoice rows are labelled RECEIPT after the placeholder step,
                        // so this label is not run through the "$rs" substitution.
                        ledgerTrans.Where(s => s.head_name == LocalizationMGR.GetString("CASH_SALES_ACCOUNT") && s.entry_type == "SIV").ForEach(s => s.ProcessType = LocalizationMGR.GetString("RECEIPT"));
                        // Zero filtering only applies when the head has at most one row: a single
                        // row with debit 0 and credit 0 is dropped, but two all-zero rows are both
                        // kept.
                        if (IncludeAllZeroLedger == false && ledgerTrans.Count() <= 1)
                        {
                            ledgerTrans = ledgerTrans.Where(s => s.debit_balance != 0 || s.credit_balance != 0).ToList();
                        }
                        leds.AddRange(ledgerTrans);
                    }
                    ledgerTrans = null;
                    #endregion
                }
                #endregion
                #region Add opening balance
                if (ShowOnlyBalance)
                {
                    // A null result means no balance row, and the head then contributes nothing in
                    // this mode.
                    var openingBal = RepositoryServiceRouter.Instance.GetLedgerBalance(headItm, branchId);
                    if (openingBal != null)
                    {
                        // Stamps the head's identity and code onto the balance row so it can be
                        // shown and grouped alongside other heads.
                        openingBal.head_name = headItm.Name;
                        openingBal.head_id = headItm.Id;
                        openingBal.ledger_id = headItm.Code;
                        openingBal.Head = headItm;
                        // Looks up the head's group in GroupColl by Head_group.
                        openingBal.head_group = GroupColl.Where(s => s.Id == headItm.Head_group).FirstOrDefault().Group_name;
                        if (IncludeAllZeroLedger)
                        {
                            leds.Add(openingBal);
                        }
                        else
                        {
                            #region Calculate Amounts
                            // Example: fic_deb_bal 500 and fic_cre_bal 200 give 300; with lc_rate
                            // 300 the local balance is 0 and the row is dropped. If any operand is
                            // null the result is null, null != 0m is true, and the row is kept.
                            decimal? ficGrandbalance = openingBal.fic_deb_bal - openingBal.fic_cre_bal;
                            decimal? localGrandbalance = ficGrandbalance - openingBal.lc_rate;
                            if (localGrandbalance != 0m)
                            {
                                leds.Add(openingBal);
                            }
                            #endregion
                        }
                    }
                    openingBal = null;
                }
                #endregion

            }
            // Restores the culture saved before the loop.
            UiHelper.ApplyCulture(currentCulture);
            return leds;
        }

        /// <summary>
        /// Get Report of All Audit
        /// </summary>
        public void GetAllAuditDetails(DateTime fromDate, DateTime toDate)
        {
            // The current branch id and both dates are formatted straight into the SQL text; rows
            // come back newest id first, capped at 200.
            var query = @"select ID, Created_date, IP, Operation_type, Table_ID, User_Name, Description, Module_name, Business_name, Branch_name, Column_name, Column_old, Column_new 
from Audit_Trial 
where Branch_id in ( " + BusinessVariables.currentBranchId + @")
and Created_date between " + fromDate.ToDbString() + @" and " + toDate.ToDbString() + " order by ID desc limit 200;";
            AuditTrialColl = InventoryPlus.DataBaseHandler.InventoryVault.db.Query<Audit_Trial>(query).ToList();
            // Needed because the AuditTrialColl setter does not raise a notification itself.
            RaisePropertyChanged("AuditTrialColl");

        }
    }
}
