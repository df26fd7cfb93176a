/*
 * Drives a stock journal screen for journal type 1. It keeps one header and two ledger row
 * collections (source and target), plus company defaults and BOM lists that OnLoad loads.
 * RefreshJournal starts a blank journal. FindJournal loads an existing journal and deep-clones it
 * into the "original" snapshot fields. Save then inserts (1), updates (2) or deactivates (3); the
 * update and delete branches build SQL text in one StringBuilder, add an optional audit row, queue
 * a sync, and finally call OnLoad. Save types 2 and 3 match rows through the snapshot, so
 * FindJournal must run before them; otherwise they use the empty header that OnLoad creates.
 */
using System;
using System.Collections.Generic;
using System.Collections.ObjectModel;
using System.Dynamic;
using System.Linq;
using System.Text;

using Business.Data;
using Business.Data.Common;

using Common;
using Common.Utilities;
using InventoryPlus.Service;
using InventoryPlus.Library;
using Newtonsoft.Json;
using static Business.Data.Constants;
using NLog;


namespace InventoryPlus.ViewModel
{
    /// <summary>
    /// Bindable view model whose properties raise change notifications by name, except IsNew, which
    /// has none.
    /// </summary>
    public class StockJournalViewModel : DevExpress.Mvvm.BindableBase
    {
        /// <summary>
        /// Used only by Save, to log an exception before it is rethrown.
        /// </summary>
        private static NLog.Logger logger = NLog.LogManager.GetCurrentClassLogger();

        #region Variables

        /// <summary>
        /// Set to true by OnLoad and RefreshJournal, and set to false once FindJournal loads an
        /// existing journal.
        /// </summary>
        private bool _IsNew;
        /// <summary>
        /// Reset to the global default location on every OnLoad.
        /// </summary>
        private long _selectedLocation;
        /// <summary>
        /// Pre-edit copy of the loaded header. Save types 2 and 3 take its id, trans_datetime and
        /// type to find the rows to deactivate and to key the audit row. Before any FindJournal it
        /// is a blank header.
        /// </summary>
        private Business.Data.Stock_register_header _originalJournal;
        /// <summary>
        /// Deep-cloned pre-edit rows, written only into the audit JSON body.
        /// </summary>
        private List<Business.Data.Stock_Register_Ledger> OriginalStockLedgerSource;
        private List<Business.Data.Stock_Register_Ledger> OriginalStockLedgerTarget;
        /// <summary>
        /// Stays null until RefreshJournal or FindJournal assigns a header. FindJournal writes to
        /// it before reloading, so a header must already be set.
        /// </summary>
        private Business.Data.Stock_register_header _SelectedStockheader;


        /// <summary>
        /// Both ledger collections are replaced whole rather than cleared, so each assignment
        /// raises a change notification for the binding.
        /// </summary>
        private ObservableCollection<Stock_Register_Ledger> _StockLedgerSource;
        private ObservableCollection<Stock_Register_Ledger> _StockLedgerTarget;
        /// <summary>
        /// Filled only by LoadCustomFields and null until it runs.
        /// </summary>
        public List<Custom_field_master> CustomfieldHeaderColl;
        public List<Custom_field_master> CustomfieldDetailsColl;
        /// <summary>
        /// Active BOM headers and all BOM detail rows, reloaded on every OnLoad.
        /// </summary>
        private ObservableCollection<BOM_Header> _BOMHeaderColl;
        public ObservableCollection<BOM_Details> BOMDetailColl;
        #endregion

        #region Constructor

        /// <summary>
        /// Runs OnLoad, so defaults, BOM data and the location are ready, while the header and
        /// ledger collections are still null.
        /// </summary>
        public StockJournalViewModel()
        {
            OnLoad();
        }
        #endregion

        #region Properties
        public bool IsNew 
        { 
            get { return _IsNew;} 
            set { _IsNew = value; }
        }
        /// <summary>
        /// Reads the shared global, which OnLoad overwrites with the defaults row of the current
        /// company.
        /// </summary>
        public defaults DefaultSettings
        {
            get
            {
                return GlobalProperty.Instance.DefaultSettings;
            }
        }

        /// <summary>
        /// Fixed at 1. It filters every journal query, is stamped on new headers and is passed to
        /// the search procedure.
        /// </summary>
        public int JournalType
        {
            get
            {
                return 1;
            }
        }
        /// <summary>
        /// Queries the master data service on every read and returns a new collection each time.
        /// </summary>
        public ObservableCollection<Locations> LocationsColl
        {
            get
            {
                return ServiceFactory.MasterData.GetLocations(false).ToObservableCollection<Locations>();
            }
        }
        public long selectedLocation { get { return _selectedLocation; } set { _selectedLocation = value; RaisePropertyChanged("selectedLocation"); } }
        public List<Unit_type> UnitType
        {
            get
            {
                return GlobalProperty.Instance.UnitTypes;
            }
        }
        /// <summary>
        /// The setter ignores null but still raises the notification, so assigning null keeps the
        /// previous header.
        /// </summary>
        public Business.Data.Stock_register_header SelectedStockheader
        {
            get
            {
                if (_SelectedStockheader == null)
                    return null;
       
                return _SelectedStockheader;
            }
            set {
                if (value != null)
                    _SelectedStockheader = value;
                RaisePropertyChanged("SelectedStockheader");
            }
        }
        /// <summary>
        /// The setter swaps in a new collection; code that holds the old instance keeps editing
        /// rows that are no longer bound.
        /// </summary>
        public ObservableCollection<Stock_Register_Ledger> StockLedgerSource 
        {
            get { return _StockLedgerSource; }
            set { _StockLedgerSource = value;
                RaisePropertyChanged("StockLedgerSource");
            }
        }
        public ObservableCollection<Stock_Register_Ledger> StockLedgerTarget
        {
            get { return _StockLedgerTarget; }
            set { _StockLedgerTarget = value; RaisePropertyChanged("StockLedgerTarget"); }
        }
        public ObservableCollection<BOM_Header> BOMHeaderColl
        {
            get { return _BOMHeaderColl; }
            set { _BOMHeaderColl = value;
                RaisePropertyChanged("BOMHeaderColl");
            }
        }
        #endregion

        #region Methods
        /// <summary>
        /// Clears the snapshots, reloads defaults and BOM data, and resets IsNew and the location.
        /// It leaves SelectedStockheader and the ledger collections as they are, so after Save they
        /// keep their last contents until RefreshJournal or FindJournal runs.
        /// </summary>
        public void OnLoad()
        {
                _originalJournal = new Business.Data.Stock_register_header();
                OriginalStockLedgerSource = new List<Stock_Register_Ledger>();
                OriginalStockLedgerTarget = new List<Stock_Register_Ledger>();
                // FirstOrDefault gives null when the company has no defaults row. RefreshJournal
                // reads StockJournalNo from this value, so such a row must exist.
                GlobalProperty.Instance.DefaultSettings = RepositoryServiceRouter.Instance.Getdefaults(string.Format("COMPANY_CODE = {0}", GlobalProperty.Instance.CompanyCode)).FirstOrDefault();
                BOMHeaderColl = RepositoryServiceRouter.Instance.GetBOM_Header("WHERE IsActive=1").ToObservableCollection<BOM_Header>();
                // An empty filter string is passed here, unlike the IsActive filter used for
                // headers.
                BOMDetailColl = RepositoryServiceRouter.Instance.GetBOM_Details(string.Empty).ToObservableCollection<BOM_Details>();
                IsNew = true;
                selectedLocation = GlobalProperty.Instance.DefaultLocation;
        }
        /// <summary>
        /// Builds an unsaved header and empty ledger collections.
        /// </summary>
        public void RefreshJournal()
        {
            Business.Data.Stock_register_header stockjournal = new Business.Data.Stock_register_header();
            // A zero StockJournalNo falls back to 1; for example 0 gives id 1 and 25 gives id 25.
            stockjournal.id = (DefaultSettings.StockJournalNo == 0) ? 1 : DefaultSettings.StockJournalNo;
            stockjournal.trans_datetime = InventoryPlus.Library.Utility.Instance.LoginDate;
            stockjournal.type = this.JournalType;
            stockjournal.company_code = GlobalProperty.Instance.CompanyCode;
            SelectedStockheader = stockjournal;
            IsNew = true;
            StockLedgerSource = new ObservableCollection<Stock_Register_Ledger>();
            StockLedgerTarget = new ObservableCollection<Stock_Register_Ledger>();
        }
        /// <summary>
        /// Both lists come from the same master list, narrowed by ToListCustomFieldMaster with
        /// different fixed arguments.
        /// </summary>
        public void LoadCustomFields()
        {
            CustomfieldHeaderColl = ServiceFactory.MasterData.GetCustomFieldMaster(false).ToListCustomFieldMaster(56, 60, 1);
            CustomfieldDetailsColl = ServiceFactory.MasterData.GetCustomFieldMaster(false).ToListCustomFieldMaster(61, 51, 1);
        }
        /// <summary>
        /// Returns false and resets to a blank journal when no active header matches. Otherwise it
        /// loads the header and rows, adjusts them for display, snapshots them and returns true.
        /// </summary>
        public bool FindJournal(long Id,DateTime ref_dt)
        {
            // Clears the snapshots first, so a failed lookup leaves none from an earlier journal
            // for Save types 2 and 3 to use.
            _originalJournal = new Business.Data.Stock_register_header();
            OriginalStockLedgerSource = new List<Stock_Register_Ledger>();
            OriginalStockLedgerTarget = new List<Stock_Register_Ledger>();

            // The journal key is company, id, active flag, the exact trans_datetime to the second
            // (month-first, inside # delimiters) and the journal type.
            var Count = RepositoryServiceRouter.Instance.RecordCount(String.Format("company_code={0} AND id = {1} AND IsActive = {2} AND trans_datetime = #{3}# AND type = {4}", GlobalProperty.Instance.CompanyCode, Id, InvPlusDbHelper.Instance.TrueValue, ref_dt.ToString("MM-dd-yyyy HH:mm:ss"), JournalType));

            if (Count <= 0)
            {
                RefreshJournal();
                return false;
            }
            else
            {
                // Sets the id before the reload. If the header query then returns nothing, the
                // setter ignores the null and the old header is kept with this id.
                SelectedStockheader.id = Id;
                SelectedStockheader = RepositoryServiceRouter.Instance.GetStock_register_header(String.Format("company_code={0} AND id = {1} AND IsActive = {2} AND trans_datetime = #{3}# AND type = {4}", GlobalProperty.Instance.CompanyCode, SelectedStockheader.id, InvPlusDbHelper.Instance.TrueValue, ref_dt.ToString("MM-dd-yyyy HH:mm:ss"), JournalType)).FirstOrDefault();
                // Both collections are read with the same filter on header id, ref_datetime and
                // type, so they start from the same stored rows.
                StockLedgerSource = RepositoryServiceRouter.Instance.GetStock_Register_Ledger(String.Format("company_code={0} AND IsActive = {2} AND stock_header_id = {1} AND ref_datetime = #{3}# AND type = {4}", GlobalProperty.Instance.CompanyCode, SelectedStockheader.id, InvPlusDbHelper.Instance.TrueValue, ref_dt.ToString("MM-dd-yyyy HH:mm:ss"), JournalType)).ToObservableCollection<Stock_Register_Ledger>();
                StockLedgerTarget = RepositoryServiceRouter.Instance.GetStock_Register_Ledger(String.Format("company_code={0} AND IsActive = {2} AND stock_header_id = {1} AND ref_datetime = #{3}# AND type = {4}", GlobalProperty.Instance.CompanyCode, SelectedStockheader.id, InvPlusDbHelper.Instance.TrueValue, ref_dt.ToString("MM-dd-yyyy HH:mm:ss"), JournalType)).ToObservableCollection<Stock_Register_Ledger>();
                // Only target rows get amount set from discount_amt.
                StockLedgerTarget.ForEachParallel((s) => { s.amount = s.discount_amt; });
                foreach (var item in StockLedgerSource)
                {
                    // Shows cost net of discount, treating null as zero; for example cost 100 and
                    // discount_amt 15 become 85, and a null cost with discount_amt 15 becomes -15.
                    item.cost = (item.cost ?? 0M) - (item.discount_amt ?? 0m); 
                    // Makes one item lookup per row to fill HSN.
                    item.HSN = Convert.ToString(ServiceFactory.Inventory.GetItemById(item.item_id).hsnsac);
                    item.unit_name = InventoryPlus.Library.Utility.Instance.GetUnitTypeName(item.unit_type);
                }
                foreach (var item in StockLedgerTarget)
                {
                    item.HSN = Convert.ToString(ServiceFactory.Inventory.GetItemById(item.item_id).hsnsac);
                    item.cost = (item.cost ?? 0M) - (item.discount_amt ?? 0m);
                    item.unit_name = InventoryPlus.Library.Utility.Instance.GetUnitTypeName(item.unit_type);
                }
                // Initialize _originalJournal with the current state
                _originalJournal = SelectedStockheader.DeepClone();
                // The clones are taken after the display adjustments above, so the audit snapshot
                // holds the net cost and unit names rather than the raw stored values.
                OriginalStockLedgerSource = StockLedgerSource.ToList().DeepClone();
                OriginalStockLedgerTarget = StockLedgerTarget.ToList().DeepClone();
                IsNew= false;
            }
            return true;
            
        }

        /// <summary>
        /// saveType 1 inserts, 2 updates and 3 deactivates; any other value writes nothing. Each
        /// branch rethrows on failure, which skips its sync call and the final OnLoad.
        /// </summary>
        public void Save(int saveType)
        {
            StringBuilder logbuilder = new StringBuilder();

            if (saveType == 1)
            {
                try
                {
                    // A zero id is replaced with 1 before the rows copy it.
                    if (SelectedStockheader.id == 0)
                        SelectedStockheader.id = 1;

                    SelectedStockheader.company_code = GlobalProperty.Instance.CompanyCode;
                    SelectedStockheader.created_by = InventoryPlus.Library.Utility.Instance.CurrentIdentity.UserId;
                    SelectedStockheader.created_at = DateTime.Now;
                    SelectedStockheader.edited_by = InventoryPlus.Library.Utility.Instance.CurrentIdentity.UserId;
                    SelectedStockheader.edited_at = DateTime.Now;
                    // The lists are attached before the loops below set fields on the rows.
                    SelectedStockheader.SourceLedgers = StockLedgerSource.ToList<Stock_register>();

                    // Each row takes the header's company, id, trans_datetime and type. These are
                    // the fields FindJournal filters on, so saved rows can be found again with
                    // their header.
                    foreach (var data in StockLedgerSource)
                    {
                        data.company_code = GlobalProperty.Instance.CompanyCode;
                        data.stock_header_id = SelectedStockheader.id;
                        data.ref_datetime = SelectedStockheader.trans_datetime;
                        data.type = SelectedStockheader.type;
                        data.source_remarks = ((int)Common.GlobalVariable.SaveType.SAVE_NEW_JOURNAL).ToString();

                        // Zero stock_type, unit_type and location are given defaults: 1, 1 and the
                        // selected branch.
                        if (data.stock_type == 0)
                            data.stock_type = 1;

                        if (data.unit_type == 0)
                            data.unit_type = 1;

                        if (data.location == 0)
                            data.location = InventoryPlus.Library.Utility.Instance.GetSelectedBranchId();
                    }

                    SelectedStockheader.TargetLedgers = StockLedgerTarget.ToList<Stock_register>();

                    foreach (var data in StockLedgerTarget)
                    {
                        data.company_code = GlobalProperty.Instance.CompanyCode;
                        data.stock_header_id = SelectedStockheader.id;
                        data.ref_datetime = SelectedStockheader.trans_datetime;
                        data.type = SelectedStockheader.type;
                        data.source_remarks = ((int)Common.GlobalVariable.SaveType.SAVE_NEW_JOURNAL).ToString();

                        if (data.stock_type == 0)
                            data.stock_type = 1;

                        if (data.unit_type == 0)
                            data.unit_type = 1;

                        // A barcode is computed only when blank, from header id, ref date, the
                        // save-type code, source_ref1, expiry, cost and unit type. It runs before
                        // source_ref1 may be filled below, so a label generated later is not part
                        // of it.
                        if (string.IsNullOrWhiteSpace(data.barcode))
                            data.barcode = InventoryPlus.Library.Utility.Instance.ComputeBillHash(data.stock_header_id.ToString(), data.ref_datetime.GetValueOrDefault().ToString("MM-dd-yyyy HH:mm:ss"), ((int)Common.GlobalVariable.SaveType.SAVE_NEW_JOURNAL).ToString(), data.source_ref1, data.expiry_date, data.cost ?? 0m, data.unit_type);

                        if (data.location == 0)
                            data.location = InventoryPlus.Library.Utility.Instance.GetSelectedBranchId();

                        // Looks up the item and then its group for each target row. A missing
                        // group skips labelling.
                        var item = ServiceFactory.Inventory.GetItemById(data.item_id);

                        var itemsGroup = ServiceFactory.Inventory.GetItemsGroupById(item.group_id);

                        if (itemsGroup != null)
                        {
                            if (itemsGroup.IsLot)
                            {
                                var lotNo = itemsGroup.lot_no;

                                // A label is generated only for lot groups with this lot_no and
                                // only when source_ref1 is still blank, so labels that already
                                // exist are kept.
                                if (lotNo == "3")
                                {
                                    if (string.IsNullOrWhiteSpace(data.source_ref1))
                                    {
                                        data.source_ref1 = InventoryPlus.Library.Utility.Instance.BuildItemLabel(itemsGroup, item, String.Empty, 0m);
                                    }
                                }
                            }
                        }
                    }

                    RepositoryServiceRouter.Instance.SaveNewStockJournal(SelectedStockheader, "");
                }
                catch (Exception ex)
                {
                    // Logs the full details and rethrows, so the sync below is queued only after a
                    // successful insert.
                    logger.Error(ex, ex.GetDetailsAsString());
                    throw;
                }
                
                // The sync entry is keyed by header id and trans_datetime.
                SyncService.Instance.QueueSync(
                    SelectedStockheader.id.ToString(),
                    SelectedStockheader.trans_datetime,
                    Business.Data.Constants.SyncModule.STOCK_JOURNAL,
                    Business.Data.Constants.SyncOperations.Insert,
                    "");
            }

            // Deactivates the previously saved ledger rows by the snapshot key, not by the edited
            // header. If the id or date was changed, the rows stored under the old key are still
            // retired. The SQL text is then passed with the header to UpdateStockJournal.
            if (saveType == 2)
            {
                if (SelectedStockheader != null)
                {
                    try
                    {
                        logbuilder.Append(string.Format("UPDATE Stock_Register_Ledger SET IsActive = 0 WHERE company_code={0} AND stock_header_id = {1} AND IsActive = {2} AND ref_datetime = #{3}# AND type = {4}; ", GlobalProperty.Instance.CompanyCode, _originalJournal.id, InvPlusDbHelper.Instance.TrueValue, _originalJournal.trans_datetime.ToString("MM-dd-yyyy HH:mm:ss"), _originalJournal.type));

                        SelectedStockheader.company_code = GlobalProperty.Instance.CompanyCode;
                        SelectedStockheader.edited_by = InventoryPlus.Library.Utility.Instance.CurrentIdentity.UserId;
                        SelectedStockheader.edited_at = DateTime.Now;
                        SelectedStockheader.SourceLedgers = StockLedgerSource.ToList<Stock_register>();

                        foreach (var data in StockLedgerSource)
                        {
                            // Unlike the insert branch, stock_type is not given a default here.
                            if (data.unit_type == 0)
                                data.unit_type = 1;

                            data.company_code = GlobalProperty.Instance.CompanyCode;
                            data.stock_header_id = SelectedStockheader.id;
                            data.ref_datetime = SelectedStockheader.trans_datetime;
                            data.type = SelectedStockheader.type;
                            data.source_remarks = ((int)Common.GlobalVariable.SaveType.SAVE_NEW_JOURNAL).ToString();

                            if (data.location == 0)
                                data.location = InventoryPlus.Library.Utility.Instance.GetSelectedBranchId();
                        }

                        SelectedStockheader.TargetLedgers = StockLedgerTarget.ToList<Stock_register>();

                        foreach (var data in StockLedgerTarget)
                        {
                            // Null is treated as zero, so rows where discount_amt equals book_qty
                            // get adjust_type 0. For example 5 and 5 give 0, and both null also
                            // give 0; 5 and 4 leave adjust_type unchanged.
                            if ((data.discount_amt ?? 0m) == (data.book_qty ?? 0m))
                                data.adjust_type = 0;

                            if (data.unit_type == 0)
                                data.unit_type = 1;

                            // In this branch the barcode is computed before stock_header_id and
                            // ref_datetime are stamped, so it uses the values the row already
                            // holds.
                            if (string.IsNullOrWhiteSpace(data.barcode))
                                data.barcode = InventoryPlus.Library.Utility.Instance.ComputeBillHash(data.stock_header_id.ToString(), data.ref_datetime.GetValueOrDefault().ToString("MM-dd-yyyy HH:mm:ss"), ((int)Common.GlobalVariable.SaveType.SAVE_NEW_JOURNAL).ToString(), data.source_ref1, data.expiry_date, data.cost ?? 0m, data.unit_type);

                            data.company_code = GlobalProperty.Instance.CompanyCode;
                            data.stock_header_id = SelectedStockheader.id;
                            data.ref_datetime = SelectedStockheader.trans_datetime;
                            data.type = SelectedStockheader.type;
                            data.source_remarks = ((int)Common.GlobalVariable.SaveType.SAVE_NEW_JOURNAL).ToString();

                            if (data.location == 0)
                                data.location = InventoryPlus.Library.Utility.Instance.GetSelectedBranchId();

                            var item = ServiceFactory.Inventory.GetItemById(data.item_id);

                            var itemsGroup = ServiceFactory.Inventory.GetItemsGroupById(item.group_id);

                            if (itemsGroup != null)
                            {
                                if (itemsGroup.IsLot)
                                {
                                    var lotNo = itemsGroup.lot_no;

                                    if (lotNo == "3")
                                    {
                                        if (string.IsNullOrWhiteSpace(data.source_ref1))
                                        {
                                            data.source_ref1 = InventoryPlus.Library.Utility.Instance.BuildItemLabel(itemsGroup, item, String.Empty, 0m);
                                        }
                                    }
                                }
                            }
                        }

                        // When auditing is on, the pre-edit header and rows are serialized to JSON
                        // and Base64-encoded into a HistoryLogs insert in the same batch. A
                        // failure while building that statement is ignored, so the update still
                        // runs.
                        if (InventoryPlus.GeneralSettings.PropertySettings.Instance.EnableAuditTrial)
                        {
                            dynamic auditData = new ExpandoObject();
                            auditData.originalheader = _originalJournal;
                            auditData.ledgersource = OriginalStockLedgerSource;
                            auditData.ledgertarget = OriginalStockLedgerTarget;

                            string machineName = Environment.MachineName;

                            string body = JsonConvert.SerializeObject(auditData);

                            try
                            {
                                // The literal arguments are fixed; this branch passes 2 where the
                                // delete branch passes 3.
                                logbuilder.Append(string.Format("Insert HistoryLogs values ({0},'{1}','JournalLog','{2}','{3}','{4}','{5}','{6}',{7},'{8}')", 7, GlobalProperty.Instance.CompanyCode, _originalJournal.id, _originalJournal.trans_datetime.ToString("MM-dd-yyyy HH:mm:ss"), machineName, 2, DateTime.Now.ToString("MM-dd-yyyy HH:mm:ss"), InventoryPlus.Library.Utility.Instance.CurrentIdentity.UserId, body.ToBase64String()));
                            }
                            catch
                            { }
                        }

                        // The deactivation and audit statements travel together with the header in
                        // one call.
                        RepositoryServiceRouter.Instance.UpdateStockJournal(logbuilder.ToString(), SelectedStockheader, "");
                    }
                    catch (Exception ex)
                    {
                        logger.Error(ex, ex.GetDetailsAsString());
                        // Logs and rethrows; the Update sync below runs only on success.
                        throw ex;
                    }
                    SyncService.Instance.QueueSync(
                        SelectedStockheader.id.ToString(),
                        SelectedStockheader.trans_datetime,
                        Business.Data.Constants.SyncModule.STOCK_JOURNAL,
                        Business.Data.Constants.SyncOperations.Update,
                        "");
                }
            }

            // Deactivates the header and its rows by the snapshot key, then deactivates every row
            // for the company and current header id whatever its date, type or active state.
            if (saveType == 3)
            {
                if (SelectedStockheader != null)
                {
                    try
                    {
                        logbuilder.Append(string.Format("UPDATE Stock_register_header SET IsActive = 0 WHERE company_code={0} AND id = {1} AND IsActive = {2} AND trans_datetime = #{3}# AND type = {4}; ", GlobalProperty.Instance.CompanyCode, _originalJournal.id, InvPlusDbHelper.Instance.TrueValue, _originalJournal.trans_datetime.ToString("MM-dd-yyyy HH:mm:ss"), _originalJournal.type));
                        logbuilder.Append(string.Format("UPDATE Stock_Register_Ledger SET IsActive = 0 WHERE company_code={0} AND stock_header_id = {1} AND IsActive = {2} AND ref_datetime = #{3}# AND type = {4}; ", GlobalProperty.Instance.CompanyCode, _originalJournal.id, InvPlusDbHelper.Instance.TrueValue, _originalJournal.trans_datetime.ToString("MM-dd-yyyy HH:mm:ss"), _originalJournal.type));
                        // This statement uses SelectedStockheader.id rather than the snapshot id,
                        // and it has no date or type condition.
                        logbuilder.Append(string.Format("UPDATE Stock_Register_Ledger SET IsActive = 0 WHERE company_code={0} AND stock_header_id = {1}; ", GlobalProperty.Instance.CompanyCode, SelectedStockheader.id));

                        if (InventoryPlus.GeneralSettings.PropertySettings.Instance.EnableAuditTrial)
                        {
                            dynamic auditData = new ExpandoObject();
                            auditData.originalheader = _originalJournal;
                            auditData.ledgersource = OriginalStockLedgerSource;
                            auditData.ledgertarget = OriginalStockLedgerTarget;

                            string machineName = Environment.MachineName;

                            string body = JsonConvert.SerializeObject(auditData);

                            try
                            {
                                logbuilder.Append(string.Format("Insert HistoryLogs values ({0},'{1}','JournalLog','{2}','{3}','{4}','{5}','{6}',{7},'{8}')", 7, GlobalProperty.Instance.CompanyCode, _originalJournal.id, _originalJournal.trans_datetime.ToString("MM-dd-yyyy HH:mm:ss"), machineName, 3, DateTime.Now.ToString("MM-dd-yyyy HH:mm:ss"), InventoryPlus.Library.Utility.Instance.CurrentIdentity.UserId, body.ToBase64String()));
                            }
                            catch
                            { }
                        }

                        // Only the SQL text is executed; SelectedStockheader itself is not sent.
                        RepositoryServiceRouter.Instance.Execute(logbuilder.ToString());
                    }
                    catch (Exception ex)
                    {
                        logger.Error(ex, ex.GetDetailsAsString());
                        throw ex;
                    }
                    SyncService.Instance.QueueSync(
                        SelectedStockheader.id.ToString(),
                        SelectedStockheader.trans_datetime,
                        Business.Data.Constants.SyncModule.STOCK_JOURNAL,
                        Business.Data.Constants.SyncOperations.Delete,
                        "");
                }
            }
            // Runs after every save type, so the snapshots are empty and IsNew is true again until
            // the next FindJournal.
            OnLoad();
        }
        /// <summary>
        /// Runs the search procedure with the journal type, company code and condition (null
        /// becomes empty). It then keeps the first Limit rows, after Limit is converted with
        /// ToInteger, from the returned results.
        /// </summary>
        public List<InvoiceSummaryReport> SearchJournal(string condition, string Limit)
        {
            // Forces a full garbage collection before every search.
            GC.Collect();
            var querySyntax = string.Format("SP_StockJournalSearch {0},'{1}','{2}'", JournalType, GlobalProperty.Instance.CompanyCode, condition ?? "");

            return RepositoryServiceRouter.Instance.GetInvoiceSummaryReport(querySyntax).Take(Limit.ToInteger()).ToList();
        }
        #endregion
    }
}
