/*
 * View model behind the voucher, adjustment, bank reconciliation and reminder screens. The
 * constructor subscribes to the accounting service's refresh event and fills the account head
 * lists. onLoad(type) then resets the header, the snapshot lists and the working collection for
 * that screen. SearchVRA queries general ledger rows through the repository router, building the
 * account filter from the cash and bank heads in HeadsColl. HeadsColl and HeadsBy are read by
 * onLoad and SearchVRA, so loadAccounts must have run first; the constructor ensures this.
 */
using Business.Data;
using Common.Utilities;
using Dapper;
using InventoryPlus.Library;
using InventoryPlus.Service;
using System;
using System.Collections.Generic;
using System.Collections.ObjectModel;
using System.IO;
using System.Linq;

namespace InventoryPlus.ViewModel
{
    public partial class VoucherViewModel : DevExpress.Mvvm.BindableBase
    {
        #region Constructor

        /// <summary>
        /// Subscribes before loading so a refresh raised later also reloads the lists; the first
        /// load happens here so HeadsBy is filled before onLoad reads it.
        /// </summary>
        public VoucherViewModel()
        {
            OnInit();
            loadAccounts();
        }
        #endregion


        #region Variables

        private Stream DetailReportStream;
        private Stream SummaryReportStream;
        /// <summary>
        /// Custom fields for the voucher header, loaded by loadAccounts. It is a public field, so
        /// reassigning it raises no change notification.
        /// </summary>
        public List<Custom_field_master> CustomfieldVoucherHeaderColl;
        private bool isEdit;
        private defaults defaultSettings;
        private company_Info companyInfo;
        private Heads selectedCustomer;
        private ObservableCollection<Heads> headsColl;
        private ObservableCollection<Heads> headsCollVoucher;
        private ObservableCollection<Heads> headsBy;
        private List<Heads> headsBankOD;
        private ObservableCollection<Heads> dueCustomerColl;
        private ObservableCollection<Heads> dueVendorColl;
        private ObservableCollection<General_Ledger> voucher;
        private ObservableCollection<General_Ledger> adjustment;
        private cashbook header;
        /// <summary>
        /// Snapshots of a previous header and rows; onLoad resets all three to empty objects.
        /// </summary>
        private cashbook oldHeader;
        private List<General_Ledger> oldAdjustment;
        private List<General_Ledger> oldVoucher;
        private int errors;
        private bool isSaveBtnEnabled;
        private bool isPrintBtnEnabled;
        private bool isDeleteVoucherBtnVisible2;
        private ChoiceList selectedReport;
        /// <summary>
        /// Set once the AccountRefreshed handler is attached, so repeated OnInit calls never
        /// subscribe twice and never reload the lists twice per refresh.
        /// </summary>
        private bool accountEventHooked;
        #endregion



        #region Property


        /// <summary>
        /// IsEdit, DefaultSettings and CompanyInfo are set without raising PropertyChanged, unlike
        /// the collection properties below.
        /// </summary>
        public bool IsEdit
        {
            get { return isEdit; }
            set
            {
                isEdit = value;
            }
        }

        public defaults DefaultSettings
        {
            get { return defaultSettings; }
            set
            {
                defaultSettings = value;
            }
        }

        public company_Info CompanyInfo
        {
            get { return companyInfo; }
            set
            {
                companyInfo = value;
            }
        }

        public Heads SelectedCustomer
        {
            get { return selectedCustomer; }
            set
            {
                selectedCustomer = value;
                RaisePropertyChanged(() => SelectedCustomer);
            }
        }

        public ObservableCollection<Heads> HeadsColl
        {
            get { return headsColl; }
            set
            {
                headsColl = value;
                RaisePropertyChanged(() => HeadsColl);
            }
        }

        public ObservableCollection<Heads> HeadsCollVoucher
        {
            get { return headsCollVoucher; }
            set
            {
                headsCollVoucher = value;
                RaisePropertyChanged(() => HeadsCollVoucher);
            }
        }

        public ObservableCollection<Heads> HeadsBy
        {
            get { return headsBy; }
            set
            {
                headsBy = value;
                RaisePropertyChanged(() => HeadsBy);
            }
        }

        /// <summary>
        /// Top-level bank heads taken from HeadsColl; the setter raises no change notification.
        /// </summary>
        public List<Heads> HeadsBankOD
        {
            get { return headsBankOD; }
            set
            {
                headsBankOD = value;
            }
        }

        public ObservableCollection<Heads> DueCustomerColl
        {
            get { return dueCustomerColl; }
            set
            {
                dueCustomerColl = value;
                RaisePropertyChanged(() => DueCustomerColl);
            }
        }

        public ObservableCollection<Heads> DueVendorColl
        {
            get { return dueVendorColl; }
            set
            {
                dueVendorColl = value;
                RaisePropertyChanged(() => DueVendorColl);
            }
        }


        public ObservableCollection<General_Ledger> Voucher
        {
            get { return voucher; }
            set
            {
                voucher = value;
                RaisePropertyChanged(() => Voucher);
            }
        }
        public ObservableCollection<General_Ledger> Adjustment
        {
            get { return adjustment; }
            set
            {
                adjustment = value;
                RaisePropertyChanged(() => Adjustment);
            }
        }

        public cashbook Header
        {
            get { return header; }
            set
            {
                header = value;
                RaisePropertyChanged(() => Header);
            }
        }

        /// <summary>
        /// OldHeader, OldAdjustment and OldVoucher are plain holders with no change notification.
        /// </summary>
        public cashbook OldHeader
        {
            get { return oldHeader; }
            set
            {
                oldHeader = value;
            }
        }


        public List<General_Ledger> OldAdjustment
        {
            get { return oldAdjustment; }
            set
            {
                oldAdjustment = value;
            }
        }

        public List<General_Ledger> OldVoucher
        {
            get { return oldVoucher; }
            set
            {
                oldVoucher = value;
            }
        }



        public int Errors
        {
            get { return errors; }
            set
            {
                errors = value;
                RaisePropertyChanged(() => Errors);
            }
        }

        /// <summary>
        /// Exposes isSaveBtnEnabled; the public name drops the final "d". Likewise
        /// isDeleteVoucherBtnVisible exposes isDeleteVoucherBtnVisible2.
        /// </summary>
        public bool isSaveBtnEnable
        {
            get { return isSaveBtnEnabled; }
            set
            {
                isSaveBtnEnabled = value;
                RaisePropertyChanged(() => isSaveBtnEnable);
            }
        }

        public bool isPrintBtnEnable
        {
            get { return isPrintBtnEnabled; }
            set
            {
                isPrintBtnEnabled = value;
                RaisePropertyChanged(() => isPrintBtnEnable);
            }
        }

        public bool isDeleteVoucherBtnVisible
        {
            get { return isDeleteVoucherBtnVisible2; }
            set
            {
                isDeleteVoucherBtnVisible2 = value;
                RaisePropertyChanged(() => isDeleteVoucherBtnVisible);
            }
        }

        public ChoiceList SelectedReport
        {
            get { return selectedReport; }
            set
            {
                selectedReport = value;
                RaisePropertyChanged(() => SelectedReport);
            }
        }
        #endregion



        #region Init
        /// <summary>
        /// Subscribes only when the Accounting service exists and no handler is attached yet, so it
        /// can be called more than once.
        /// </summary>
        public void OnInit()
        {
            if (ServiceFactory.Accounting != null && !accountEventHooked)
            {
                ServiceFactory.Accounting.AccountRefreshed += OnAccountRefreshed;
                accountEventHooked = true;
            }
        }

        /// <summary>
        /// Each refresh rebuilds every list. The setters replace the collections rather than
        /// editing them in place, and raise PropertyChanged so bound controls pick up the new
        /// instances.
        /// </summary>
        private void OnAccountRefreshed(object sender, EventArgs e)
        {
            loadAccounts();
        }

        /// <summary>
        /// HeadsCollVoucher, HeadsBy, DueCustomerColl and DueVendorColl share one filter. It drops
        /// heads with isroot 5 or 6, company_id 0, inactive heads, and ROW_ID 16 or 17. HeadsColl
        /// stays unfiltered because SearchVRA needs every cash and bank head from it.
        /// </summary>
        public void loadAccounts()
        {
            CompanyInfo = Utility.Instance.GetCompanyInfo();
            CustomfieldVoucherHeaderColl = ServiceFactory.MasterData.GetCustomFieldMaster(false).Where(x => x.Head_transaction == Convert.ToInt16(Transaction_Head.Voucher) && x.Page_defualt == Convert.ToInt16(Custom_Field_Page.Voucher) && x.Form_Type == 1).ToList();

            HeadsColl = ServiceFactory.Accounting.GetAllHeads(false).ToObservableCollection();
            // Fetches all heads a second time instead of filtering HeadsColl, which is what
            // HeadsBy does below.
            HeadsCollVoucher = ServiceFactory.Accounting.GetAllHeads(false).Where(x => x.isroot != 6 && x.isroot != 5 && x.company_id != 0 && x.isActive == true && x.ROW_ID != 16 && x.ROW_ID != 17).ToObservableCollection();

            HeadsBy = HeadsColl.Where(x => x.isroot != 6 && x.isroot != 5 && x.company_id != 0 && x.isActive == true && x.ROW_ID != 16 && x.ROW_ID != 17).ToObservableCollection();

            // Only bank heads that are not sub-heads are kept.
            HeadsBankOD = HeadsColl.Where(s => s._category == Category.Bank && s.isSubHead == false).ToList();
            DueCustomerColl = ServiceFactory.Accounting.GetCustomers(false).Where(x => x.isroot != 6 && x.isroot != 5 && x.company_id != 0 && x.isActive == true && x.ROW_ID != 16 && x.ROW_ID != 17).ToObservableCollection();
            DueVendorColl = ServiceFactory.Accounting.GetTraders(false).Where(x => x.isroot != 6 && x.isroot != 5 && x.company_id != 0 && x.isActive == true && x.ROW_ID != 16 && x.ROW_ID != 17).ToObservableCollection();
        }

        public void onLoad(string type)
        {
            NLogLogger.LogEvents(logger, "Call For Voucher Detail In ViewModel");
            // The defaults row is looked up by the login user's id. FirstOrDefault yields null
            // when none matches, which is why the reads below use ?. before the filling period.
            DefaultSettings = ServiceFactory.Settings.Getdefaults("rowid = '" + Convert.ToInt64(CommonData.LogInUserId) + "'").FirstOrDefault();
            OldAdjustment = new List<General_Ledger>();
            IsEdit = false;
            OldVoucher = new List<General_Ledger>();
            OldHeader = new cashbook();
            // ledger_id defaults to the first HeadsBy ROW_ID, or 0 when HeadsBy is empty. The
            // voucher date starts at the login date.
            Header = new cashbook { v_Date = Utility.Instance.LoginDate, ledger_id = HeadsBy.Select(s => s.ROW_ID).DefaultIfEmpty(0).FirstOrDefault() };
            // Only the collection for the requested type is replaced; the other keeps its previous
            // contents.
            if (type == "Voucher")
            {
                Voucher = new ObservableCollection<General_Ledger>();
            }
            if (type == "Adjustment")
            {
                Adjustment = new ObservableCollection<General_Ledger>();
            }
            // For bank reconciliation and both reminder types, From_Date starts at the configured
            // filling period start when one is set. Otherwise it keeps the cashbook default.
            // Convert.ToDateTime throws if the stored text cannot be parsed as a date.
            if (string.Equals(type, "Bank Reconciliation"))
            {
                if (!string.IsNullOrEmpty((DefaultSettings?.Filling_Period_From_Date)))
                {
                    Header.From_Date = Convert.ToDateTime(DefaultSettings.Filling_Period_From_Date);
                }
            }
            if (string.Equals(type, "Monthly Reminder"))
            {
                if (!string.IsNullOrEmpty((DefaultSettings?.Filling_Period_From_Date)))
                {
                    Header.From_Date = Convert.ToDateTime(DefaultSettings.Filling_Period_From_Date);
                }
            }
            if (string.Equals(type, "Register Wise Reminder"))
            {
                if (!string.IsNullOrEmpty((DefaultSettings?.Filling_Period_From_Date)))
                {
                    Header.From_Date = Convert.ToDateTime(DefaultSettings.Filling_Period_From_Date);
                }
            }
            // Header was already raised on assignment, but From_Date may have changed on that same
            // object afterwards, so bindings are told to re-read it.
            RaisePropertyChanged(() => Header);
            // Delete stays hidden and save and print stay disabled after each load.
            isDeleteVoucherBtnVisible = false;
            isSaveBtnEnable = false;
            isPrintBtnEnable = false;
        }
        #endregion


        #region Public Function

        /// <summary>
        /// Reads the head row with the given primary key on a new connection and makes it the
        /// SelectedCustomer, raising change notification.
        /// </summary>
        public void getCustomer(long Id)
        {
            SelectedCustomer = InvPlusDbHelper.Instance.CreateDbConnection().Get<Heads>(Id);
        }

        /// <summary>
        /// Builds a comma-separated ACID list of cash head ids, then appends the bank head ids
        /// unless condition equals one of them. Example: cash heads 3 and 8 and bank heads 12 and
        /// 15 give "3,8,12,15" for condition "amount &gt; 0", but only "3,8" for condition "15". An
        /// empty or null condition adds no bank ids. With no cash heads, the bank ids alone are
        /// used.
        /// </summary>
        public List<General_Ledger> SearchVRA(string condition, string Limit, string type)
        {
            List<General_Ledger> lst = new List<General_Ledger>();

            string values = string.Join(",", HeadsColl.Where(s => s._category == Category.Cash).Select(s => Convert.ToString(s.ROW_ID)).ToList());
            string Bankvalues = string.Join(",", HeadsColl.Where(s => s._category == Category.Bank).Select(s => Convert.ToString(s.ROW_ID)).ToList());

            string strvalues = values;

            if (!string.IsNullOrEmpty(Bankvalues) && !string.IsNullOrEmpty(condition))
            {
                // The check compares trimmed, lowercased bank ids with the whole lowercased
                // condition, so it matches only when the condition is exactly one id.
                if (!Bankvalues.Split(',').Select(s => s.Trim().ToLower()).Any(new string[] { condition.ToLower() }.Contains))
                {
                    strvalues = string.IsNullOrEmpty(strvalues) ? Bankvalues : strvalues + "," + Bankvalues;
                }
            }

            // Voucher filters by ACID with RowState "0". Adjustment also restricts
            // Transaction_Type to Payment and passes RowState as the numeric Normal value. Bank
            // reconciliation sends no ACID, so rows for every account qualify. Each query sorts by
            // ROW_ID descending, sends a null condition as an empty string, and keeps the first
            // Limit rows of the result.
            if (type == "Voucher")
            {
                lst = RepositoryServiceRouter.Instance.GetGeneral_Ledger(CommonSort.GetSortExpression(new KeyValuePair<string, string>("Profit_PK", InventoryPlus.Library.CommonData.ProfitInstance.PK), new KeyValuePair<string, string>("ACID", strvalues), new KeyValuePair<string, string>("RowState", "0"), new KeyValuePair<string, string>("UId", Convert.ToString(InventoryPlus.Library.CommonData.LogInUserId)), new KeyValuePair<string, string>("WhereCondition", condition == null ? "" : condition), new KeyValuePair<string, string>("SortExpression", "ROW_ID desc"))).Take(Convert.ToInt32(Limit.ToInt())).ToList();
            }
            if (type == "Adjustment")
            {
                lst = RepositoryServiceRouter.Instance.GetGeneral_Ledger(CommonSort.GetSortExpression(new KeyValuePair<string, string>("Profit_PK", InventoryPlus.Library.CommonData.ProfitInstance.PK), new KeyValuePair<string, string>("Transaction_Type", Convert.ToString(Voucher_Type.Payment)), new KeyValuePair<string, string>("ACID", strvalues), new KeyValuePair<string, string>("RowState", Convert.ToString((int)RowState.Normal)), new KeyValuePair<string, string>("UId", Convert.ToString(InventoryPlus.Library.CommonData.LogInUserId)), new KeyValuePair<string, string>("WhereCondition", condition == null ? "" : condition), new KeyValuePair<string, string>("SortExpression", "ROW_ID desc"))).Take(Convert.ToInt32(Limit.ToInt())).ToList();

            }
            // Any other type skips every query and returns the empty list.
            if (string.Equals(type, "Bank Reconciliation"))
            {
                lst = RepositoryServiceRouter.Instance.GetGeneral_Ledger(CommonSort.GetSortExpression(new KeyValuePair<string, string>("Profit_PK", InventoryPlus.Library.CommonData.ProfitInstance.PK), new KeyValuePair<string, string>("RowState", Convert.ToString((int)RowState.Normal)), new KeyValuePair<string, string>("UId", Convert.ToString(InventoryPlus.Library.CommonData.LogInUserId)), new KeyValuePair<string, string>("WhereCondition", condition == null ? "" : condition), new KeyValuePair<string, string>("SortExpression", "ROW_ID desc"))).Take(Convert.ToInt32(Limit.ToInt())).ToList();
            }
            // Each returned row goes through AssignHeadName before the list reaches the caller.
            lst.ForEach(AssignHeadName);
            return lst;
        }
        #endregion
    }
}
