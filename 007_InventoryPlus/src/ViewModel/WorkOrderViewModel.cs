/*
 * Drives a work-order screen that loads, edits, saves, deletes and prints a work-order journal
 * made of a header and two stock ledger lists tagged "Source" and "Target". The constructor runs
 * OnInitialise and then onLoad to fill lookup lists and the company's settings. RefreshJournal
 * starts a blank journal, and FindWorkOrderDetails loads a stored one and keeps deep-cloned
 * snapshots of it. Save builds SQL text keyed on those snapshots and hands it to the repository.
 * For inserts and updates it then queues a sync, prints and notifies; every call ends by reloading
 * and resetting. The other methods serve reports, appointments, service calendar saves, estimation
 * import and renumbering, each composing SQL condition text scoped to the terminal's company.
 */
using System;
using System.Collections.Generic;
using System.Collections.ObjectModel;
using System.Dynamic;
using System.IO;
using System.Linq;
using System.Text;
using System.Threading;
using System.Threading.Tasks;
using Business.Data;
using Common.Utilities;
using DevExpress.Mvvm;
using DevExpress.XtraPrinting;
using DevExpress.XtraReports.UI;
using InventoryPlus.Library;
using InventoryPlus.Service;
using InventoryPlus.Views;
using Newtonsoft.Json;
using NLog;
using Constants = Business.Data.Constants;

namespace InventoryPlus.ViewModel
{
    /// <summary>
    /// SelectedWorkOrderheader and the two ledger collections hold the journal being edited. The
    /// _Original* fields hold the copy taken at load time, which decides which stored rows an
    /// update or delete touches.
    /// </summary>
    public class WorkOrderViewModel : BindableBase
    {
        /// <summary>
        /// After construction SelectedWorkOrderheader is still null. RefreshJournal must run before
        /// anything reads the header, and that includes FindWorkOrderDetails, which writes RefNo
        /// into the current header before replacing it.
        /// </summary>
        public WorkOrderViewModel()
        {
            OnInitialise();
            onLoad();
        }

        /// <summary>
        /// The setter raises no change notification, so bindings to IsNew or IsEdit do not refresh
        /// when it flips.
        /// </summary>
        bool _IsNew;
        public bool IsNew
        {
            get { return _IsNew; }
            set 
            { 
                _IsNew = value;
            }
        }


        /// <summary>
        /// Derived only from IsNew: true once FindWorkOrderDetails has loaded a stored journal,
        /// false after RefreshJournal or a failed lookup.
        /// </summary>
        public bool IsEdit
        {
            get { return IsNew == false; }
        }

        WorkOrder_Settings _WorkOrderSettings;
        public WorkOrder_Settings WorkOrderSettings
        {
            get { return _WorkOrderSettings; }
            set
            {
                _WorkOrderSettings = value;
            }
        }

        /// <summary>
        /// This fixed journal type is stamped on every new header and added to every header and
        /// ledger query in this class, so all lookups stay within this journal type.
        /// </summary>
        public int JournalType
        {
            get { return 4; }
        }

        /// <summary>
        /// Each read calls the master-data service again and wraps the result in a new collection,
        /// so bindings get a fresh instance on every access.
        /// </summary>
        public ObservableCollection<Locations> LocationsColl
        {
            get { return InventoryPlus.Service.ServiceFactory.MasterData.GetLocations(false).ToObservableCollection(); }
        }

        /// <summary>
        /// onLoad sets this to the terminal's location id; nothing else in this class reads it.
        /// </summary>
        long _selectedLocation;
        public long selectedLocation
        {
            get { return _selectedLocation; }
            set
            {
                _selectedLocation = value;
                this.RaisePropertyChanged("selectedLocation");
            }
        }


        public List<Unit_type> UnitType
        {
            get { return GlobalObjects.InventoryData.GetUnitType(); }
        }

        /// <summary>
        /// Deep clone of the header as loaded by FindWorkOrderDetails. Update and delete key their
        /// DELETE and UPDATE statements on its RefNo, RefDate and JournalTypeId, so edits to the
        /// live header's number or date do not change which stored rows are removed.
        /// </summary>
        WorkOrder_header _OriginalWorkOrderheader;
        /// <summary>
        /// These ledger snapshots are read only by the delete path, which serialises them into the
        /// audit log entry.
        /// </summary>
        List<Stock_Register_Ledger> _OriginalStockLedgerSource;
        List<Stock_Register_Ledger> _OriginalStockLedgerTarget;

        WorkOrder_header _SelectedWorkOrderheader;
        public WorkOrder_header SelectedWorkOrderheader
        {
            get { return _SelectedWorkOrderheader; }
            set
            {
                // A null assignment keeps the previous header but still raises the change
                // notification.
                if (value != null)
                    _SelectedWorkOrderheader = value;

                this.RaisePropertyChanged("SelectedWorkOrderheader");
            }
        }

        ObservableCollection<Stock_Register_Ledger> _StockLedgerSource;
        public ObservableCollection<Stock_Register_Ledger> StockLedgerSource
        {
            get { return _StockLedgerSource; }
            set 
            { 
                _StockLedgerSource = value;
                this.RaisePropertyChanged("StockLedgerSource");
            }
        }

        ObservableCollection<Stock_Register_Ledger> _StockLedgerTarget;
        public ObservableCollection<Stock_Register_Ledger> StockLedgerTarget
        {
            get { return _StockLedgerTarget; }
            set 
            { 
                _StockLedgerTarget = value;
                this.RaisePropertyChanged("StockLedgerTarget");
            }
        }

        /// <summary>
        /// Filled by LoadCustomFields; header fields come from range 1–20 and detail fields from
        /// range 21–40.
        /// </summary>
        public List<Custom_field_master> CustomfieldHeaderColl;
        public List<Custom_field_master> CustomfieldDetailsColl;

        ObservableCollection<BOM_Header> _BOMHeaderColl;
        public ObservableCollection<BOM_Header> BOMHeaderColl
        {
            get { return _BOMHeaderColl; }
            set
            {
                _BOMHeaderColl = value;
                this.RaisePropertyChanged("BOMHeaderColl");
            }
        }

        /// <summary>
        /// A plain field with no change notification; onLoad replaces it with all BOM detail rows.
        /// </summary>
        public ObservableCollection<BOM_Details> BOMDetailColl;

        ObservableCollection<Heads> _CustomerColl;
        public ObservableCollection<Heads> CustomerColl
        {
            get { return _CustomerColl; }
            set 
            { 
                _CustomerColl = value;
                this.RaisePropertyChanged("CustomerColl");
            }
        }

        ObservableCollection<Brokerage> _BrokersColl;
        public ObservableCollection<Brokerage> BrokersColl
        {
            get { return _BrokersColl; }
            set 
            { 
                _BrokersColl = value;
                this.RaisePropertyChanged("BrokersColl");
            }
        }

        List<ChoiceList> _WorkOrderStatus;
        public List<ChoiceList> WorkOrderStatus
        {
            get { return _WorkOrderStatus; }
            set 
            { 
                _WorkOrderStatus = value;
                this.RaisePropertyChanged("WorkOrderStatus");
            }
        }

        /// <summary>
        /// Built lazily by BuildReportLayout on the first print and then reused by every later
        /// save.
        /// </summary>
        XtraReport _objReport;

        ObservableCollection<Reports_Info> _InvoiceTemplateColl;
        public ObservableCollection<Reports_Info> InvoiceTemplateColl
        {
            get { return _InvoiceTemplateColl; }
            set 
            { 
                _InvoiceTemplateColl = value;
                this.RaisePropertyChanged("InvoiceTemplateColl");
            }
        }
        short _Print_Copies;

        public short Print_Copies
        {
            get {
                // Zero is read back as 1, so a report never prints zero copies. Negative values
                // are not adjusted.
                if (_Print_Copies == 0)
                    _Print_Copies = 1;
                return _Print_Copies; 
            }
            set
            {
                // Assigning 0 stores 1; any other value, including a negative one, is stored as
                // given.
                if (value == 0)
                    value = 1;
                _Print_Copies = value;
                this.RaisePropertyChanged("Print_Copies");
            }
        }
        public List<string> PrinterColl { get { return Utility.Instance.RegisteredNames; } }

        Service_Schedule _SelectedServiceSchedule;
        public Service_Schedule SelectedServiceSchedule
        {
            get { return _SelectedServiceSchedule; }
            set { _SelectedServiceSchedule = value; 
                RaisePropertyChanged("SelectedServiceSchedule"); 
            }
        }
        /// <summary>
        /// The setter below ignores null like SelectedWorkOrderheader does, keeping the previous
        /// list but still notifying.
        /// </summary>
        List<ChoiceList> _PriorityOptions;

        public List<ChoiceList> PriorityOptions
        {
            get { return _PriorityOptions; }
            set
            {
                if (value != null)
                    _PriorityOptions = value;
                
                RaisePropertyChanged("PriorityOptions");
            }
        }

        /// <summary>
        /// Guards the AccountRefreshed subscription so repeated OnInitialise calls on one instance
        /// add the handler only once.
        /// </summary>
        bool _Initialized;

        Heads _SelectedCustomer;
        /// <summary>
        /// A non-null customer is deep-cloned, so later changes to the list entry do not reach the
        /// selection. The header's LedgerID is set to its ID. CustomerID is set only when the head
        /// id is positive and its BSID equals the sundry debtor constant. Null stores an empty
        /// Heads and leaves the header alone. Any exception is caught, including a null header,
        /// which throws after the clone is stored, and the notification is still raised.
        /// </summary>
        public Heads SelectedCustomer
        {
            get { return _SelectedCustomer; }
            set
            {
                try
                {
                    if (value != null)
                    {
                        _SelectedCustomer = value.DeepClone();
                        SelectedWorkOrderheader.LedgerID = value.ID;
                        if (value.GetHeadID() > 0)
                        {
                            if (value.GetHeadBSID() == InventoryPlus.Service.ServiceFactory.BusinessData.GetBSIDFromTableConstants(TableConstants.ledgerSundryDebtor))
                            {
                                SelectedWorkOrderheader.CustomerID = value.GetHeadID();
                            }
                        }
                    }
                    else
                        _SelectedCustomer = new Heads();
                }
                catch (Exception)
                {
                }
                this.RaisePropertyChanged("SelectedCustomer");
            }
        }

        /// <summary>
        /// Fills the priority and status choice lists, loads customers and brokers, selects print
        /// templates and subscribes to account refreshes. It touches no journal data, so it can be
        /// called again without losing edits.
        /// </summary>
        public void OnInitialise()
        {
            List<ChoiceList> lstPriorityOptions = new List<ChoiceList>();
            // Priority IDs run 1 to 4 in this order, and the IDs are what the header stores.
            lstPriorityOptions.Add(new ChoiceList() { ID = 1, Description = "None" });
            lstPriorityOptions.Add(new ChoiceList() { ID = 2, Description = "High" });
            lstPriorityOptions.Add(new ChoiceList() { ID = 3, Description = "Medium" });
            lstPriorityOptions.Add(new ChoiceList() { ID = 4, Description = "Low" });
            PriorityOptions = lstPriorityOptions;

            _OriginalWorkOrderheader = new WorkOrder_header();

            // Each Constants.WorkOrderStatus member becomes a choice whose ID is its integer value
            // and whose Description is its display text, in enum declaration order.
            List<ChoiceList> WOStatusList = Enum.GetValues(typeof(Constants.WorkOrderStatus)).Cast<Constants.WorkOrderStatus>()
                                                .Select(_WOStatus => new ChoiceList
                                                {
                                                    ID = (int)_WOStatus,
                                                    Description = _WOStatus.GetDisplayText()
                                                }).ToList();
            WorkOrderStatus = WOStatusList;

            LoadAllCustomers();

            // Templates are narrowed to menu type "36", the same report number that
            // BuildReportLayout loads its layout from.
            InvoiceTemplateColl = InventoryPlus.Library.Utility.Instance.Get_PrintReport_Info(8).Where(s => s.GetMenutype() == "36").ToObservableCollection();
            Print_Copies = 1;

            // The handler is attached only when the accounting service exists and only once per
            // instance, so customer lists reload whenever accounts are refreshed.
            if (InventoryPlus.Service.ServiceFactory.Accounting != null)
            {
                if (!_Initialized)
                {
                    InventoryPlus.Service.ServiceFactory.Accounting.AccountRefreshed += AccountRefreshed;
                    _Initialized = true;
                }
            }
        }

        /// <summary>
        /// Reloads both customers and brokers, replacing the collections the view is bound to.
        /// </summary>
        private void AccountRefreshed(object sender, EventArgs e)
        {
            LoadAllCustomers();
        }

        static NLog.Logger logger = LogManager.GetCurrentClassLogger();
        /// <summary>
        /// Marks the view model as new and reloads BOM data and settings. Save calls this after
        /// every operation, so the next RefreshJournal sees any number series change the save
        /// caused.
        /// </summary>
        public void onLoad()
        {
            IsNew = true;

            BOMHeaderColl = RepositoryServiceRouter.Instance.GetBOM_Header("").ToObservableCollection();
            // The settings row is looked up with the condition "ID=" plus the terminal company,
            // taking the first match or null. RefreshJournal tolerates null, but PrintAndNotify
            // reads its flags directly.
            WorkOrderSettings = (RepositoryServiceRouter.Instance.GetWorkOrder_Settings("ID=" + ApplicationSettings.Terminal_CompanySelect)).FirstOrDefault();
            // An empty condition string loads every BOM detail row, as with the headers above.
            BOMDetailColl = RepositoryServiceRouter.Instance.GetBOM_Details("").ToObservableCollection();
            selectedLocation = ApplicationSettings.Terminal_LocationId;
        }

        /// <summary>
        /// Both collections are fetched with false passed to the service getters and assigned
        /// through their setters.
        /// </summary>
        public void LoadAllCustomers()
        {
            CustomerColl = InventoryPlus.Service.ServiceFactory.Accounting.GetCustomers(false);
            BrokersColl = InventoryPlus.Service.ServiceFactory.BusinessData.GetBrokersCollection(false);
            this.RaisePropertyChanged("CustomerColl");
            this.RaisePropertyChanged("BrokersColl");
        }

        
        /// <summary>
        /// Starts a blank journal. RefNo comes from the settings' NoSeriesNo, or 1 when settings
        /// are missing or the series is 0; for example NoSeriesNo 57 gives RefNo 57. Status is 1,
        /// the date is now, and both ledger lists are emptied.
        /// </summary>
        public void RefreshJournal()
        {
            WorkOrder_header obj = new WorkOrder_header();

            obj.RefNo = WorkOrderSettings != null && WorkOrderSettings.NoSeriesNo != 0 ? WorkOrderSettings.NoSeriesNo : 1;
            obj.RefDate = DateTime.Now;
            obj.JournalTypeId = JournalType;
            obj.Workorder_status = 1;
            obj.CompanyId = ApplicationSettings.Terminal_CompanySelect;
            SelectedWorkOrderheader = obj;

            StockLedgerSource     = new ObservableCollection<Stock_Register_Ledger>();
            StockLedgerTarget     = new ObservableCollection<Stock_Register_Ledger>();

            // Must run after the new header is assigned, because the SelectedCustomer setter
            // writes LedgerID, and possibly CustomerID, into the current header. The first cash
            // ledger becomes the default customer; if there is none, an empty Heads is stored.
            SelectedCustomer = InventoryPlus.Service.ServiceFactory.Accounting.GetCashLedgers(false).FirstOrDefault();

            IsNew = true;
        }

        /// <summary>
        /// Both lists come from the same master list fetched twice, split by the ranges 1–20 and
        /// 21–40.
        /// </summary>
        public void LoadCustomFields()
        {
            CustomfieldHeaderColl = InventoryPlus.Service.ServiceFactory.MasterData.GetCustomFieldMaster(false).
                                                 GetCustomFieldMasterHeader(1, 20, 1);

            CustomfieldDetailsColl = InventoryPlus.Service.ServiceFactory.MasterData.GetCustomFieldMaster(false).
                                         GetCustomFieldMasterHeader(21, 40, 1);
        }

        /// <summary>
        /// Loads the layout stream for report 36 into a new print report and turns off the print
        /// status dialog. If any step throws, the exception is discarded and _objReport keeps
        /// whatever was assigned before the failure, possibly null.
        /// </summary>
        public void BuildReportLayout()
        {
            try
            {
                Stream _layoutStream = Utility.Instance.GetReportStream(36);
                _objReport = Utility.Instance.CreateReportForPrint(36);
                _objReport.LoadLayout(_layoutStream);
                _objReport.ShowPrintStatusDialog = false;
                DxPreview.GetInstance();
            }
            catch (Exception)
            {
            }
        }

        /// <summary>
        /// Looks up a stored journal by company, number, date and journal type. If found, it loads
        /// the header, both ledger lists and the related schedules, fills display fields, takes
        /// snapshots, clears IsNew and returns true. Otherwise it calls RefreshJournal and returns
        /// false.
        /// </summary>
        public bool FindWorkOrderDetails(long ref_no, DateTime ref_dt)
        {
            IsNew = true;

            // DateFunction is applied to both the column and the literal, so the match ignores the
            // time of day.
            if (RepositoryServiceRouter.Instance.RecordCount("AND CompanyId = " + ApplicationSettings.Terminal_CompanySelect + " AND RefNo = " + ref_no + " AND " + InvPlusDbHelper.Instance.DateFunction + "(RefDate) = " + InvPlusDbHelper.Instance.DateFunction + "('" + ref_dt.ToDbDateString() + "') AND JournalTypeId = " + JournalType) > 0)
            {
                // The number is written into the current header first because the header query on
                // the next line reads it back from SelectedWorkOrderheader.
                SelectedWorkOrderheader.RefNo = ref_no;

                SelectedWorkOrderheader = RepositoryServiceRouter.Instance.GetWorkOrder_header("AND CompanyId = " + ApplicationSettings.Terminal_CompanySelect + " AND RefNo = " + SelectedWorkOrderheader.RefNo + " AND " + InvPlusDbHelper.Instance.DateFunction + "(RefDate) = " + InvPlusDbHelper.Instance.DateFunction + "('" + ref_dt.ToDbDateString() + "') AND JournalTypeId = " + JournalType).FirstOrDefault();

                // Source and target lines share the journal keys and differ only by StockType,
                // which Save stamps as "Source" or "Target".
                StockLedgerSource = RepositoryServiceRouter.Instance.GetStock_Register_Ledger("AND CompanyId = " + ApplicationSettings.Terminal_CompanySelect + " AND JournalId = " + SelectedWorkOrderheader.RefNo + " AND " + InvPlusDbHelper.Instance.DateFunction + "(RefDate) = " + InvPlusDbHelper.Instance.DateFunction + "('" + ref_dt.ToDbDateString() + "') AND JournalTypeId = " + JournalType + " AND StockType = 'Source'").ToObservableCollection();
                StockLedgerTarget = RepositoryServiceRouter.Instance.GetStock_Register_Ledger("AND CompanyId = " + ApplicationSettings.Terminal_CompanySelect + " AND JournalId = " + SelectedWorkOrderheader.RefNo + " AND " + InvPlusDbHelper.Instance.DateFunction + "(RefDate) = " + InvPlusDbHelper.Instance.DateFunction + "('" + ref_dt.ToDbDateString() + "') AND JournalTypeId = " + JournalType + " AND StockType = 'Target'").ToObservableCollection();

                // The async repository call is blocked on with .Result, so this method runs
                // synchronously on the caller's thread.
                List<Service_Schedule> scheduleColl = RepositoryServiceRouter.Instance.GetServiceScheduleAsync("AND WO_Number = " + SelectedWorkOrderheader.RefNo + " AND " + InvPlusDbHelper.Instance.DateFunction + "(WO_Date) = " + InvPlusDbHelper.Instance.DateFunction + "('" + ref_dt.ToDbDateString() + "') AND CompanyId = " + ApplicationSettings.Terminal_CompanySelect + " ORDER BY Schedule_Id").Result.ToList();

                // When the header names a schedule id and date, the list is replaced by the
                // schedules whose WO_Number equals that schedule id on that date and are not yet
                // completed.
                long? scheduleId = SelectedWorkOrderheader.Scheduleid;
                if (scheduleId.GetValueOrDefault(0) > 0)
                {
                    DateTime? scheduleDate = SelectedWorkOrderheader.ScheduleDate;
                    if (scheduleDate.HasValue)
                    {
                        scheduleColl = RepositoryServiceRouter.Instance.GetServiceScheduleAsync("AND WO_Number = " + SelectedWorkOrderheader.Scheduleid.GetValueOrDefault(0) + " AND " + InvPlusDbHelper.Instance.DateFunction + "(WO_Date) = " + InvPlusDbHelper.Instance.DateFunction + "('" + SelectedWorkOrderheader.ScheduleDate.Value.ToDbDateString() + "') AND CompanyId = " + ApplicationSettings.Terminal_CompanySelect + " AND WorkOrder_Completed = 0 ORDER BY Schedule_Id").Result.ToList();
                    }
                }

                // A positive CustomerID means a customer-master record. It is converted to a
                // Heads, and LedgerID is copied from the header. Otherwise the customer is found
                // by LedgerID in the customer-master view model's list, which may yield null and
                // so an empty Heads.
                if (SelectedWorkOrderheader.CustomerID.GetValueOrDefault(0) > 0)
                {
                    Customer_Master cm = InventoryPlus.Service.ServiceFactory.BusinessData.GetCustomerMasterById(SelectedWorkOrderheader.CustomerID.GetValueOrDefault(0));
                    if (cm != null)
                    {
                        // The setter stores a clone, and the next line changes LedgerID on that
                        // stored clone, which is what the getter returns.
                        SelectedCustomer = new Heads().BindHeadInfo_Head(cm);
                        SelectedCustomer.LedgerID = SelectedWorkOrderheader.LedgerID;
                    }
                }
                else
                {
                    SelectedCustomer = ViewModelFactory.GetCustomerMasterViewModel().CustomerColl.Where(s => s.ID == SelectedWorkOrderheader.LedgerID).FirstOrDefault();
                }

                StockLedgerTarget.ForEach(s => s.Rate = s.ItemWeight);

                // For source lines ApproxWeight is length times weight with nulls as 0; for
                // example length 2.5 and weight 4 give 10. IssueWeight copies ItemWeight, and the
                // unit name falls back to "" when no unit type matches.
                foreach (Stock_Register_Ledger itm in StockLedgerSource)
                {
                    itm.Items = InventoryPlus.Service.ServiceFactory.Inventory.GetItemById(itm.ItemId);
                    itm.ItemName = itm.Items.ItemName.Trim();
                    itm.ApproxWeight = itm.ItemLength.GetValueOrDefault(0) * itm.ItemWeight.GetValueOrDefault(0);
                    itm.UnitTypeName = InventoryPlus.Library.Utility.Instance.GetUnitTypeName(itm.ItemUnitId);
                    itm.IssueWeight = itm.ItemWeight;
                    itm.ItemUnitName = InventoryPlus.Service.ServiceFactory.Inventory.GetUnitType(false).Where(su => su.Unit_Id == itm.ItemUnitId).Select(su => su.UnitName).DefaultIfEmpty("").FirstOrDefault();
                }

                foreach (Stock_Register_Ledger itm in StockLedgerTarget)
                {
                    itm.Items = InventoryPlus.Service.ServiceFactory.Inventory.GetItemById(itm.ItemId);
                    itm.ItemName = itm.Items.ItemName.Trim();
                    itm.ApproxWeight = itm.ItemLength.GetValueOrDefault(0) * itm.ItemWeight.GetValueOrDefault(0);
                    itm.UnitTypeName = InventoryPlus.Library.Utility.Instance.GetUnitTypeName(itm.ItemUnitId);
                    // Target lines always show an IssueWeight of 100, whatever was stored.
                    itm.IssueWeight = Convert.ToDecimal(100);
                    itm.ItemUnitName = InventoryPlus.Service.ServiceFactory.Inventory.GetUnitType(false).Where(su => su.Unit_Id == itm.ItemUnitId).Select(su => su.UnitName).DefaultIfEmpty("").FirstOrDefault();

                    // Only item type 4 lines whose group diamond type equals Center, ignoring
                    // case, take a schedule. Each takes the first schedule with the same item id,
                    // and that schedule is removed. For example, schedules A and B both for item 7
                    // go to the first and second matching lines in Schedule_Id order.
                    if (scheduleColl.Count() > 0 && itm.Items.ItemType == 4)
                    {
                        string diamondType = itm.Items.Item_Group.diamondtype;
                        string diamondTypeLower = diamondType == null ? null : diamondType.ToLower();
                        if (diamondTypeLower == ScheduleConstantsDiamondType.Center.ToLower())
                        {
                            Service_Schedule matchingserviceschedule = scheduleColl.FirstOrDefault(s => s.Item_Id == itm.ItemId);
                            if (matchingserviceschedule != null)
                            {
                                itm.ServiceSchedule = matchingserviceschedule;
                                scheduleColl.Remove(matchingserviceschedule);
                            }
                        }
                    }
                }

                // Snapshots are taken after the display fields and schedules are filled in, so the
                // delete audit JSON includes them. Save uses the header snapshot's keys when it
                // rewrites or removes this journal.
                _OriginalWorkOrderheader = SelectedWorkOrderheader.DeepClone();
                _OriginalStockLedgerSource = StockLedgerSource.ToList().DeepClone();
                _OriginalStockLedgerTarget = StockLedgerTarget.ToList().DeepClone();

                // Marks edit mode, which IsEdit reports and which PrintAndNotify uses to decide
                // whether SMS is sent.
                IsNew = false;

                return true;

            }
            else
            {
                // No match leaves a fresh blank journal and IsNew true. The caller sees false and
                // the previous header is gone.
                RefreshJournal();
            }
            return false;
        }

        /// <summary>
        /// Loads invoice summaries for the terminal's company plus the caller's raw condition,
        /// keeps the first Limit rows, and fills each row's Customer name.
        /// </summary>
        public List<InvoiceSummaryReport> SearchInvoice(string condition, string Limit)
        {
            var result = new List<InvoiceSummaryReport>();

            result = RepositoryServiceRouter.Instance.GetInvoiceSummaryReport("AND ON_ID = " + ApplicationSettings.Terminal_CompanySelect + " " + (condition ?? "")).Take(Limit.ToInt()).ToList();

            foreach (var itm in result)
            {
                // Rows with a customer-master id take that customer's name, or "<Unknown>" when
                // the id no longer resolves. Other rows try cash ledgers by LedgerId, then
                // customers, and may end with a null name.
                if (itm.CustomerId.GetValueOrDefault(0) > 0)
                {
                    Customer_Master CustomerData = InventoryPlus.Service.ServiceFactory.BusinessData.GetCustomerMasterById(itm.CustomerId.GetValueOrDefault(0));
                    itm.Customer = CustomerData != null ? CustomerData.Customer_Name : null;
                    if (itm.Customer == null)
                        itm.Customer = "<Unknown>";
                }
                else
                {
                    var contra = InventoryPlus.Service.ServiceFactory.Accounting.GetCashLedgers(false).Where(s => s.ID == itm.LedgerId).FirstOrDefault();
                    itm.Customer = contra != null ? contra.GetName() : null;
                    if (itm.Customer == null)
                    {
                        var customer = InventoryPlus.Service.ServiceFactory.Accounting.GetCustomers(false).Where(s => s.ID == itm.LedgerId).FirstOrDefault();
                        itm.Customer = customer != null ? customer.GetName() : null;
                    }
                }
            }
            return result;
        }

        /// <summary>
        /// saveType 1 inserts, 2 updates (rewriting the stored lines) and 3 deletes, matching the
        /// sync operations queued below. Any other value does nothing but the final reload and
        /// reset. The busy check starts before the switch.
        /// </summary>
        public void Save(int saveType)
        {
            StringBuilder sbSqlQuery = new StringBuilder();
            StringBuilder sbSqlQueryLog = new StringBuilder();
            UiHelper.BeginBusyCheck();
            switch (saveType)
            {
                case 1:
                case 2:
                    {
                        if (SelectedWorkOrderheader != null)
                        {
                            try
                            {
                                // An update first deletes the stored ledger and tax-cost rows and
                                // resets schedule completion for the journal as it was loaded.
                                // This text goes to SaveWorkOrder along with the header, which
                                // then re-saves the current lines.
                                if (saveType == 2)
                                {
                                    sbSqlQuery.Append("DELETE FROM Stock_Register_Ledger WHERE CompanyId = " + ApplicationSettings.Terminal_CompanySelect + " AND JournalId = " + _OriginalWorkOrderheader.RefNo
                                        + " AND " + InvPlusDbHelper.Instance.DateFunction + "(RefDate) = " + InvPlusDbHelper.Instance.DateFunction + "('" + _OriginalWorkOrderheader.RefDate.ToDbDateString() + "') AND JournalTypeId = " + _OriginalWorkOrderheader.JournalTypeId + ";");

                                    sbSqlQuery.Append("DELETE FROM Stock_Tax_Cost_Details WHERE CompanyId = " + ApplicationSettings.Terminal_CompanySelect + " AND JournalId = " + _OriginalWorkOrderheader.RefNo
                                        + " AND " + InvPlusDbHelper.Instance.DateFunction + "(RefDate) = " + InvPlusDbHelper.Instance.DateFunction + "('" + _OriginalWorkOrderheader.RefDate.ToDbDateString() + "') AND JournalTypeId = " + _OriginalWorkOrderheader.JournalTypeId + ";");

                                    sbSqlQuery.Append("UPDATE Ser_Schedule SET WorkOrder_Completed = 0 WHERE CompanyId = " + ApplicationSettings.Terminal_CompanySelect + " AND WO_Number = " + _OriginalWorkOrderheader.RefNo
                                        + " AND " + InvPlusDbHelper.Instance.DateFunction + "(WO_Date) = " + InvPlusDbHelper.Instance.DateFunction + "('" + _OriginalWorkOrderheader.RefDate.ToDbDateString() + "');");
                                }
                                else
                                {
                                    // Creation stamps are set only on insert, so an update keeps
                                    // the values loaded with the header.
                                    SelectedWorkOrderheader.CreatedBy = Utility.Instance.CurrentIdentity.UserId;
                                    SelectedWorkOrderheader.CreatedOn = DateTime.Now;
                                }

                                // A zero number becomes 1 before it is copied into every ledger
                                // line below.
                                if (SelectedWorkOrderheader.RefNo == 0)
                                {
                                    SelectedWorkOrderheader.RefNo = 1;
                                }
                                SelectedWorkOrderheader.CompanyId = ApplicationSettings.Terminal_CompanySelect;
                                SelectedWorkOrderheader.UpdatedBy = Utility.Instance.CurrentIdentity.UserId;
                                SelectedWorkOrderheader.UpdatedOn = DateTime.Now;

                                // Each ledger row is handled as its Stock_register base type. The
                                // assignments change the same objects held in StockLedgerSource,
                                // which are handed to the header further down.
                                foreach (Stock_register itm in StockLedgerSource)
                                {
                                    itm.CompanyId = ApplicationSettings.Terminal_CompanySelect;
                                    itm.JournalId = SelectedWorkOrderheader.RefNo;
                                    itm.RefDate = SelectedWorkOrderheader.RefDate;
                                    itm.JournalTypeId = SelectedWorkOrderheader.JournalTypeId;
                                    itm.StockType = "Source";
                                    // Zero cost centre and unit ids default to 1, and a zero
                                    // branch takes the selected branch.
                                    if (itm.DefaultCostCentreId == 0)
                                    {
                                        itm.DefaultCostCentreId = 1;
                                    }
                                    if (itm.ItemUnitId == 0)
                                    {
                                        itm.ItemUnitId = 1;
                                    }
                                    if (itm.BranchId == 0)
                                    {
                                        itm.BranchId = InventoryPlus.Library.Utility.Instance.GetSelectedBranchId();
                                    }
                                    // Source lines get a hash only when they have none yet, so a
                                    // line keeps its first TransactionUniqueId across later saves.
                                    if (string.IsNullOrEmpty(itm.TransactionUniqueId))
                                    {
                                        itm.TransactionUniqueId = InventoryPlus.Library.Utility.Instance.ComputeBillHash(itm.JournalId.ToString(), itm.RefDate.ToDbDateString(), "Source",
                                            itm.ItemCode, itm.LedgerDate, itm.ItemLength.GetValueOrDefault(0), itm.ItemUnitId);
                                    }
                                }

                                foreach (Stock_register itm in StockLedgerTarget)
                                {
                                    itm.CompanyId = ApplicationSettings.Terminal_CompanySelect;
                                    itm.JournalId = SelectedWorkOrderheader.RefNo;
                                    itm.RefDate = SelectedWorkOrderheader.RefDate;
                                    itm.JournalTypeId = SelectedWorkOrderheader.JournalTypeId;
                                    itm.StockType = "Target";
                                    // Target lines whose item group has Group_Type 2 get their
                                    // hash recomputed on every save, replacing any earlier value.
                                    // Other target lines keep whatever id they carry.
                                    if (InventoryPlus.Service.ServiceFactory.Inventory.GetItemById(itm.ItemId).Item_Group.Group_Type == 2)
                                    {
                                        itm.TransactionUniqueId = InventoryPlus.Library.Utility.Instance.ComputeBillHash(itm.JournalId.ToString(), itm.RefDate.ToDbDateString(), "Target",
                                            itm.ItemCode, itm.LedgerDate, itm.ItemLength.GetValueOrDefault(0), itm.ItemUnitId);
                                    }
                                    if (itm.DefaultCostCentreId == 0)
                                    {
                                        itm.DefaultCostCentreId = 1;
                                    }
                                    if (itm.ItemUnitId == 0)
                                    {
                                        itm.ItemUnitId = 1;
                                    }
                                    if (itm.BranchId == 0)
                                    {
                                        itm.BranchId = InventoryPlus.Library.Utility.Instance.GetSelectedBranchId();
                                    }

                                    // A target line whose attached schedule is at stage
                                    // "Completed" marks that job's schedule as completed. On
                                    // update this statement follows the reset above, so only
                                    // currently completed lines end up marked.
                                    if (itm.ServiceSchedule != null)
                                    {
                                        if (itm.ServiceSchedule.WorkFlowStage == "Completed")
                                        {
                                            sbSqlQuery.Append("UPDATE Ser_Schedule SET WorkOrder_Completed = 1 WHERE CompanyId = " + ApplicationSettings.Terminal_CompanySelect + " AND Job_No = " + itm.ServiceSchedule.Job_No
                                                + " AND " + InvPlusDbHelper.Instance.DateFunction + "(Job_Date) = '" + InventoryPlus.Library.DateTimeExtensions.DBDateString(itm.ServiceSchedule.Job_Date) + "';");
                                        }
                                    }
                                }

                                // The audit row records the loaded number and date for an update,
                                // or the current ones for an insert. ModifySaveType stores
                                // saveType, so 1 or 2 here.
                                if (InventoryPlus.GeneralSettings.PropertySettings.Instance.EnableAuditTrial)
                                {
                                    try
                                    {
                                        sbSqlQueryLog.Append("INSERT INTO Log_WO_WorkOrder_Header (Billtype, CompanyId, RefNo, RefDate, MachineName, ModifySaveType, UpdatedOn, SystemUpdatedUserId) VALUES ("
                                            + 1 + ", " + ApplicationSettings.Terminal_CompanySelect + ", " + (saveType == 2 ? _OriginalWorkOrderheader.RefNo : SelectedWorkOrderheader.RefNo) + ", '" + (saveType == 2 ? _OriginalWorkOrderheader.RefDate : SelectedWorkOrderheader.RefDate).ToDbDateString() + "', '"
                                            + Environment.MachineName + "', " + saveType + ", '" + InventoryPlus.Library.DateTimeExtensions.DBDateTimeString(DateTime.Now) + "', "
                                            + Utility.Instance.CurrentIdentity.UserId + ");");
                                    }
                                    catch
                                    {
                                    }
                                }

                                // For a sundry-debtor customer not yet linked to a customer-master
                                // record, a record is created only when its data differs from the
                                // stored head. The new id is written into the header before
                                // saving.
                                if (SelectedCustomer.GetHeadBSID() == InventoryPlus.Service.ServiceFactory.BusinessData.GetBSIDFromTableConstants(TableConstants.ledgerSundryDebtor))
                                {
                                    if (SelectedWorkOrderheader.CustomerID.GetValueOrDefault(0) == 0)
                                    {
                                        if (IsCustomerDataChanged(SelectedCustomer))
                                        {
                                            Customer_Master customer = InventoryPlus.Library.Utility.Instance.CustomerMaster2Object(SelectedCustomer);
                                            SelectedWorkOrderheader.CustomerID = ViewModelFactory.GetCustomerMasterViewModel().SaveCustomerMaster(1, customer);
                                        }
                                    }
                                }

                                SelectedWorkOrderheader.StockRegisterSource = StockLedgerSource.ToList<Stock_register>();
                                SelectedWorkOrderheader.StockRegisterTarget = StockLedgerTarget.ToList<Stock_register>();
                                // The repository returns the number actually stored. The sync
                                // entry and the printed document both use it, so it may differ
                                // from the number shown before saving.
                                SelectedWorkOrderheader.RefNo = RepositoryServiceRouter.Instance.SaveWorkOrder(saveType == 2, sbSqlQuery.ToString(), SelectedWorkOrderheader, sbSqlQueryLog.ToString());

                            }
                            catch (Exception ex)
                            {
                                // Rethrown, so a failed save skips the sync, printing and the
                                // reload and reset at the end of the method.
                                throw (ex);

                            }

                            if (saveType == 1)
                            {
                                SyncService.Instance.QueueSync(SelectedWorkOrderheader.RefNo.ToString(), SelectedWorkOrderheader.RefDate, Constants.SyncModule.WorkOrder, Constants.SyncOperations.Insert, "");
                            }
                            else
                            {
                                SyncService.Instance.QueueSync(SelectedWorkOrderheader.RefNo.ToString(), SelectedWorkOrderheader.RefDate, Constants.SyncModule.WorkOrder, Constants.SyncOperations.Update, "");
                            }
                            // Runs only after a save that did not throw and uses the header still
                            // in memory, before onLoad and RefreshJournal replace it.
                            PrintAndNotify();
                        }
                        break;
                    }
                    
                // A delete builds all its statements in sbSqlQueryLog and runs them in one Execute
                // call. Rows are keyed on the loaded snapshot, so the journal must have been
                // opened with FindWorkOrderDetails first.
                case 3:
                    if (SelectedWorkOrderheader != null)
                    {
                        try
                        {
                            sbSqlQueryLog.Append("DELETE FROM Stock_Register_Ledger WHERE CompanyId = " + ApplicationSettings.Terminal_CompanySelect + " AND JournalId = " + _OriginalWorkOrderheader.RefNo
                                + " AND " + InvPlusDbHelper.Instance.DateFunction + "(RefDate) = " + InvPlusDbHelper.Instance.DateFunction + "('" + _OriginalWorkOrderheader.RefDate.ToDbDateString() + "') AND JournalTypeId = " + _OriginalWorkOrderheader.JournalTypeId + ";");

                            sbSqlQueryLog.Append("DELETE FROM Stock_Tax_Cost_Details WHERE CompanyId = " + ApplicationSettings.Terminal_CompanySelect + " AND JournalId = " + _OriginalWorkOrderheader.RefNo
                                + " AND " + InvPlusDbHelper.Instance.DateFunction + "(RefDate) = " + InvPlusDbHelper.Instance.DateFunction + "('" + _OriginalWorkOrderheader.RefDate.ToDbDateString() + "') AND JournalTypeId = " + _OriginalWorkOrderheader.JournalTypeId + ";");

                            sbSqlQueryLog.Append("DELETE FROM WO_WorkOrder_Header WHERE CompanyId = " + ApplicationSettings.Terminal_CompanySelect + " AND RefNo = " + _OriginalWorkOrderheader.RefNo
                                + " AND " + InvPlusDbHelper.Instance.DateFunction + "(RefDate) = '" + InventoryPlus.Library.DateTimeExtensions.DBDateString(_OriginalWorkOrderheader.RefDate) + "';");

                            // The series counter is stepped back only when it equals the current
                            // RefNo plus 1, meaning the deleted number was the last one issued.
                            // For example, RefNo 57 with NoSeriesNo 58 becomes 57, while
                            // NoSeriesNo 60 stays unchanged.
                            sbSqlQueryLog.Append("UPDATE WO_WorkOrder_Settings SET NoSeriesNo = NoSeriesNo - 1 WHERE CompanyId = " + ApplicationSettings.Terminal_CompanySelect + " AND NoSeriesNo = " + (SelectedWorkOrderheader.RefNo + 1) + ";");

                            if (InventoryPlus.GeneralSettings.PropertySettings.Instance.EnableAuditTrial)
                            {
                                // The audit copy holds the loaded header and both ledger
                                // snapshots, serialised with Json.NET and passed through ToDbField
                                // before being embedded in the quoted column value.
                                dynamic deletedData = new ExpandoObject();
                                deletedData.WorkOrderHeader = _OriginalWorkOrderheader;
                                deletedData.StockLedgerSource = _OriginalStockLedgerSource;
                                deletedData.StockLedgerTarget = _OriginalStockLedgerTarget;
                                string deletedJson = JsonConvert.SerializeObject(deletedData);
                                try
                                {
                                    sbSqlQueryLog.Append("INSERT INTO Log_WO_WorkOrder_Header (Billtype, CompanyId, RefNo, RefDate, MachineName, ModifySaveType, UpdatedOn, SystemUpdatedUserId, OtherLogDetails) VALUES ("
                                        + 1 + ", " + ApplicationSettings.Terminal_CompanySelect + ", " + _OriginalWorkOrderheader.RefNo + ", '" + _OriginalWorkOrderheader.RefDate.ToDbDateString() + "', '"
                                        + Environment.MachineName + "', " + 3 + ", '" + InventoryPlus.Library.DateTimeExtensions.DBDateTimeString(DateTime.Now) + "', "
                                        + Utility.Instance.CurrentIdentity.UserId + ", '" + deletedJson.ToDbField() + "');");
                                }
                                catch
                                {
                                }
                            }

                            RepositoryServiceRouter.Instance.Execute(sbSqlQueryLog.ToString());
                        }
                        catch (Exception ex)
                        {
                            throw (ex);
                        }

                        // The delete sync uses the live header's number and date, which match the
                        // snapshot unless they were edited after loading.
                        SyncService.Instance.QueueSync(SelectedWorkOrderheader.RefNo.ToString(), SelectedWorkOrderheader.RefDate, Constants.SyncModule.WorkOrder, Constants.SyncOperations.Delete, "");
                    }
                    break;

            }
            // Every branch ends here, so the next journal number is read from freshly loaded
            // settings.
            onLoad();
            RefreshJournal();
        }

        /// <summary>
        /// Saves the settings object and then sets NoSeriesNo on every settings row of the
        /// terminal's company. Exceptions are rethrown to the caller.
        /// </summary>
        public void UpdateWorkOrderSettings()
        {
            try
            {
                RepositoryServiceRouter.Instance.SaveWorkOrder_Settings(WorkOrderSettings);
                RepositoryServiceRouter.Instance.Execute("UPDATE WO_WorkOrder_Settings SET NoSeriesNo = " + WorkOrderSettings.NoSeriesNo + " WHERE CompanyId = " + ApplicationSettings.Terminal_CompanySelect);
            }
            catch (Exception ex)
            {
                throw (ex);
            }

        }

        /// <summary>
        /// Changes the number of the currently selected journal in both the header table and its
        /// ledger lines. Rows are matched on the old number, the current header's date and journal
        /// type, and the company. UpdatedOn is set from the passed date, not from the current time.
        /// </summary>
        public void RenameWorkOrderNo(DateTime date, string oldWONo, string newWONo, string type)
        {
            StringBuilder sbSqlQuery = new StringBuilder();
            try
            {
                // The new number is quoted through SqlText and the old one through ToDbField, and
                // both are compared as text literals.
                sbSqlQuery.Append("update wo_workorder_header set RefNo = '" + SqlText(newWONo) + "', UpdatedOn = " + InvPlusDbHelper.Instance.DateFunction + "('" + date.ToDbDateString() + "') where RefNo = '" + oldWONo.ToDbField() + "' " +
                    "And " + InvPlusDbHelper.Instance.DateFunction + "(RefDate) = " + InvPlusDbHelper.Instance.DateFunction + "('" + SelectedWorkOrderheader.RefDate.ToDbDateString() + "') AND JournalTypeId = " + SelectedWorkOrderheader.JournalTypeId +
                    " And CompanyId = " + ApplicationSettings.Terminal_CompanySelect + ";");

                sbSqlQuery.Append("update Stock_Register_Ledger set JournalId = '" + SqlText(newWONo) + "', UpdatedOn = " + InvPlusDbHelper.Instance.DateFunction + "('" + date.ToDbDateString() + "') where JournalId = '" + oldWONo.ToDbField() + "' " +
                    "And " + InvPlusDbHelper.Instance.DateFunction + "(RefDate) = " + InvPlusDbHelper.Instance.DateFunction + "('" + SelectedWorkOrderheader.RefDate.ToDbDateString() + "') AND JournalTypeId = " + SelectedWorkOrderheader.JournalTypeId +
                    " And CompanyId = " + ApplicationSettings.Terminal_CompanySelect + ";");

                RepositoryServiceRouter.Instance.Execute(sbSqlQuery.ToString());
            }
            catch (Exception ex)
            {
                throw (ex);
            }
        }

        /// <summary>
        /// Builds the report on first use and binds it to a one-element detail list. When
        /// PrintOnSave is set, it either previews or prints directly, then starts a background
        /// thread for email and SMS. Failures are logged and not rethrown, so Save still reloads
        /// and resets.
        /// </summary>
        private void PrintAndNotify()
        {
            logger.Info("Work order print and notification started");
            if (_objReport == null)
                BuildReportLayout();

            try
            {
                List<PrintWorkOrderDetails> workOrderDetails = getWorkOrderDetails();
                _objReport.DataSource = workOrderDetails;

                if (WorkOrderSettings.PrintOnSave)
                {
                    // Preview mode shows the document and prints no extra copies.
                    if (WorkOrderSettings.ShowPrintPreview)
                    {
                        DxPreview preview = DxPreview.GetInstance();
                        _objReport.CreateDocument();
                        preview.PreviewControl.DocumentSource = _objReport;
                        preview.ShowPreviewActivePage = true;
                        preview.Show();
                    }
                    else
                    {
                        _objReport.CreateDocument();
                        _objReport.Print(InventoryPlus.Library.Utility.Instance.GetDefaultPrinter(WorkOrderSettings.PrinterName));
                        // Direct printing always sends one original. With registration and more
                        // than one copy, a second job adds a "COPY" watermark with Copies set to
                        // Print_Copies minus 1; for example 3 copies give one original and a
                        // second job of 2.
                        if (InventoryPlus.Library.Utility.Instance.IsRegistered && Print_Copies > 1)
                        {
                            // The watermark and copy-count handlers are attached only for this
                            // second job and detached in finally, so the next save's original
                            // prints without them.
                            _objReport.BeforePrint += ApplyCopyWatermark;
                            _objReport.ShowPrintStatusDialog = false;
                            _objReport.CreateDocument();
                            _objReport.ShowPrintStatusDialog = false;
                            _objReport.PrintingSystem.StartPrint += SetCopyCount;
                            try
                            {
                                _objReport.Print(InventoryPlus.Library.Utility.Instance.GetDefaultPrinter(WorkOrderSettings.PrinterName));
                            }
                            finally
                            {
                                _objReport.BeforePrint -= ApplyCopyWatermark;
                                _objReport.PrintingSystem.StartPrint -= SetCopyCount;
                            }
                        }
                    }
                }

                // The header, settings and IsNew are captured before the thread starts because
                // Save calls onLoad and RefreshJournal right after this method returns and
                // replaces the fields.
                WorkOrder_header notifyHeader = SelectedWorkOrderheader;
                WorkOrder_Settings notifySettings = WorkOrderSettings;
                bool notifyIsNew = IsNew;
                Thread notifyThread = new Thread(() =>
                {
                    try
                    {
                        // No notice is sent when the status equals LastWorkorder_status. With
                        // NotifyOnCompletionOnly, only status 4 passes. Email can go for any
                        // journal, while SMS goes only when the journal was not new.
                        if (notifyHeader.Workorder_status == notifyHeader.LastWorkorder_status)
                            return;

                        if (notifySettings.NotifyOnCompletionOnly && notifyHeader.Workorder_status != 4)
                            return;

                        if (notifySettings.SendEmail)
                            InventoryPlus.Library.EmailUtility.SendWOEmail(_objReport, notifySettings, workOrderDetails.FirstOrDefault());

                        if (!notifyIsNew && notifySettings.SendSMS)
                            InventoryPlus.Library.SMSUtility.SendWOSMS(notifySettings, workOrderDetails.FirstOrDefault());
                    }
                    catch (Exception ex)
                    {
                        // Errors on the notification thread are only logged; Save has already
                        // moved on.
                        logger.Error<Exception>(ex);
                    }
                });
                notifyThread.SetApartmentState(ApartmentState.STA);
                notifyThread.Start();
            }
            catch (Exception ex)
            {
                logger.Error(ex, ex.Message);
            }
            logger.Info("Work order print and notification completed");
        }

        /// <summary>
        /// Runs before the second print job and stamps a "COPY" watermark on the sending report's
        /// printing system.
        /// </summary>
        private void ApplyCopyWatermark(object sender, EventArgs e)
        {
            InventoryPlus.Library.Utility.Instance.ApplyWatermark(((XtraReport)sender).PrintingSystem, 35, "COPY");
        }

        /// <summary>
        /// Sets the copy count for the second job to one fewer than requested, because the original
        /// has already been printed; for example Print_Copies 4 gives 3.
        /// </summary>
        private void SetCopyCount(object sender, PrintDocumentEventArgs e)
        {
            e.PrintDocument.PrinterSettings.Copies = Convert.ToInt16(Print_Copies - 1);
        }

        /// <summary>
        /// Produces the single-row data source the report binds to. The customer name comes from
        /// BillingCustomerId, or "" if not found. Customer is filled only when LedgerID is
        /// positive.
        /// </summary>
        public List<PrintWorkOrderDetails> getWorkOrderDetails()
        {
            List<PrintWorkOrderDetails> printDetailsColl = new List<PrintWorkOrderDetails>();
            PrintWorkOrderDetails printDetails = new PrintWorkOrderDetails();
            printDetails.CustomerName = CustomerColl.Where(s => s.ID == SelectedWorkOrderheader.BillingCustomerId).Select(s => s.HA_Name).DefaultIfEmpty("").First();
            printDetails.CompanyInfo = InventoryPlus.Library.Utility.Instance.GetCompanyInfo();
            printDetails.SourceItems = StockLedgerSource.ToList();
            printDetails.TargetItems = StockLedgerTarget.ToList();
            printDetails.Header = SelectedWorkOrderheader;
            // Status uses the enum member's name, not the display text shown in the status list; a
            // value outside the enum prints as its number.
            printDetails.Status = ((Constants.WorkOrderStatus)SelectedWorkOrderheader.Workorder_status).ToString();
            if (SelectedWorkOrderheader.LedgerID > 0)
            {
                printDetails.Customer = CustomerColl.Where(s => s.ID == SelectedWorkOrderheader.LedgerID).FirstOrDefault();
            }
            printDetailsColl.Add(printDetails);
            return printDetailsColl;
        }

        /// <summary>
        /// Returns the estimate's detail lines for the company, number and date. When both the
        /// estimate header and its schedules exist, it also copies the header's ledger and customer
        /// ids onto the current work order and attaches schedules to item type 4 lines.
        /// </summary>
        public List<Estimation_details> ImportEstimation(long estimateNo, DateTime date)
        {
            List<Estimation_details> estimationDetails = RepositoryServiceRouter.Instance.GetEstimation_details("AND CompanyId = " + ApplicationSettings.Terminal_CompanySelect + " AND Estimate_No = " + estimateNo
                + " AND " + InvPlusDbHelper.Instance.DateFunction + "(Estimate_Date) = " + InvPlusDbHelper.Instance.DateFunction + "('" + date.ToDbDateString() + "')").ToList();

            // No lines means an early return with the empty list and no change to the work order.
            if (estimationDetails == null || estimationDetails.Count <= 0)
                return estimationDetails;

            Estimation_header estimationHeader = RepositoryServiceRouter.Instance.GetEstimation_header("AND CompanyId = " + ApplicationSettings.Terminal_CompanySelect + " AND Estimate_No = " + estimationDetails[0].Estimate_No
                + " AND " + InvPlusDbHelper.Instance.DateFunction + "(Estimate_Date) = " + InvPlusDbHelper.Instance.DateFunction + "('" + estimationDetails[0].Estimate_Date.ToDbDateString() + "')").FirstOrDefault();
            if (estimationHeader == null)
                return estimationDetails;

            // These ids are written directly to the header, bypassing the SelectedCustomer setter,
            // so SelectedCustomer is not updated here.
            SelectedWorkOrderheader.LedgerID = estimationHeader.LedgerID;
            SelectedWorkOrderheader.CustomerID = estimationHeader.CustomerID;

            // Schedules are matched by estimate number, date and the estimate's location, then
            // handed out in Schedule_Id order.
            List<Service_Schedule> scheduleColl = RepositoryServiceRouter.Instance.GetServiceScheduleAsync("AND Estimate_No = " + estimationHeader.Estimate_No
                + " AND " + InvPlusDbHelper.Instance.DateFunction + "(Estimate_Date) = " + InvPlusDbHelper.Instance.DateFunction + "('" + estimationHeader.Estimate_Date.ToDbDateString() + "') AND LocationId = " + estimationHeader.LocationId + " ORDER BY Schedule_Id").Result.ToList();

            if (scheduleColl == null || scheduleColl.Count() <= 0)
                return estimationDetails;

            foreach (Estimation_details estimationItem in estimationDetails)
            {
                if (RepositoryServiceRouter.Instance.GetItemById(estimationItem.ItemId).ItemType != 4)
                    continue;

                if (scheduleColl != null && scheduleColl.Count() > 0)
                {
                    // As in FindWorkOrderDetails, each matching line takes the first schedule for
                    // its item, and that schedule is removed so it is not reused.
                    Service_Schedule matchingSchedule = scheduleColl.FirstOrDefault(s => s.Item_Id == estimationItem.ItemId);
                    if (matchingSchedule != null)
                    {
                        estimationItem.ServiceSchedule = matchingSchedule;
                        scheduleColl.Remove(matchingSchedule);
                    }
                }
            }
            return estimationDetails;
        }

        /// <summary>
        /// Returns false when there is nothing to compare. Otherwise it finds the stored head with
        /// the same ID, which may be null, and lets IsHeadDataChanged decide.
        /// </summary>
        private bool IsCustomerDataChanged(Heads NewData)
        {
            if (NewData == null)
                return false;
            if (ViewModelFactory.GetCustomerMasterViewModel().CustomerColl == null)
                return false;

            Heads existingData = ViewModelFactory.GetCustomerMasterViewModel().CustomerColl.Where(s => s.ID == NewData.ID).FirstOrDefault();
            return InventoryPlus.Library.Utility.Instance.IsHeadDataChanged(existingData, NewData);
        }

        /// <summary>
        /// Loads ledger lines for the company within the date range and bill type, plus the
        /// caller's raw condition. It then relabels work-order stock types and fills item and unit
        /// names.
        /// </summary>
        public List<Stock_Register_Ledger> GetWorkOrderReports(DateTime fromDate, DateTime toDate, string type, string whereCondition)
        {
            // Placeholders: {0} and {1} take the from and to dates, {2} the bill type quoted
            // through SqlText, and {3} the caller's condition appended as is.
            string query = "AND CompanyId = " + ApplicationSettings.Terminal_CompanySelect
                + " AND " + InvPlusDbHelper.Instance.DateFunction + "(RefDate) >= " + InvPlusDbHelper.Instance.DateFunction + "('{0}') AND "
                + InvPlusDbHelper.Instance.DateFunction + "(RefDate) <= " + InvPlusDbHelper.Instance.DateFunction + "('{1}') AND BillType = '{2}' {3}";
            List<Stock_Register_Ledger> reportColl = RepositoryServiceRouter.Instance.GetStock_Register_Ledger(string.Format(query, fromDate.Date.ToDbDateString(), toDate.Date.ToDbDateString(), SqlText(type), whereCondition)).ToList();

            // A custom label is used only when its text differs from the default text; otherwise
            // the empty fallback gives way to the constants below.
            string source = InventoryPlus.Service.ServiceFactory.MasterData.GetLabelInfo(false)
                .Where(s => s.LabelKey == "WO_Source" ? s.DefaultText != s.LabelText : false)
                .Select(s => s.LabelText).DefaultIfEmpty("").FirstOrDefault();
            string dest = InventoryPlus.Service.ServiceFactory.MasterData.GetLabelInfo(false)
                .Where(s => s.LabelKey == "WO_Target" ? s.DefaultText != s.LabelText : false)
                .Select(s => s.LabelText).DefaultIfEmpty("").FirstOrDefault();

            if (string.IsNullOrEmpty(source))
                source = Constants.StockOnStatus;
            if (string.IsNullOrEmpty(dest))
                dest = Constants.StockOffStatus;

            // Only journal type 4 rows are relabeled: "Source" takes the source label, and
            // "Target" or "Output" take the destination label. Other rows keep their stored type.
            reportColl.Where(s => s.JournalTypeId == 4 && s.StockType == "Source").ToList().ForEach(s => s.StockType = source);
            reportColl.Where(s => s.JournalTypeId == 4 && (s.StockType == "Target" || s.StockType == "Output")).ToList().ForEach(s => s.StockType = dest);
            reportColl.ForEach(s =>
            {
                s.ItemName = InventoryPlus.Service.ServiceFactory.Inventory.GetItemById(s.ItemId).ItemName.Trim();
                s.ItemUnitName = InventoryPlus.Service.ServiceFactory.Inventory.GetUnitType(false).Where(su => su.Unit_Id == s.ItemUnitId).Select(su => su.UnitName).DefaultIfEmpty("").FirstOrDefault();
            });
            this.RaisePropertyChanged("StockLedgerSource");
            return reportColl;
        }

        /// <summary>
        /// The "AND 1 = 1 " prefix lets whereCondition be empty or start with AND. Each schedule is
        /// filled with its broker, customer, item name and item group name.
        /// </summary>
        public async Task<List<Service_Schedule>> GetAllAppointments(string whereCondition)
        {
            IEnumerable<Service_Schedule> scheduleColl = await RepositoryServiceRouter.Instance.GetServiceScheduleAsync("AND 1 = 1 " + whereCondition + " ORDER BY Schedule_Date");

            foreach (Service_Schedule item in scheduleColl)
            {
                if (item.Emp_Id > 0)
                {
                    item.Broker = InventoryPlus.Service.ServiceFactory.BusinessData.GetBrokers(false).Where(s => s.ID == item.Emp_Id).FirstOrDefault();
                }

                // "Ledger" customers are found among all account heads; any other type is looked
                // up in customer masters and converted to a Heads, and stays unset if not found.
                if (item.CustomerType == "Ledger")
                {
                    item.Customer = InventoryPlus.Service.ServiceFactory.Accounting.GetAllHeads(false).Where(s => s.ID == item.Customer_Id).FirstOrDefault();
                }
                else
                {
                    Customer_Master customerMaster = InventoryPlus.Service.ServiceFactory.BusinessData.GetCustomerMasters(false).Where(s => s.Customer_Id == item.Customer_Id).FirstOrDefault();
                    if (customerMaster != null)
                    {
                        item.Customer = new Heads().BindHeadInfo_Head(customerMaster);
                    }
                }

                Items scheduleItem = InventoryPlus.Service.ServiceFactory.Inventory.GetItemById(item.Item_Id);
                item.ItemName = scheduleItem.ItemName;
                Item_groups itemGroup = InventoryPlus.Service.ServiceFactory.Inventory.GetItemsGroups(false).Where(s => s.Item_Group_Id == scheduleItem.Item_Group_Id).FirstOrDefault();
                item.ItemGroupName = Convert.ToString(itemGroup.Item_Group_Name);
            }
            return scheduleColl.ToList();
        }

        /// <summary>
        /// Replaces a schedule row by deleting the one matching stage, job number and date, then
        /// inserting the current values. A completed "Return" schedule also adds a second row
        /// carrying the item group code. Everything runs as one batch, and a sync is queued.
        /// </summary>
        public void SaveServiceCalendar(Service_Schedule schedule)
        {
            try
            {
                // The flag is captured before any changes so the second-row check below uses the
                // incoming state.
                bool workOrderCompleted = schedule.WorkOrderCompleted;

                // A completed return, compared ignoring case, is saved with Mfg_Scheduled cleared.
                if (schedule.WorkOrderCompleted && string.Equals(schedule.ManProcess, "Return", StringComparison.OrdinalIgnoreCase))
                {
                    schedule.Mfg_Scheduled = false;
                }

                StringBuilder sbSqlQuery = new StringBuilder();

                sbSqlQuery.Append("DELETE FROM Ser_Schedule WHERE WorkFlowStage = '" + SqlText(Convert.ToString(schedule.WorkFlowStage)) + "' AND Job_No = " + schedule.Job_No +
                    " AND " + InvPlusDbHelper.Instance.DateFunction + "(Job_Date) = " + InventoryPlus.Library.DateTimeExtensions.DBDateString(schedule.Job_Date) +
                    " AND " + InvPlusDbHelper.Instance.CurrentDateFunction + " >= " + InventoryPlus.Library.DateTimeExtensions.DBDateTimeString(schedule.CreatedOn) + " AND CompanyId = @CompanyId;");

                sbSqlQuery.Append("INSERT INTO Ser_Schedule (Item_Id, Job_No, Job_Date, WorkFlowStage, WorkOrder_Completed, Schedule_Date, StoneShape, ManProcess, Customer_Id, CustomerType, " +
                    "CreatedOn, Comments, Process_Name, Colour, Stone_Color, PrescanDetail1, Estimated_Return, Emp_Id, PreScanDetails2, Mfg_Scheduled, LastUpdate, UpdatedBy) VALUES (" +
                    schedule.Item_Id + ", " + schedule.Job_No + ", " + InventoryPlus.Library.DateTimeExtensions.DBDateTimeString(schedule.Job_Date) + ", '" +
                    SqlText(schedule.WorkFlowStage) + "', '" + InventoryPlus.Library.DateTimeExtensions.DBBooleanString(schedule.WorkOrderCompleted) + "', " +
                    InventoryPlus.Library.DateTimeExtensions.DBDateString(schedule.ScheduleDate) + ", '" + SqlText(schedule.StoneShape) + "', '" +
                    SqlText(schedule.ManProcess) + "', " + schedule.Customer_Id + ", '" + SqlText(schedule.CustomerType) + "', " +
                    InventoryPlus.Library.DateTimeExtensions.DBDateTimeString(schedule.CreatedOn) + ", '" + SqlText(schedule.Comments) + "', '" +
                    SqlText(schedule.ManProcess) + "', '" + SqlText(schedule.Colour) + "', '" + SqlText(schedule.Stone_Color) + "', " +
                    InventoryPlus.Library.DateTimeExtensions.DBDateTimeString(schedule.PrescanDetail1) + ", " +
                    InventoryPlus.Library.DateTimeExtensions.DBDateTimeString(schedule.EstimatedReturnDate) + ", " + schedule.Emp_Id + ", " +
                    schedule.PreScanDetails2 + ", '" + InventoryPlus.Library.DateTimeExtensions.DBBooleanString(schedule.Mfg_Scheduled) + "', " +
                    InventoryPlus.Library.DateTimeExtensions.DBDateTimeString(DateTime.Now) + ", " + Utility.Instance.CurrentIdentity.UserId + ");");

                if (workOrderCompleted && string.Equals(schedule.ManProcess, "Return", StringComparison.OrdinalIgnoreCase))
                {
                    Items WOItemInfo = InventoryPlus.Service.ServiceFactory.Inventory.GetItemById(schedule.Item_Id);
                    string ItemGroupCode = InventoryPlus.Service.ServiceFactory.Inventory.GetItemsGroupById(WOItemInfo.Item_Group_Id).Item_Group_Code;
                    // Only the first comma-separated part of the group code is stored; for example
                    // "RG,RING" gives "RG".
                    ItemGroupCode = ItemGroupCode != null ? ItemGroupCode.Split(',').FirstOrDefault() : null;

                    // ScheduleDate must have a value here, since .Value on an empty nullable
                    // throws. For example, a ScheduleDate on the 10th with 5 lead days gives the
                    // 15th.
                    schedule.EstimatedReturnDate = schedule.ScheduleDate.Value.AddDays(schedule.LeadDays);

                    sbSqlQuery.Append("INSERT INTO Ser_Schedule (Item_Id, Job_No, Job_Date, WorkFlowStage, WorkOrder_Completed, Schedule_Date, StoneShape, ItemGroupCode, Customer_Id, CustomerType, PreScanDetails2, LastUpdate) VALUES (" +
                        schedule.Item_Id + ", " + schedule.Job_No + ", " + InventoryPlus.Library.DateTimeExtensions.DBDateTimeString(schedule.Job_Date) + ", '" +
                        SqlText(schedule.WorkFlowStage) + "', '" + InventoryPlus.Library.DateTimeExtensions.DBBooleanString(workOrderCompleted) + "', " +
                        InventoryPlus.Library.DateTimeExtensions.DBDateString(schedule.ScheduleDate) + ", '" + SqlText(schedule.StoneShape) + "', '" +
                        SqlText(ItemGroupCode) + "', " + schedule.Customer_Id + ", '" + SqlText(schedule.CustomerType) + "', " +
                        schedule.PreScanDetails2 + ", " + InventoryPlus.Library.DateTimeExtensions.DBDateTimeString(DateTime.Now) + ");");
                }

                // The @CompanyId placeholder is replaced by plain text substitution only in the
                // copy that is executed.
                RepositoryServiceRouter.Instance.ExecuteScalar(sbSqlQuery.ToString().Replace("@CompanyId", ApplicationSettings.Terminal_CompanySelect.ToString()));

                // The sync entry receives the SQL text with @CompanyId still in it, because the
                // replacement above produced a separate string.
                SyncService.Instance.QueueSync(schedule.Job_No.ToString(), schedule.Job_Date, Constants.SyncModule.ServiceSchedule, Constants.SyncOperations.Update, sbSqlQuery.ToString());
            }
            catch (Exception ex)
            {
                throw ex;
            }

        }

        /// <summary>
        /// Doubles single quotes for embedding in quoted SQL literals, so "it's" becomes "it''s". A
        /// null input returns null, which string concatenation turns into an empty literal.
        /// </summary>
        private static string SqlText(string value)
        {
            return value == null ? null : value.Replace("'", "''");
        }
    }
}
