/*
 * Drives a stock verification screen: it loads or starts a voucher for one item, made of a header
 * and ledger lines, lets the view edit them, and writes the result back. FindPhysicalStock looks
 * up a stored record for an item up to a date. If one is found, it fills SelectedStockheader and
 * StockLedger, rebuilds each line's old quantity and keeps a deep copy in
 * _activeStockVerification; if not, RefreshJournal starts a blank voucher. Save inserts, updates
 * or voids. The update and void paths build SQL keyed on that copy, so they rely on
 * FindPhysicalStock having loaded the record first. After each save a sync operation is queued and
 * OnLoad resets the copy and marks the screen as new.
 */
using System;
using System.Collections.Generic;
using System.Collections.ObjectModel;
using System.Linq;
using System.Text;
using DevExpress.Mvvm;
using NLog;
using Business.Data;
using Business.Data.Common;
using static Business.Data.Constants;
using Common.Utilities;
using InventoryPlus.GeneralSettings;
using InventoryPlus.Library;
using InventoryPlus.Service;

namespace InventoryPlus.ViewModel
{
    public class StockVerificationViewModel : BindableBase
    {
        #region Private variables

        /// <summary>
        /// Save writes these remarks on ledger lines and FindPhysicalStock reads them back to
        /// recover the old quantity, so the two must match exactly.
        /// </summary>
        private const string ExcessRemark = "Excess";
        private const string ShortageRemark = "Shortage";

        /// <summary>
        /// True while the screen holds a voucher that has not been stored; only FindPhysicalStock
        /// sets it false, when it loads a stored one.
        /// </summary>
        private bool _isNew;
        private long _selectedLocation;
        /// <summary>
        /// Copy of the header and lines as loaded. The update and void queries take voucher_no,
        /// ref_date and transaction_type from it, so they hit the stored record even after the user
        /// edits SelectedStockheader. OnLoad and FindPhysicalStock reset it to a blank header.
        /// </summary>
        private Stock_register_header _activeStockVerification;
        private Stock_register_header _selectedStockheader;
        private ObservableCollection<Stock_Register_Ledger> stockledger;

        #endregion

        #region Constructor

        /// <summary>
        /// Runs OnLoad so the copy, the defaults row and the default location are set before the
        /// view binds.
        /// </summary>
        public StockVerificationViewModel()
        {
            OnLoad();
        }

        #endregion

        #region Public Properties

        /// <summary>
        /// The setter raises no change notification, so a bound view sees a new value only when it
        /// reads the property again.
        /// </summary>
        public bool IsNew
        {
            get { return _isNew; }
            set { _isNew = value; }
        }

        /// <summary>
        /// Reads the defaults row that OnLoad stores on the shared global property; RefreshJournal
        /// takes the running voucher number from it.
        /// </summary>
        public defaults DefaultSettings
        {
            get
            {
                return GlobalProperty.GetProperty().Defaults;
            }
        }

        /// <summary>
        /// Tags new headers and filters every lookup, update, void and search in this class.
        /// </summary>
        public int JournalType
        {
            get
            {
                return 2;
            }
        }

        /// <summary>
        /// Each read queries the master data service again and returns a new collection.
        /// </summary>
        public ObservableCollection<Locations> LocationsColl
        {
            get
            {
                return ServiceFactory.MasterData.GetLocations(false).ToObservableCollection<Locations>();
            }
        }

        /// <summary>
        /// OnLoad sets this to the default location id.
        /// </summary>
        public long selectedLocation
        {
            get { return _selectedLocation; }
            set { _selectedLocation = value; RaisePropertyChanged("selectedLocation"); }
        }

        public List<Unit_type> UnitType
        {
            get
            {
                return ModelDataFactory.GetUnitType(GlobalProperty.GetProperty());
            }
        }

        /// <summary>
        /// A null assignment keeps the previous header, but change notification is still raised.
        /// </summary>
        public Stock_register_header SelectedStockheader
        {
            get { return _selectedStockheader; }
            set
            {
                if (value != null)
                    _selectedStockheader = value;
                RaisePropertyChanged("SelectedStockheader");
            }
        }

        /// <summary>
        /// Setting this replaces the whole collection, and the view is notified.
        /// </summary>
        public ObservableCollection<Stock_Register_Ledger> StockLedger
        {
            get { return stockledger; }
            set { stockledger = value; RaisePropertyChanged("StockLedger"); }
        }

        #endregion

        #region Public Methods

        /// <summary>
        /// Resets the copy to a blank header, reloads the defaults row for the current currency
        /// into the global property (first match, or null when none matches), marks the screen as
        /// new and selects the default location. Save calls it at its end.
        /// </summary>
        public void OnLoad()
        {
            _activeStockVerification = ModelDataFactory.GetStock_register_header();

            GlobalProperty.GetProperty().Defaults = RepositoryServiceRouter.Instance.Getdefaults($"Where currency_id = {GlobalProperty.GetProperty().CurrencyID}").FirstOrDefault();

            IsNew = true;

            selectedLocation = InventoryHelper.GetDefaultLocationId(GlobalProperty.GetProperty());
        }

        /// <summary>
        /// Starts a blank voucher. The voucher number comes from the defaults running number, with
        /// 0 mapped to 1: a running number of 0 gives voucher 1, and 15 gives 15. The date is the
        /// login date. The copy in _activeStockVerification is left as it is.
        /// </summary>
        public void RefreshJournal()
        {
            Stock_register_header header = ModelDataFactory.GetStock_register_header();
            header.voucher_no = DefaultSettings.voucher_running_no == 0 ? 1 : DefaultSettings.voucher_running_no;
            header.ref_date = Utility.Instance.LoginDate;
            header.transaction_type = JournalType;
            header.currency_id = GlobalProperty.GetProperty().CurrencyID;

            SelectedStockheader = header;

            StockLedger = ModelDataFactory.GetStock_Register_LedgerEntry();

            IsNew = true;
        }

        /// <summary>
        /// Looks up one item by id; FindPhysicalStock uses it to fill each ledger line's
        /// ItemDetail.
        /// </summary>
        public Items getItem(long Id)
        {
            logger.Info("Getting Invoice Item");
            var item = RepositoryServiceRouter.Instance.GetItemById(Id);
            logger.Info("Getting Invoice Item");
            return item;
        }

        /// <summary>
        /// Returns true and loads the record when at least one header matches the currency, item,
        /// site and branch code, journal type and a ref_date on or before ref_dt. Otherwise it
        /// starts a blank voucher and returns false. The count runs first, so SelectedStockheader
        /// is replaced only when a match exists.
        /// </summary>
        public bool FindPhysicalStock(long Id, DateTime ref_dt)
        {
            _activeStockVerification = ModelDataFactory.GetStock_register_header();

            if (RepositoryServiceRouter.Instance.RecordCount($"INV_Stk_Reg_Hdr where currency_id = {GlobalProperty.GetProperty().CurrencyID} and Item_ref_no = {Id} and site_code = '{InvPlusDbHelper.Instance.SiteCode}' and branch_code = '{InvPlusDbHelper.Instance.SiteCode}' and ref_date <= '{ref_dt}' and Trans_Type = {JournalType}") > 0)
            {
                // When several headers match, the first one returned is taken. The lines are
                // selected by the same item, date and type conditions, not by this header's
                // voucher number.
                SelectedStockheader = RepositoryServiceRouter.Instance.GetStock_register_header($"Select * from INV_Stk_Reg_Hdr where currency_id = {GlobalProperty.GetProperty().CurrencyID} and Item_ref_no = {Id} and site_code = '{InvPlusDbHelper.Instance.SiteCode}' and branch_code = '{InvPlusDbHelper.Instance.SiteCode}' and ref_date <= '{ref_dt}' and Trans_Type = {JournalType}").FirstOrDefault();

                StockLedger = RepositoryServiceRouter.Instance.GetStock_Register_Ledger($"Select * from INV_Stk_Reg_Ledger where currency_id = {GlobalProperty.GetProperty().CurrencyID} and Item_ref_no = {Id} and site_code = '{InvPlusDbHelper.Instance.SiteCode}' and branch_code = '{InvPlusDbHelper.Instance.SiteCode}' and ref_date <= '{ref_dt}' and Trans_Type = {JournalType}").ToObservableCollection<Stock_Register_Ledger>();

                // Fills each line for display: item detail, mrp from the item's sales rate, unit
                // name, and amount as mrp times new_qty, with nulls counted as 0.
                foreach (Stock_Register_Ledger item in StockLedger)
                {
                    item.ItemDetail = getItem(item.Item_ref_no);
                    item.mrp = Convert.ToDecimal(ServiceFactory.Inventory.GetItemById(item.Item_ref_no).sales_rate);
                    item.unit_name = Utility.Instance.GetUnitTypeName(item.unit_ref_no);
                    item.amount = (item.mrp ?? 0m) * (item.new_qty ?? 0m);

                    // Save stores difference as a positive amount and gives its direction in the
                    // remark, so the old quantity is rebuilt from both. With new_qty 8 and
                    // difference 2, Shortage gives 10 and Excess gives 6. Any other remark, null
                    // included, is handled like Excess.
                    if (item.remarks == ShortageRemark)
                        item.old_qty = (item.new_qty ?? 0m) + (item.difference ?? 0m);
                    else
                        item.old_qty = (item.new_qty ?? 0m) - (item.difference ?? 0m);
                }

                // Deep copies, so edits to the bound header and lines do not change the keys used
                // by Save's update and void queries.
                _activeStockVerification = SelectedStockheader.DeepClone();
                _activeStockVerification.SetStock_Register_Ledger(StockLedger.ToList().DeepClone());

                IsNew = false;
                return true;
            }
            RefreshJournal();

            return false;
        }

        /// <summary>
        /// A saveType of 1 inserts, 2 updates and 3 voids; any other value only runs OnLoad. When
        /// SelectedStockheader is null nothing is written, but OnLoad still runs. Errors are logged
        /// and rethrown, which skips both the sync queue and OnLoad.
        /// </summary>
        public void Save(int saveType)
        {
            StringBuilder sqlQuery = new StringBuilder();

            if (saveType == 1)
            {
                if (SelectedStockheader != null)
                {
                    try
                    {
                        // Fills values the insert needs: a voucher number of 0 becomes 1, and the
                        // currency and login and amend stamps are set.
                        if (SelectedStockheader.voucher_no == 0)
                            SelectedStockheader.voucher_no = 1;
                        SelectedStockheader.currency_id = GlobalProperty.GetProperty().CurrencyID;
                        SelectedStockheader.login_id = Utility.Instance.CurrentIdentity.Id;
                        SelectedStockheader.login_on = DateTime.Now;
                        SelectedStockheader.amended_id = Utility.Instance.CurrentIdentity.Id;
                        SelectedStockheader.amended_on = DateTime.Now;
                        SelectedStockheader.SetStock_Register_Ledger(StockLedger.ToList());

                        foreach (Stock_Register_Ledger item in StockLedger)
                        {
                            // Zero keys get defaults: auto_ref_no and unit_ref_no become 1 and the
                            // location becomes the selected branch.
                            if (item.auto_ref_no == 0)
                                item.auto_ref_no = 1;

                            if (item.unit_ref_no == 0)
                                item.unit_ref_no = 1;

                            if (item.location_ref_no == 0)
                                item.location_ref_no = Utility.Instance.GetSelectedBranchId();

                            item.currency_id = GlobalProperty.GetProperty().CurrencyID;

                            // Each line copies the header's voucher, date and type, so all lines
                            // are stored under that voucher.
                            item.voucher_no = SelectedStockheader.voucher_no;
                            item.ref_date = SelectedStockheader.ref_date;
                            item.transaction_type = SelectedStockheader.transaction_type;

                            // Difference is stored as a positive amount, and the remark gives its
                            // direction. Old 10 and new 12 give 2 with Excess; old 10 and new 7
                            // give 3 with Shortage. Equal quantities give 0 and leave the remark
                            // as it was.
                            item.difference = 0;

                            if (item.new_qty > (item.old_qty ?? 0m))
                            {
                                item.difference = item.new_qty - item.old_qty;
                                item.remarks = ExcessRemark;
                                // txn_id is computed only when empty, so a line keeps its id
                                // across later saves. The hash takes the voucher, date, remark,
                                // description, batch date, mrp and unit.
                                if (string.IsNullOrEmpty(item.txn_id))
                                    item.txn_id = Utility.Instance.ComputeBillHash(item.voucher_no.ToString(), Convert.ToString(item.ref_date), ExcessRemark, item.Item_description, item.batch_date, item.mrp ?? 0, item.unit_ref_no);
                            }
                            else if (item.new_qty < (item.old_qty ?? 0m))
                            {
                                item.difference = item.old_qty - item.new_qty;
                                item.remarks = ShortageRemark;
                                if (string.IsNullOrEmpty(item.txn_id))
                                    item.txn_id = Utility.Instance.ComputeBillHash(item.voucher_no.ToString(), Convert.ToString(item.ref_date), ShortageRemark, item.Item_description, item.batch_date, item.mrp ?? 0, item.unit_ref_no);
                            }
                        }

                        // The sync entry is queued only after this call returns without throwing.
                        RepositoryServiceRouter.Instance.SaveNewStockVerification(SelectedStockheader, "");
                    }
                    catch (Exception ex)
                    {
                        logger.Error(ex, ex.StackTrace);
                        throw ex;
                    }
                    SyncService.Instance.QueueSync(SelectedStockheader.voucher_no.ToString(), SelectedStockheader.ref_date, SyncModule.StockVerification, SyncOperations.INSERT, "");
                }
            }
            if (saveType == 2)
            {
                if (SelectedStockheader != null)
                {
                    try
                    {
                        // Starts the batch by voiding the stored voucher's existing lines, keyed
                        // by the copy; the batch is then sent together with the edited header.
                        sqlQuery.Append($"Update INV_Stk_Reg_Ledger set void_flag = 1 where currency_id = {GlobalProperty.GetProperty().CurrencyID} and voucher_no = {_activeStockVerification.voucher_no} and site_code = '{InvPlusDbHelper.Instance.SiteCode}' and branch_code = '{InvPlusDbHelper.Instance.SiteCode}' and ref_date = '{_activeStockVerification.ref_date}' and trans_type = {_activeStockVerification.transaction_type} \n");

                        SelectedStockheader.currency_id = GlobalProperty.GetProperty().CurrencyID;
                        SelectedStockheader.amended_id = Utility.Instance.CurrentIdentity.Id;
                        SelectedStockheader.amended_on = DateTime.Now;
                        SelectedStockheader.SetStock_Register_Ledger(StockLedger.ToList());

                        foreach (Stock_Register_Ledger item in StockLedger)
                        {
                            item.currency_id = GlobalProperty.GetProperty().CurrencyID;

                            if (item.unit_ref_no == 0)
                                item.unit_ref_no = 1;

                            if (item.location_ref_no == 0)
                                item.location_ref_no = Utility.Instance.GetSelectedBranchId();

                            // Only lines flagged as modified get the header's voucher fields and a
                            // new difference and remark; the rest keep the values from load. The
                            // Excess branch also sets status to 0, and the Shortage branch does
                            // not.
                            if (item.is_modified)
                            {
                                item.voucher_no = SelectedStockheader.voucher_no;
                                item.ref_date = SelectedStockheader.ref_date;
                                item.transaction_type = SelectedStockheader.transaction_type;

                                item.difference = 0;

                                if (item.new_qty > (item.old_qty ?? 0m))
                                {
                                    item.status = 0;
                                    item.difference = item.new_qty - item.old_qty;
                                    item.remarks = ExcessRemark;
                                    if (string.IsNullOrEmpty(item.txn_id))
                                        item.txn_id = Utility.Instance.ComputeBillHash(item.voucher_no.ToString(), Convert.ToString(item.ref_date), ExcessRemark, item.Item_description, item.batch_date, item.mrp ?? 0, item.unit_ref_no);
                                }
                                else if (item.new_qty < (item.old_qty ?? 0m))
                                {
                                    item.difference = item.old_qty - item.new_qty;
                                    item.remarks = ShortageRemark;
                                    if (string.IsNullOrEmpty(item.txn_id))
                                        item.txn_id = Utility.Instance.ComputeBillHash(item.voucher_no.ToString(), Convert.ToString(item.ref_date), ShortageRemark, item.Item_description, item.batch_date, item.mrp ?? 0, item.unit_ref_no);
                                }
                            }
                        }

                        // When the audit trail is on, an insert is added to the same batch,
                        // carrying the staff name from the copy. Any exception while building it
                        // is swallowed, and the save then goes on without the audit row.
                        if (PropertySettings.Instance.EnableAuditTrial)
                        {
                            string device_Name = Environment.MachineName;
                            string staff_Name = _activeStockVerification.staff_name;
                            try
                            {
                                sqlQuery.Append($"INSERT INTO [MREPORTS].[dbo].AUDITTRAIL (TransactionType,Currency_ID,Voucher_No,RefDate,DeviceName,ActionType,AUDITEDON,LoginID,StaffName) VALUES (8,{GlobalProperty.GetProperty().CurrencyID},'{_activeStockVerification.voucher_no}','{_activeStockVerification.ref_date}','{device_Name}',2,'{DateTime.Now}','{Utility.Instance.CurrentIdentity.Id}','{EscapeSql(staff_Name)}') \n");
                            }
                            catch
                            {
                            }
                        }

                        // Sends the void-and-audit batch together with the edited header and its
                        // lines.
                        RepositoryServiceRouter.Instance.UpdateStockVerification(sqlQuery.ToString(), SelectedStockheader, "");
                    }
                    catch (Exception ex)
                    {
                        logger.Error(ex, ex.StackTrace);
                        throw ex;
                    }
                    SyncService.Instance.QueueSync(SelectedStockheader.voucher_no.ToString(), SelectedStockheader.ref_date, SyncModule.StockVerification, SyncOperations.UPDATE, "");
                }
            }
            if (saveType == 3)
            {
                if (SelectedStockheader != null)
                {
                    try
                    {
                        // Voids the header, ledger and verification rows in one batch. The first
                        // two are matched by the copy's voucher, date and type; the verification
                        // rows are matched only by currency and SelectedStockheader's voucher
                        // number.
                        sqlQuery.Append($"Update INV_Stk_Reg_Hdr set void_flag = 1 where currency_id = {GlobalProperty.GetProperty().CurrencyID} and voucher_no = {_activeStockVerification.voucher_no} and site_code = '{InvPlusDbHelper.Instance.SiteCode}' and branch_code = '{InvPlusDbHelper.Instance.SiteCode}' and ref_date = '{_activeStockVerification.ref_date}' and trans_type = {_activeStockVerification.transaction_type} \n");
                        sqlQuery.Append($"Update INV_Stk_Reg_Ledger set void_flag = 1 where currency_id = {GlobalProperty.GetProperty().CurrencyID} and voucher_no = {_activeStockVerification.voucher_no} and site_code = '{InvPlusDbHelper.Instance.SiteCode}' and branch_code = '{InvPlusDbHelper.Instance.SiteCode}' and ref_date = '{_activeStockVerification.ref_date}' and trans_type = {_activeStockVerification.transaction_type} \n");
                        sqlQuery.Append($"Update INV_Stk_Verification set void_flag = 1 where currency_id = {GlobalProperty.GetProperty().CurrencyID} and voucher_no = {SelectedStockheader.voucher_no} \n");

                        if (PropertySettings.Instance.EnableAuditTrial)
                        {
                            string device_Name = Environment.MachineName;
                            string staff_Name = _activeStockVerification.staff_name;
                            try
                            {
                                sqlQuery.Append($"INSERT INTO [MREPORTS].[dbo].AUDITTRAIL (TransactionType,Currency_ID,Voucher_No,RefDate,DeviceName,ActionType,AUDITEDON,LoginID,StaffName) VALUES (8,{GlobalProperty.GetProperty().CurrencyID},'{_activeStockVerification.voucher_no}','{_activeStockVerification.ref_date}','{device_Name}',3,'{DateTime.Now}','{Utility.Instance.CurrentIdentity.Id}','{EscapeSql(staff_Name)}') \n");
                            }
                            catch
                            {
                            }
                        }

                        RepositoryServiceRouter.Instance.Execute(sqlQuery.ToString());
                    }
                    catch (Exception ex)
                    {
                        logger.Error(ex, ex.StackTrace);
                        throw ex;
                    }
                    // Queued only after the batch has run without throwing.
                    SyncService.Instance.QueueSync(SelectedStockheader.voucher_no.ToString(), SelectedStockheader.ref_date, SyncModule.StockVerification, SyncOperations.DELETE, "");
                }
            }
            // Runs after any saveType once its branch has finished without an exception.
            OnLoad();
        }

        /// <summary>
        /// Sets the shared report type, then runs the summary query restricted to this journal type
        /// and currency. condition is appended as given after those filters, so it must begin with
        /// its own connective such as "and". Limit must parse as a whole number, or Convert throws;
        /// null gives 0 and so an empty list.
        /// </summary>
        public List<Business.Data.InvoiceSummaryReport> SearchStockVerification(string condition, string Limit)
        {
            FastReportHelper.CurrentReportType = ReportViewType.RetailerInvoice;

            return RepositoryServiceRouter.Instance.GetInvoiceSummaryReport($"Where Trans_Type = {JournalType} and CurrencyID = {GlobalProperty.GetProperty().CurrencyID} {condition}").Take((int)Convert.ToInt64(Limit)).ToList();
        }

        #endregion

        #region Private Methods

        /// <summary>
        /// Doubles single quotes so the text can sit inside a quoted SQL literal, for example it's
        /// becomes it''s. Null stays null and interpolates as empty text.
        /// </summary>
        private static string EscapeSql(string value)
        {
            return value == null ? null : value.Replace("'", "''");
        }

        #endregion

        #region Private Properties

        /// <summary>
        /// One NLog logger named after this class, shared by all instances.
        /// </summary>
        private static Logger logger = LogManager.GetCurrentClassLogger();

        #endregion
    }
}
