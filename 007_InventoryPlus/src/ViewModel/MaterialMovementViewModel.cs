/*
 * Drives the material movement screen. It loads an existing inbound or outbound movement, meaning
 * a stock register header and its ledger lines, or prepares a freshly numbered one. It saves,
 * updates or deletes movements through the repository using SQL text assembled here, queues each
 * change for sync, and prints a movement note. SelectedStockheader and StockLedger hold the
 * document being edited. _materialReportHeader holds a DeepClone snapshot of the movement as it
 * was loaded, and the update and delete paths build their DELETE statements from that snapshot's
 * number and date, so FindMaterialInLedger or FindMaterialOutLedger must run before those paths.
 * With multiple branches enabled, an outbound save whose destination differs from the session
 * location temporarily switches the session location and calls SaveMaterialIn, so the destination
 * gets a matching inbound movement.
 */
using System.ComponentModel;
using DevExpress.XtraReports.UI;
using InventoryPlus.Library;
using Business.Data;
using DevExpress.Mvvm;
using DevExpress.XtraPrinting;
using InventoryPlus.GeneralSettings;
using InventoryPlus.Service;
using InventoryPlus.Views;
using NLog;
using System;
using System.Collections.Generic;
using System.Collections.ObjectModel;
using System.IO;
using System.Linq;
using System.Text;
using System.Windows;
using Common.Utilities;
using DevExpress.Xpf.Printing;
using Business.Data.Common;
using InventoryPlus.Models;
using Unit_type = Business.Data.Unit_type;
using DevExpress.Mvvm.POCO;
using Constants = Business.Data.Constants;

// ReSharper disable once CheckNamespace
namespace InventoryPlus.ViewModel
{
    /// <summary>
    /// Inherits change notification from BindableBase. The view binds to the header, the ledger
    /// collection and the lookup lists, and it calls the Find, Refresh, Save and Print members in
    /// sequence.
    /// </summary>
    public class MaterialMovementViewModel : BindableBase
    {
        /// <summary>
        /// Material_movement_type codes. They are written to headers and ledger rows, and they
        /// filter the lookup and report queries, so stored data and queries must agree on 5 for
        /// inbound and 6 for outbound.
        /// </summary>
        private const int MaterialInType = 5;
        private const int MaterialOutType = 6;
        /// <summary>
        /// Values accepted for the saveType argument of SaveMaterialIn and SaveMaterialOut. Any
        /// other value skips all three branches, yet the method still prints the note and calls
        /// onLoad.
        /// </summary>
        private const int SaveOptionSave = 1;
        private const int SaveOptionUpdate = 2;
        private const int SaveOptionDelete = 3;

        /// <summary>
        /// One logger shared by all instances, taken from the application's logging service.
        /// </summary>
        private static NLog.Logger Logger = InventoryPlus.Library.Utility.Instance.InventoryPlusLoggerService();
        /// <summary>
        /// True while the screen holds an unsaved new movement. onLoad and
        /// RefreshMaterialMovementLedger set it to true; a successful Find sets it to false.
        /// </summary>
        private bool _isNew;
        private int _materialMovementType;
        private long _selectedLocation;
        public List<Custom_field_master> CustomfieldHeaderColl;
        public List<Custom_field_master> CustomfieldDetailsColl;
        /// <summary>
        /// Snapshot of the movement as loaded by a Find call; onLoad and the Find calls start it as
        /// an empty header. The update and delete paths read its number, date, type and Createdby,
        /// so they need it filled beforehand. SaveMaterialOut also replaces it with the destination
        /// inbound header before delegating to SaveMaterialIn.
        /// </summary>
        private Stock_register_header _materialReportHeader;
        private Stock_register_header _selectedStockheader;
        private ObservableCollection<Stock_Register_Ledger> _stockLedger;
        private List<Heads> _customerColl;
        /// <summary>
        /// Report objects cached after the first Build call, so the printed layout is loaded only
        /// once per view model unless a build leaves the field null.
        /// </summary>
        private XtraReport _materialOutNote;
        private XtraReport _materialInNote;
        private WorkOrder_Settings _workOrderSettings;
        /// <summary>
        /// Zero means not set yet; the Print_Copies accessors turn it into 1.
        /// </summary>
        private short _printCopies;

        /// <summary>
        /// OnInitialise fills CustomerColl here, so GetPrintReportDataSource has a list to search
        /// before any save prints a note.
        /// </summary>
        public MaterialMovementViewModel()
        {
            OnInitialise();
        }
        public bool IsNew
        {
            get { return _isNew; }
            set { _isNew = value; }
        }
        public int MaterialMovementType
        {
            get { return _materialMovementType; }
            set { _materialMovementType = value; }
        }
        /// <summary>
        /// Each read queries the master data service again and builds a new collection, so bindings
        /// that read it repeatedly repeat the lookup.
        /// </summary>
        public ObservableCollection<Locations> LocationsColl
        {
            get { return ServiceFactory.MasterData.GetLocations().ToObservableCollection(); }
        }
        public long selectedLocation
        {
            get { return _selectedLocation; }
            set { _selectedLocation = value; RaisePropertiesChanged(nameof(selectedLocation)); }
        }
        public List<Unit_type> UnitType
        {
            get { return ApplicationSettings.Session.UnitTypes; }
        }
        /// <summary>
        /// Getter returns the movement header being edited or displayed.
        /// </summary>
        public Stock_register_header SelectedStockheader
        {
            get
            {
                return _selectedStockheader;
            }
            // A null value is ignored but the change notice is still raised. A lookup that returns
            // no row through FirstOrDefault therefore leaves the previous header in place instead
            // of clearing it.
            set
            {
                if (value != null)
                {
                    _selectedStockheader = value;
                }
                RaisePropertiesChanged(nameof(SelectedStockheader));
            }
        }
        public ObservableCollection<Stock_Register_Ledger> StockLedger
        {
            get { return _stockLedger; }
            set
            {
                _stockLedger = value;
                RaisePropertiesChanged(nameof(StockLedger));
            }
        }
        public List<Heads> CustomerColl
        {
            get { return _customerColl; }
            set
            {
                _customerColl = value;
                RaisePropertiesChanged(nameof(CustomerColl));
            }
        }
        public WorkOrder_Settings WorkOrderSettings
        {
            get { return _workOrderSettings; }
            set { _workOrderSettings = value; }
        }
        /// <summary>
        /// Copy count used when deciding on the watermark in the print methods.
        /// </summary>
        public short Print_Copies
        {
            get
            {
                // The getter also repairs an unset backing field, so a fresh instance reads 1, not
                // 0.
                if (_printCopies == 0)
                {
                    _printCopies = 1;
                }
                return _printCopies;
            }

            set
            {
                // Zero is normalised to 1 on the way in, so setting 0 stores and reports 1;
                // negative values pass through unchanged.
                if (value == 0)
                {
                    value = 1;
                }
                _printCopies = value;
                RaisePropertiesChanged(nameof(Print_Copies));
            }
        }
        public List<string> PrinterColl
        {
            get { return InventoryPlus.Library.Utility.Instance.RegisteredNames; }
        }
        /// <summary>
        /// Called once from the constructor: sets the copy count and fills the customer list that
        /// note printing searches.
        /// </summary>
        public void OnInitialise()
        {
            Print_Copies = 1;
            LoadAllCustomers();
        }
        /// <summary>
        /// Resets the screen to a new entry after each save. It marks the screen new, takes the
        /// current location, and empties the snapshot; it does not touch SelectedStockheader or
        /// StockLedger.
        /// </summary>
        public void onLoad()
        {
            IsNew = true;
            selectedLocation = Library.Utility.Instance.CurrentLocation().LocationId;
            _materialReportHeader = new Stock_register_header();
        }
        /// <summary>
        /// Rebuilds CustomerColl from the module's configured display setting. The setter runs on
        /// the empty list before any rows are added, so the list is replaced, not appended to.
        /// </summary>
        public void LoadAllCustomers()
        {
            CustomerColl = new List<Heads>();
            switch (OtherGlobal.MaterialMovementModule.GeneralSettings.CustomerDisplayName)
            {
                // Clients and Contacts are the only settings that add rows. Sundry, None and any
                // unlisted value leave the list empty, and then GetPrintReportDataSource finds no
                // customer for the note.
                case Constants.DisplayCustomer.Clients:
                    CustomerColl.AddRange(ServiceFactory.Accounting.GetCustomers());
                    break;
                case Constants.DisplayCustomer.Sundry:
                    RaisePropertyChanged(nameof(Accounting_Master.LdAcCode));
                    break;
                case Constants.DisplayCustomer.Contacts:
                    CustomerColl.AddRange(ServiceFactory.Accounting.GetTraders());
                    break;
                case Constants.DisplayCustomer.None:
                    return;
                default:
                    return;
            }
        }
        /// <summary>
        /// Both lists come from the custom field master filtered to the same module code.
        /// getCustomFieldMasterByModule splits them by its numeric second argument into
        /// header-level and detail-level fields; the master is queried once per list.
        /// </summary>
        public void LoadCustomFields()
        {
            CustomfieldHeaderColl = ProcessCompanies.getCustomFieldMasterByModule(ServiceFactory.MasterData.GetCustomFieldMaster().Where(s => s.Module_code == "MATMOV"), 10003);
            CustomfieldDetailsColl = ProcessCompanies.getCustomFieldMasterByModule(ServiceFactory.MasterData.GetCustomFieldMaster().Where(s => s.Module_code == "MATMOV"), 10005);
        }
        /// <summary>
        /// Prepares the outbound note report. It takes the stored layout stream and a report
        /// instance for the same layout key. When no report is returned it gets the preview
        /// singleton and leaves _materialOutNote null. A layout is applied only when a stream
        /// exists, and the printer name setting is applied last.
        /// </summary>
        public void BuildReportLayoutMaterialTransferOut()
        {
            try
            {
                Stream layout = InventoryPlus.Library.Utility.Instance.GetReportStream(Constants.PrintLayout.MaterialTransferOut);
                _materialOutNote = InventoryPlus.Library.Utility.Instance.CreateReportForPrint(Constants.PrintLayout.MaterialTransferOut);
                if (_materialOutNote == null)
                {
                    DxPreview.GetInstance();
                    return;
                }
                if (layout != null)
                {
                    Common.Utilities.XRTool.LoadLayoutFromXmlStream(_materialOutNote, layout);
                }
                ControlExtension.SetPrintDefaultPrinterName(_materialOutNote, false);
            }
            catch (Exception)
            {
            }
        }
        /// <summary>
        /// Same build sequence for the inbound note, filling _materialInNote from the
        /// MaterialTransferIn layout.
        /// </summary>
        public void BuildReportLayoutMaterialTransferIn()
        {
            try
            {
                Stream layout = InventoryPlus.Library.Utility.Instance.GetReportStream(Constants.PrintLayout.MaterialTransferIn);
                _materialInNote = InventoryPlus.Library.Utility.Instance.CreateReportForPrint(Constants.PrintLayout.MaterialTransferIn);
                if (_materialInNote == null)
                {
                    DxPreview.GetInstance();
                    return;
                }
                if (layout != null)
                {
                    Common.Utilities.XRTool.LoadLayoutFromXmlStream(_materialInNote, layout);
                }
                ControlExtension.SetPrintDefaultPrinterName(_materialInNote, false);
            }
            catch (Exception)
            {
            }
        }

        /// <summary>
        /// Starts a blank movement numbered from the work order settings of the session location.
        /// If no settings row matches, nothing changes: header, ledger and IsNew keep their
        /// previous values.
        /// </summary>
        public void RefreshMaterialMovementLedger()
        {
            WorkOrderSettings =
                    ServiceFactory.MasterData.GetWorkOrder_Settings().FirstOrDefault(s => s.Location_id == ApplicationSettings.Session.SessionLocation.LocationId);
            if (WorkOrderSettings != null)
            {
                // Any type other than MaterialOutType, including an unset 0, takes the inbound
                // counter.
                if (MaterialMovementType != MaterialOutType)
                {
                    // A stored next code of 0 becomes movement number 1. For example,
                    // Wo_IN_next_code 0 gives 1 and 57 gives 57. The counter itself is not
                    // advanced here.
                    Stock_register_header stockheader = new Stock_register_header { Material_movement_no = WorkOrderSettings.Wo_IN_next_code == 0 ? 1 : WorkOrderSettings.Wo_IN_next_code };
                    stockheader.Takendate = DateTime.Now;
                    stockheader.Material_movement_type = MaterialMovementType;
                    stockheader.Location_Id = ApplicationSettings.Session.SessionLocation.LocationId;
                    SelectedStockheader = stockheader;
                }
                else
                {
                    // Outbound numbering uses the separate Wo_OU_next_code counter with the same
                    // rule. The source location is also recorded as From_Loc_Id, because an
                    // outbound movement leaves the session location.
                    Stock_register_header stockheader = new Stock_register_header { Material_movement_no = WorkOrderSettings.Wo_OU_next_code == 0 ? 1 : WorkOrderSettings.Wo_OU_next_code };
                    stockheader.Takendate = DateTime.Now;
                    stockheader.Material_movement_type = MaterialMovementType;
                    stockheader.Location_Id = ApplicationSettings.Session.SessionLocation.LocationId;
                    stockheader.From_Loc_Id = ApplicationSettings.Session.SessionLocation.LocationId;
                    SelectedStockheader = stockheader;
                }
                // A fresh empty ledger replaces whatever lines were shown, so the screen starts
                // with no rows.
                StockLedger = new ObservableCollection<Stock_Register_Ledger>();
                IsNew = true;
            }
        }
        /// <summary>
        /// Fetches the item master through the repository router; the Find methods use it to fill
        /// each ledger line with item data.
        /// </summary>
        public Items getItem(long Id)
        {
            Logger.Debug("Getting item by Id ");
            Items item = RepositoryServiceRouter.Instance.GetItemById(Id);
            Logger.Debug("Item Details Retrieved ");
            return item;
        }
        /// <summary>
        /// Loads an outbound movement by tracking id and date for the session location and movement
        /// type. It returns true and fills header, lines and snapshot when found. Otherwise it
        /// calls RefreshMaterialMovementLedger and returns false, so the screen falls back to a new
        /// entry.
        /// </summary>
        public bool FindMaterialOutLedger(long Id, DateTime ref_dt)
        {
            _materialReportHeader = new Stock_register_header();
            // The inner join to Stock_Register_Ledger means only movements with at least one
            // ledger line count as found. The date is compared as a yyyy/MM/dd literal against
            // Takendate.
            if (ServiceFactory.Inventory.RecordCount(@"SELECT COUNT(*) FROM Ledger_tracking A JOIN Stock_register_header B ON A.Trsid = B.Material_movement_id 
                join Stock_Register_Ledger ls on ls.Material_movement_id = A.Trsid where A.Location_Id=" + ApplicationSettings.Session.SessionLocation.LocationId + " and Trsid=" + Id + " and Takendate='" + ref_dt.ToString("yyyy/MM/dd") + "' and Material_movement_type=" + _materialMovementType + "") > 0)
            {
                // Takes the first row of the joined query, with what appear to be paging arguments
                // 0 and 1. If none comes back, the SelectedStockheader setter keeps the previous
                // header.
                SelectedStockheader = ServiceFactory.Inventory.GetStock_register_header(@"SELECT A.* FROM Ledger_tracking A JOIN Stock_register_header B ON A.Trsid = B.Material_movement_id join Stock_Register_Ledger ls on ls.Material_movement_id = A.Trsid  where A.Location_Id=" + ApplicationSettings.Session.SessionLocation.LocationId + " and Trsid=" + Id + " and Takendate='" + ref_dt.ToString("yyyy/MM/dd") + "' and Material_movement_type=" + _materialMovementType + "", 0, 1).FirstOrDefault();
                // The lines are located through a second header query whose key column comes from
                // the module's LedgerTrackingColumn setting, so the same Id can match a different
                // column than Trsid above.
                string where_condition = OtherGlobal.MaterialMovementModule.GeneralSettings.LedgerTrackingColumn + "='" + Id + "' and Takendate='" + ref_dt.ToString("yyyy/MM/dd") + "' AND Material_movement_type=" + _materialMovementType + "";
                // The second query gives the header's Material_movement_id, which is passed,
                // together with the session location, to the ledger lookup.
                StockLedger = ServiceFactory.Inventory.GetStock_Register_Ledger(ServiceFactory.Inventory.GetStock_register_header(@"SELECT A.* FROM Stock_register_header A JOIN Ledger_tracking B ON A.Material_movement_id = B.Trsid WHERE " + where_condition + "").FirstOrDefault()?.Material_movement_id, true, ApplicationSettings.Session.SessionLocation.LocationId).ToObservableCollection();
                // Each line is filled from its item master, found through Reference_id, so the
                // grid has serial tracking, costing method and prices even when the stored row
                // lacks them.
                foreach (Stock_Register_Ledger stockRegisterLedger in StockLedger)
                {
                    Items item = getItem(stockRegisterLedger.Reference_id.ToLong());
                    // Stored prices win when positive, with the item master as fallback. For
                    // example, Item_WSP 0 with item WSP 12.5 gives WSP 12.5, and Item_WSP 11 stays
                    // 11.
                    stockRegisterLedger.WSP = stockRegisterLedger.Item_WSP > 0 ? stockRegisterLedger.Item_WSP : item.WSP;
                    stockRegisterLedger.Is_Serial_tracking = item.Is_Serial_tracking;
                    stockRegisterLedger.CostingMethod = (Constants.CostingMethod)item.CostingMethod;
                    stockRegisterLedger.Item_Cost_price = stockRegisterLedger.Item_Cost_price > 0 ? stockRegisterLedger.Item_Cost_price : item.Item_Cost_price;
                }
                // The snapshot is cloned from the header first and then given a cloned list of the
                // enriched lines. Update and delete later read the loaded number and date from it,
                // even after the user edits SelectedStockheader.
                _materialReportHeader = SelectedStockheader.DeepClone();
                IsNew = false;
                _materialReportHeader.Stock_Register_Ledger = StockLedger.ToList().DeepClone();
                return true;
            }
            RefreshMaterialMovementLedger();
            return false;
        }
        /// <summary>
        /// Inbound counterpart of FindMaterialOutLedger with the same found and not-found contract.
        /// The header query here does not join the ledger lines and selects every column of the
        /// join.
        /// </summary>
        public bool FindMaterialInLedger(long Id, DateTime ref_dt)
        {
            _materialReportHeader = new Stock_register_header();
            if (ServiceFactory.Inventory.RecordCount(@"SELECT COUNT(*) FROM Ledger_tracking A JOIN Stock_register_header B ON A.Trsid = B.Material_movement_id join Stock_Register_Ledger ls on ls.Material_movement_id = A.Trsid where A.Location_Id=" + ApplicationSettings.Session.SessionLocation.LocationId + " and Trsid=" + Id + " and Takendate='" + ref_dt.ToString("yyyy/MM/dd") + "' and Material_movement_type=" + _materialMovementType + "") > 0)
            {
                SelectedStockheader = ServiceFactory.Inventory.GetStock_register_header(@"SELECT * FROM Ledger_tracking A JOIN Stock_register_header B ON A.Trsid = B.Material_movement_id where A.Location_Id=" + ApplicationSettings.Session.SessionLocation.LocationId + " and Trsid=" + Id + " and Takendate='" + ref_dt.ToString("yyyy/MM/dd") + "' and Material_movement_type=" + _materialMovementType + "", 0, 1).FirstOrDefault();
                string where_condition = OtherGlobal.MaterialMovementModule.GeneralSettings.LedgerTrackingColumn + "='" + Id + "' and Takendate='" + ref_dt.ToString("yyyy/MM/dd") + "' AND Material_movement_type=" + _materialMovementType + "";
                StockLedger = ServiceFactory.Inventory.GetStock_Register_Ledger(ServiceFactory.Inventory.GetStock_register_header(@"SELECT A.* FROM Stock_register_header A JOIN Ledger_tracking B ON A.Material_movement_id = B.Trsid WHERE " + where_condition + "").FirstOrDefault()?.Material_movement_id, true, ApplicationSettings.Session.SessionLocation.LocationId).ToObservableCollection();
                // Unlike the outbound lookup, WSP and cost are always overwritten from the item
                // master, so prices stored on the inbound line are not shown.
                foreach (Stock_Register_Ledger stockRegisterLedger in StockLedger)
                {
                    Items item = getItem(stockRegisterLedger.Reference_id.ToLong());
                    stockRegisterLedger.WSP = item.WSP;
                    stockRegisterLedger.Is_Serial_tracking = item.Is_Serial_tracking;
                    stockRegisterLedger.CostingMethod = (Constants.CostingMethod)item.CostingMethod;
                    stockRegisterLedger.Item_Cost_price = item.Item_Cost_price;
                }
                // Snapshot is taken after enrichment, so it matches what the screen displays.
                _materialReportHeader = SelectedStockheader.DeepClone();
                _materialReportHeader.Stock_Register_Ledger = StockLedger.ToList().DeepClone();
                IsNew = false;
                return true;
            }
            RefreshMaterialMovementLedger();
            return false;
        }
        /// <summary>
        /// Saves, updates or deletes an inbound movement according to saveType, and afterwards
        /// prints the note (except on delete) and resets the screen. SaveMaterialOut also calls it
        /// while the session location is switched to a destination branch, so every location value
        /// here is read from the session at call time.
        /// </summary>
        public void SaveMaterialIn(int saveType)
        {
            StringBuilder sbReport = new StringBuilder();
            StringBuilder sbAuditReport = new StringBuilder();
            // Starts the UI busy check before any database work.
            UiHelper.BeginBusyCheck();
            if (saveType == SaveOptionSave)
            {
                // With no header selected, the save branch does nothing, but the printing and
                // onLoad at the end still run.
                if (SelectedStockheader != null)
                {
                    try
                    {
                        // A header numbered 0 is saved as number 1.
                        if (SelectedStockheader.Material_movement_no == 0)
                        {
                            SelectedStockheader.Material_movement_no = 1;
                        }
                        SelectedStockheader.Material_movement_type = MaterialInType;
                        SelectedStockheader.Location_Id = ApplicationSettings.Session.SessionLocation.LocationId;
                        SelectedStockheader.Txn_Type = "IN";
                        SelectedStockheader.Entered_By = InventoryPlus.Library.Utility.Instance.CurrentIdentity.UserId;
                        SelectedStockheader.Created = DateTime.Now;
                        SelectedStockheader.Lastupdatedby = InventoryPlus.Library.Utility.Instance.CurrentIdentity.UserId;
                        SelectedStockheader.Lastupdate = DateTime.Now;
                        // ToList makes a new list holding the same row objects as StockLedger, so
                        // the stamping below also changes the rows shown in the grid.
                        SelectedStockheader.Stock_Register_Ledger = StockLedger.ToList();
                        foreach (Stock_Register_Ledger stockRegisterLedger in SelectedStockheader.Stock_Register_Ledger)
                        {
                            // Zero unit fields default to 1, and a zero branch takes the selected
                            // branch. SaveMaterialOut clears Branch_Id to 0 before delegating
                            // here, so mirrored rows take the branch selected at that point.
                            if (stockRegisterLedger.UOM_Unit == 0)
                            {
                                stockRegisterLedger.UOM_Unit = 1;
                            }
                            if (stockRegisterLedger.Unit_Id == 0)
                            {
                                stockRegisterLedger.Unit_Id = 1;
                            }
                            if (stockRegisterLedger.Branch_Id == 0)
                            {
                                stockRegisterLedger.Branch_Id = InventoryPlus.Library.Utility.Instance.GetSelectedBranchId();
                            }
                            stockRegisterLedger.Location_id = ApplicationSettings.Session.SessionLocation.LocationId;
                            // Every line inherits the header's number, date, type and transaction
                            // text, so lines always agree with their header when saved.
                            stockRegisterLedger.Material_movement_no = SelectedStockheader.Material_movement_no;
                            stockRegisterLedger.Takendate = SelectedStockheader.Takendate;
                            stockRegisterLedger.Material_movement_type = MaterialInType;
                            stockRegisterLedger.Txn_Type = "IN";
                            // The hash is computed only when missing, so a line that already has
                            // one keeps its stored value even if its quantity or date changed.
                            if (string.IsNullOrEmpty(stockRegisterLedger.Row_Hash))
                            {
                                stockRegisterLedger.Row_Hash = InventoryPlus.Library.Utility.Instance.ComputeBillHash(stockRegisterLedger.Material_movement_no.ToString(), stockRegisterLedger.Takendate.ToString("yyyy/MM/dd"), "IN", stockRegisterLedger.Reference_id, stockRegisterLedger.Expiry_Date, stockRegisterLedger.Qty ?? decimal.Zero, stockRegisterLedger.Unit_Id);
                            }
                        }
                        // SaveMaterialMovement returns the movement number it stored, and that
                        // number replaces the header's. The sync call below, and SaveMaterialOut's
                        // cross-branch reference, both read this stored number.
                        SelectedStockheader.Material_movement_no = RepositoryServiceRouter.Instance.SaveMaterialMovement(false, true, "", SelectedStockheader, "");
                    }
                    catch (Exception ex)
                    {
                        Logger.Error(ex, ex.Message);

                        throw ex;
                    }
                    // The sync entry is keyed by movement number, date and the header's own
                    // location.
                    SyncService.Instance.QueueSync(SelectedStockheader.Material_movement_no.ToString(), SelectedStockheader.Takendate, Constants.SyncModule.MaterialIn, Constants.SyncOperations.Save, SelectedStockheader.Location_Id.ToString());
                }
            }

            if (saveType == SaveOptionUpdate)
            {
                if (SelectedStockheader != null)
                {
                    try
                    {
                        // The old tracking rows are identified by the snapshot's number and date,
                        // so Find must have filled _materialReportHeader. The type is read from
                        // SelectedStockheader before the next line overwrites it with
                        // MaterialInType. SqlDatePrefix is joined with a closing parenthesis, so
                        // the column and the literal are wrapped in the same date expression.
                        sbReport.AppendLine(@"DELETE FROM Ledger_tracking WHERE Branch_id=" +
                                             ApplicationSettings.Session.SessionLocation.LocationId + " AND Trsid=" +
                                             _materialReportHeader.Material_movement_no + " AND " + InvPlusDbHelper.Instance.SqlDatePrefix + "Takendate)=" +
                                             InvPlusDbHelper.Instance.SqlDatePrefix + "'" + _materialReportHeader.Takendate.ToString("yyyy/MM/dd") +
                                             "') AND Material_movement_type=" + SelectedStockheader.Material_movement_type + ";");
                        SelectedStockheader.Material_movement_type = MaterialInType;
                        SelectedStockheader.Txn_Type = "IN";
                        SelectedStockheader.Location_Id = ApplicationSettings.Session.SessionLocation.LocationId;
                        SelectedStockheader.Lastupdatedby = InventoryPlus.Library.Utility.Instance.CurrentIdentity.UserId;
                        SelectedStockheader.Lastupdate = DateTime.Now;
                        SelectedStockheader.Stock_Register_Ledger = StockLedger.ToList();
                        foreach (Stock_Register_Ledger stockRegisterLedger in SelectedStockheader.Stock_Register_Ledger)
                        {
                            stockRegisterLedger.Location_id = ApplicationSettings.Session.SessionLocation.LocationId;
                            stockRegisterLedger.Material_movement_no = SelectedStockheader.Material_movement_no;
                            stockRegisterLedger.Takendate = SelectedStockheader.Takendate;
                            stockRegisterLedger.Material_movement_type = MaterialInType;
                            // Status_Code is reset to 0 on every line during an update.
                            stockRegisterLedger.Status_Code = 0;
                            stockRegisterLedger.Txn_Type = "IN";
                            if (stockRegisterLedger.Unit_Id == 0)
                            {
                                stockRegisterLedger.Unit_Id = 1;
                            }
                            if (stockRegisterLedger.Branch_Id == 0)
                            {
                                stockRegisterLedger.Branch_Id = InventoryPlus.Library.Utility.Instance.GetSelectedBranchId();
                            }
                            // On update, a missing hash is added only when the item's group has
                            // Group_Type 2. Each line needing a hash costs one item lookup through
                            // ServiceFactory.
                            if (string.IsNullOrEmpty(stockRegisterLedger.Row_Hash) && ServiceFactory.Inventory.GetItemById(stockRegisterLedger.Item_Id).Item_Group.Group_Type == 2)
                            {
                                stockRegisterLedger.Row_Hash = InventoryPlus.Library.Utility.Instance.ComputeBillHash(stockRegisterLedger.Material_movement_no.ToString(), stockRegisterLedger.Takendate.ToString("yyyy/MM/dd"), "IN", stockRegisterLedger.Reference_id, stockRegisterLedger.Expiry_Date, stockRegisterLedger.Qty ?? decimal.Zero, stockRegisterLedger.Unit_Id);
                            }
                        }
                        // The user action log row is added only when the audit trail setting is
                        // on. The stored user name has single quotes doubled so it stays inside
                        // its SQL literal, and any failure while building the text is ignored so
                        // it cannot block the save.
                        if (GeneralSettings.PropertySettings.Instance.EnableAuditTrial)
                        {
                            string display = LaserPrintSettings.Instance.DisplayNameMaterialIn;
                            // The name recorded is that of the snapshot's creator, looked up by
                            // Createdby.
                            string userName = Utility.GetUserNameOrCodeById(_materialReportHeader.Createdby);
                            try
                            {
                                sbAuditReport.AppendLine(@"INSERT INTO LogLastUserActions(ActionType,LocationId,MovementNo,MovementDate,ActionName,ActionMode,CreateDt,LatestUserId,LatestUserName) VALUES('" +
                                                         9 + "'," + ApplicationSettings.Session.SessionLocation.LocationId + "," +
                                                         _materialReportHeader.Material_movement_no + ",'" + _materialReportHeader.Takendate.ToString("yyyy/MM/dd") + "','" +
                                                         display + "'," + 2 + ",'" + DateTime.Now.ToString("yyyy/MM/dd HH:mm:ss") + "'," +
                                                         InventoryPlus.Library.Utility.Instance.CurrentIdentity.UserId + ",'" + (userName ?? "").Replace("'", "''") + "'); ");
                            }
                            catch { }
                        }
                        // The tracking DELETE and the audit text are passed to the same save call
                        // along with the header. The repository receives them together with the
                        // rows they belong to.
                        RepositoryServiceRouter.Instance.SaveMaterialMovement(true, true, sbReport.ToString(), SelectedStockheader, sbAuditReport.ToString());
                    }
                    catch (Exception ex)
                    {
                        Logger.Error(ex, ex.Message);

                        throw ex;
                    }

                    // The update sync uses the header's location, which during a cross-branch call
                    // is the destination branch.
                    SyncService.Instance.QueueSync(SelectedStockheader.Material_movement_no.ToString(), SelectedStockheader.Takendate, Constants.SyncModule.MaterialIn, Constants.SyncOperations.Update, SelectedStockheader.Location_Id.ToString());
                }
            }
            // Delete runs only with a selected header, and all of its statements go through one
            // Execute call as a single batch of text.
            if (saveType == SaveOptionDelete && SelectedStockheader != null)
            {
                try
                {
                    // Ledger lines and tracking rows are matched on the snapshot's number and
                    // date, and on MaterialInType rather than the header's current type.
                    sbAuditReport.AppendLine("DELETE FROM Stock_Register_Ledger WHERE Location_id=" + ApplicationSettings.Session.SessionLocation.LocationId +
                                             " AND Trsid=" + _materialReportHeader.Material_movement_no + " AND " + InvPlusDbHelper.Instance.SqlDatePrefix + "Takendate)=" +
                                             InvPlusDbHelper.Instance.SqlDatePrefix + "'" + _materialReportHeader.Takendate.ToString("yyyy/MM/dd") +
                                             "') AND Material_movement_type=" + MaterialInType + ";");
                    sbAuditReport.AppendLine(@"DELETE FROM Ledger_tracking WHERE Branch_id=" + ApplicationSettings.Session.SessionLocation.LocationId +
                                             " AND Trsid=" + _materialReportHeader.Material_movement_no + " AND " + InvPlusDbHelper.Instance.SqlDatePrefix + "Takendate)=" +
                                             InvPlusDbHelper.Instance.SqlDatePrefix + "'" + _materialReportHeader.Takendate.ToString("yyyy/MM/dd") +
                                             "') AND Material_movement_type=" + MaterialInType + ";");
                    // An audit log row is written on every delete, independent of the audit trail
                    // setting.
                    sbAuditReport.AppendLine("INSERT INTO AuditLog(LocationId, AuditControlId, FormName, Remarks, AuditRequestedDate) VALUES (" + _materialReportHeader.Location_Id +
                                             ", '107', 'Material Receipt', 'Mat IN " + (SelectedStockheader.Material_movement_no + 1) + "', GETDATE()); ");
                    // The optional user action row is built as in the update path, with a
                    // different ActionMode value.
                    if (GeneralSettings.PropertySettings.Instance.EnableAuditTrial)
                    {
                        string display = LaserPrintSettings.Instance.DisplayNameMaterialIn;
                        string userName = Utility.GetUserNameOrCodeById(_materialReportHeader.Createdby);
                        try
                        {
                            sbAuditReport.AppendLine(@"INSERT INTO LogLastUserActions(ActionType,LocationId,MovementNo,MovementDate,ActionName,ActionMode,CreateDt,LatestUserId,LatestUserName) VALUES('" +
                                                     9 + "'," + ApplicationSettings.Session.SessionLocation.LocationId + "," +
                                                     _materialReportHeader.Material_movement_no + ",'" + _materialReportHeader.Takendate.ToString("yyyy/MM/dd") + "','" +
                                                     display + "'," + 3 + ",'" + DateTime.Now.ToString("yyyy/MM/dd HH:mm:ss") + "'," +
                                                     InventoryPlus.Library.Utility.Instance.CurrentIdentity.UserId + ",'" + (userName ?? "").Replace("'", "''") + "'); ");
                        }
                        catch { }
                    }
                    RepositoryServiceRouter.Instance.Execute(sbAuditReport.ToString());
                }
                catch (Exception ex)
                {
                    Logger.Error(ex, ex.Message);
                    throw ex;
                }
                // The delete sync goes to the destination location when the header names one,
                // otherwise to the header's own location. For example, To_Loc_Id 7 gives "7", and
                // a null or 0 To_Loc_Id gives Location_Id.
                string syncLocation = SelectedStockheader.Location_Id.ToString();
                if (SelectedStockheader.To_Loc_Id.GetValueOrDefault() > 0)
                {
                    syncLocation = SelectedStockheader.To_Loc_Id.GetValueOrDefault().ToString();
                }
                SyncService.Instance.QueueSync(SelectedStockheader.Material_movement_no.ToString(), SelectedStockheader.Takendate, Constants.SyncModule.MaterialIn, Constants.SyncOperations.Delete, syncLocation);
            }
            // Only save and update print a note; a deleted movement has nothing left to print.
            if (saveType != SaveOptionDelete)
            {
                PrintMaterialMovementNote();
            }
            // Reset runs after every path that completes without throwing. A nested call from
            // SaveMaterialOut therefore resets once inside and again when the outer call finishes.
            onLoad();
        }
        /// <summary>
        /// Outbound counterpart of SaveMaterialIn, using MaterialOutType and OUT text. With
        /// multiple branches enabled and a destination other than the session location, it also
        /// saves, updates or deletes the matching inbound movement at the destination through
        /// SaveMaterialIn.
        /// </summary>
        public void SaveMaterialOut(int saveType)
        {
            StringBuilder sbreport = new StringBuilder();
            StringBuilder sbAuuditReport = new StringBuilder();
            UiHelper.BeginBusyCheck();
            if (saveType == SaveOptionSave)
            {
                if (SelectedStockheader != null)
                {
                    try
                    {
                        // Same numbering default as the inbound save: number 0 is stored as 1.
                        if (SelectedStockheader.Material_movement_no == 0)
                        {
                            SelectedStockheader.Material_movement_no = 1;
                        }
                        SelectedStockheader.Material_movement_type = MaterialOutType;
                        SelectedStockheader.Txn_Type = "OUT";
                        SelectedStockheader.Location_Id = ApplicationSettings.Session.SessionLocation.LocationId;
                        SelectedStockheader.Entered_By = InventoryPlus.Library.Utility.Instance.CurrentIdentity.UserId;
                        SelectedStockheader.Created = System.DateTime.Now;
                        SelectedStockheader.Lastupdatedby = InventoryPlus.Library.Utility.Instance.CurrentIdentity.UserId;
                        SelectedStockheader.Lastupdate = System.DateTime.Now;
                        SelectedStockheader.Stock_Register_Ledger = StockLedger.ToList();
                        foreach (Stock_Register_Ledger stockRegisterLedger in SelectedStockheader.Stock_Register_Ledger)
                        {
                            if (stockRegisterLedger.UOM_Unit == 0)
                            {
                                stockRegisterLedger.UOM_Unit = 1;
                            }
                            if (stockRegisterLedger.Unit_Id == 0)
                            {
                                stockRegisterLedger.Unit_Id = 1;
                            }
                            if (stockRegisterLedger.Branch_Id == 0)
                            {
                                stockRegisterLedger.Branch_Id = InventoryPlus.Library.Utility.Instance.GetSelectedBranchId();
                            }
                            stockRegisterLedger.Location_id = ApplicationSettings.Session.SessionLocation.LocationId;
                            stockRegisterLedger.Material_movement_no = SelectedStockheader.Material_movement_no;
                            stockRegisterLedger.Takendate = SelectedStockheader.Takendate;
                            stockRegisterLedger.Material_movement_type = MaterialOutType;
                            stockRegisterLedger.Txn_Type = "OUT";
                            if (string.IsNullOrEmpty(stockRegisterLedger.Row_Hash))
                            {
                                // The hash uses the same inputs as the inbound save, including the
                                // same literal transaction text.
                                stockRegisterLedger.Row_Hash = InventoryPlus.Library.Utility.Instance.ComputeBillHash(stockRegisterLedger.Material_movement_no.ToString(), stockRegisterLedger.Takendate.ToString("yyyy/MM/dd"), "IN", stockRegisterLedger.Reference_id, stockRegisterLedger.Expiry_Date, stockRegisterLedger.Qty ?? decimal.Zero, stockRegisterLedger.Unit_Id);
                            }
                        }
                        // The second argument is false here and true in SaveMaterialIn; the
                        // repository receives it alongside the header.
                        SelectedStockheader.Material_movement_no = RepositoryServiceRouter.Instance.SaveMaterialMovement(false, false, "", SelectedStockheader, "");
                    }
                    catch (Exception ex)
                    {
                        Logger.Error(ex, ex.Message);

                        throw ex;
                    }
                    // A mirrored inbound movement is created only when multiple branches are
                    // enabled.
                    if (GeneralSettings.PropertySettings.Instance.EnableMultipleBranch)
                    {
                        // A null To_Loc_Id defaults to the session location, which makes the
                        // comparison equal, so it counts as no transfer. For example, with session
                        // location 3, To_Loc_Id 7 mirrors the movement, while null or 3 does not.
                        if (SelectedStockheader.To_Loc_Id.GetValueOrDefault(ApplicationSettings.Session.SessionLocation.LocationId) != ApplicationSettings.Session.SessionLocation.LocationId)
                        {
                            Logger.Debug("Start Copy to Other Branch ");
                            long currentLocation = ApplicationSettings.Session.SessionLocation.LocationId;
                            // The outbound header is cloned before it is changed into an inbound
                            // one, so the clone can be restored for the outbound sync and print
                            // after the nested save.
                            Stock_register_header reportLocMaterialOutnote = SelectedStockheader.DeepClone();
                            int movementType = MaterialMovementType;
                            // The session location is switched to the destination because
                            // SaveMaterialIn stamps every location from the session. It is
                            // restored right after the nested call.
                            ApplicationSettings.Session.SessionLocation.LocationId = SelectedStockheader.To_Loc_Id.GetValueOrDefault();
                            SelectedStockheader.Txn_Type = "IN";
                            SelectedStockheader.From_Loc_Id = currentLocation;
                            // The inbound copy points back to the outbound movement through its
                            // reference number and date.
                            SelectedStockheader.Reference_movement_no = SelectedStockheader.Material_movement_no;
                            SelectedStockheader.Reference_movement_dt = SelectedStockheader.Takendate;
                            SelectedStockheader.Material_movement_type = MaterialInType;
                            // Clearing Branch_Id makes SaveMaterialIn assign the branch that is
                            // selected while the session points at the destination.
                            StockLedger.ForEach(s => s.Branch_Id = 0);
                            // The nested save assigns the inbound number, queues its sync, prints
                            // the inbound note and calls onLoad, all under the destination
                            // location.
                            SaveMaterialIn(saveType);
                            ApplicationSettings.Session.SessionLocation.LocationId = currentLocation;
                            MaterialMovementType = movementType;
                            // SaveMaterialIn left the number returned by its repository save in
                            // SelectedStockheader, so these values identify the new inbound
                            // movement.
                            long inMovementNo = SelectedStockheader.Material_movement_no;
                            DateTime inMovementDate = SelectedStockheader.Takendate;
                            reportLocMaterialOutnote.Reference_movement_no = inMovementNo;
                            reportLocMaterialOutnote.Reference_movement_dt = inMovementDate;
                            // Writes the inbound number and date back onto the stored outbound
                            // header row, which is matched by its own number, date and source
                            // location, so the two movements reference each other.
                            RepositoryServiceRouter.Instance.Execute("UPDATE Stock_register_header SET Reference_movement_no=" + inMovementNo +
                                                                     ", Reference_movement_dt=" + InvPlusDbHelper.Instance.SqlDatePrefix + "'" + inMovementDate.ToString("yyyy/MM/dd") +
                                                                     "') WHERE Material_movement_no=" + reportLocMaterialOutnote.Material_movement_no +
                                                                     " AND " + InvPlusDbHelper.Instance.SqlDatePrefix + "Takendate)=" + InvPlusDbHelper.Instance.SqlDatePrefix +
                                                                     "'" + reportLocMaterialOutnote.Takendate.ToString("yyyy/MM/dd") + "') AND Location_id=" + reportLocMaterialOutnote.Location_Id);
                            // Restores the outbound header so the sync below and the outbound
                            // print work on the outbound movement, not on the inbound copy.
                            SelectedStockheader = reportLocMaterialOutnote.DeepClone();
                            reportLocMaterialOutnote = null;
                            Logger.Debug("End of Copy to Other Branch ");
                        }
                    }
                    // The outbound sync entry passes an empty location string, unlike the inbound
                    // entries.
                    SyncService.Instance.QueueSync(SelectedStockheader.Material_movement_no.ToString(), SelectedStockheader.Takendate, Constants.SyncModule.MaterialOut, Constants.SyncOperations.Save, "");
                }
            }

            if (saveType == SaveOptionUpdate)
            {
                if (SelectedStockheader != null)
                {
                    try
                    {
                        // The old tracking rows are matched on the snapshot's number, date and
                        // type, so a loaded movement is required before updating.
                        sbreport.AppendLine(@"DELETE FROM Ledger_tracking WHERE Branch_id=" +
                                             ApplicationSettings.Session.SessionLocation.LocationId + " AND Trsid=" +
                                             _materialReportHeader.Material_movement_no + " AND " + InvPlusDbHelper.Instance.SqlDatePrefix + "Takendate)=" +
                                             InvPlusDbHelper.Instance.SqlDatePrefix + "'" + _materialReportHeader.Takendate.ToString("yyyy/MM/dd") +
                                             "') AND Material_movement_type=" + _materialReportHeader.Material_movement_type + ";");
                        SelectedStockheader.Material_movement_type = MaterialOutType;
                        SelectedStockheader.Txn_Type = "OUT";
                        SelectedStockheader.Location_Id = ApplicationSettings.Session.SessionLocation.LocationId;
                        SelectedStockheader.Lastupdatedby = InventoryPlus.Library.Utility.Instance.CurrentIdentity.UserId;
                        SelectedStockheader.Lastupdate = DateTime.Now;
                        SelectedStockheader.Stock_Register_Ledger = StockLedger.ToList();
                        foreach (Stock_Register_Ledger stockRegisterLedger in SelectedStockheader.Stock_Register_Ledger)
                        {
                            // Every line is moved to the session location and gets the unit and
                            // branch defaults, but only lines flagged IsNewRow are restamped with
                            // the header's number, date and type. Lines loaded earlier keep their
                            // stored values.
                            stockRegisterLedger.Location_id = ApplicationSettings.Session.SessionLocation.LocationId;
                            if (stockRegisterLedger.Unit_Id == 0)
                            {
                                stockRegisterLedger.Unit_Id = 1;
                            }
                            if (stockRegisterLedger.Branch_Id == 0)
                            {
                                stockRegisterLedger.Branch_Id = InventoryPlus.Library.Utility.Instance.GetSelectedBranchId();
                            }
                            // As in the inbound update, a missing hash is added here only for
                            // items whose group has Group_Type 2. A new row without a hash whose
                            // item is in another group gets one in the IsNewRow block below.
                            if (string.IsNullOrEmpty(stockRegisterLedger.Row_Hash) && ServiceFactory.Inventory.GetItemById(stockRegisterLedger.Item_Id).Item_Group.Group_Type == 2)
                            {
                                stockRegisterLedger.Row_Hash = InventoryPlus.Library.Utility.Instance.ComputeBillHash(stockRegisterLedger.Material_movement_no.ToString(), stockRegisterLedger.Takendate.ToString("yyyy/MM/dd"), "IN", stockRegisterLedger.Reference_id, stockRegisterLedger.Expiry_Date, stockRegisterLedger.Qty ?? decimal.Zero, stockRegisterLedger.Unit_Id);
                            }
                            if (stockRegisterLedger.IsNewRow)
                            {
                                stockRegisterLedger.Material_movement_no = SelectedStockheader.Material_movement_no;
                                stockRegisterLedger.Takendate = SelectedStockheader.Takendate;
                                stockRegisterLedger.Material_movement_type = MaterialOutType;
                                stockRegisterLedger.Txn_Type = "OUT";
                                if (string.IsNullOrEmpty(stockRegisterLedger.Row_Hash))
                                {
                                    stockRegisterLedger.Row_Hash = InventoryPlus.Library.Utility.Instance.ComputeBillHash(stockRegisterLedger.Material_movement_no.ToString(), stockRegisterLedger.Takendate.ToString("yyyy/MM/dd"), "IN", stockRegisterLedger.Reference_id, stockRegisterLedger.Expiry_Date, stockRegisterLedger.Qty ?? decimal.Zero, stockRegisterLedger.Unit_Id);
                                }
                            }
                        }
                        // Same optional user action row as the inbound update, with ActionType 10
                        // in place of 9.
                        if (GeneralSettings.PropertySettings.Instance.EnableAuditTrial)
                        {
                            string display = LaserPrintSettings.Instance.DisplayNameMaterialOut;
                            string userName = Utility.GetUserNameOrCodeById(_materialReportHeader.Createdby);
                            try
                            {
                                sbAuuditReport.AppendLine(@"INSERT INTO LogLastUserActions(ActionType,LocationId,MovementNo,MovementDate,ActionName,ActionMode,CreateDt,LatestUserId,LatestUserName) VALUES('" +
                                                          10 + "'," + ApplicationSettings.Session.SessionLocation.LocationId + "," +
                                                          _materialReportHeader.Material_movement_no + ",'" + _materialReportHeader.Takendate.ToString("yyyy/MM/dd") + "','" +
                                                          display + "'," + 2 + ",'" + DateTime.Now.ToString("yyyy/MM/dd HH:mm:ss") + "'," +
                                                          InventoryPlus.Library.Utility.Instance.CurrentIdentity.UserId + ",'" + (userName ?? "").Replace("'", "''") + "'); ");
                            }
                            catch { }
                        }
                        RepositoryServiceRouter.Instance.SaveMaterialMovement(true, false, sbreport.ToString(), SelectedStockheader, sbAuuditReport.ToString());
                    }
                    catch (Exception ex)
                    {
                        Logger.Error(ex, ex.Message);

                        throw ex;
                    }
                    // The update is mirrored only under the same multiple-branch and destination
                    // test used on save.
                    if (GeneralSettings.PropertySettings.Instance.EnableMultipleBranch)
                    {
                        if (SelectedStockheader.To_Loc_Id.GetValueOrDefault(ApplicationSettings.Session.SessionLocation.LocationId) != ApplicationSettings.Session.SessionLocation.LocationId)
                        {
                            // The outbound header is cloned first, so it can be restored after the
                            // inbound update finishes.
                            Stock_register_header reportLocMaterialOutnote = SelectedStockheader.DeepClone();
                            long currentLocation = ApplicationSettings.Session.SessionLocation.LocationId;
                            int movementType = MaterialMovementType;
                            ApplicationSettings.Session.SessionLocation.LocationId = SelectedStockheader.To_Loc_Id.GetValueOrDefault();
                            // Only the reference number and type set here feed the lookup below.
                            // Once that lookup finds a row, the header object is replaced and
                            // these assignments no longer matter.
                            SelectedStockheader.From_Loc_Id = reportLocMaterialOutnote.Location_Id;
                            SelectedStockheader.Reference_movement_dt = SelectedStockheader.Takendate;
                            SelectedStockheader.Reference_movement_no = SelectedStockheader.Material_movement_no;
                            SelectedStockheader.Material_movement_type = MaterialInType;
                            // Finds the inbound movement previously created at the destination by
                            // its reference to this outbound number. If none matches, the
                            // null-ignoring setter keeps the modified outbound header.
                            SelectedStockheader = RepositoryServiceRouter.Instance.GetStock_register_header("SELECT * FROM Stock_register_header WHERE Location_id=" + SelectedStockheader.To_Loc_Id +
                                                                                                        " AND Reference_movement_no=" + SelectedStockheader.Reference_movement_no +
                                                                                                        " AND Material_movement_type=" + SelectedStockheader.Material_movement_type).FirstOrDefault();
                            StockLedger.ForEach(s => s.Branch_Id = 0);
                            // The inbound header also becomes the snapshot, so SaveMaterialIn's
                            // update deletes the tracking rows of the inbound number and date. The
                            // grid's StockLedger rows are then saved under that header.
                            _materialReportHeader = SelectedStockheader.DeepClone();
                            SaveMaterialIn(saveType);
                            ApplicationSettings.Session.SessionLocation.LocationId = currentLocation;
                            MaterialMovementType = movementType;
                            // Restores the outbound header for the outbound sync and print that
                            // follow.
                            SelectedStockheader = reportLocMaterialOutnote.DeepClone();
                        }
                    }
                    SyncService.Instance.QueueSync(SelectedStockheader.Material_movement_no.ToString(), SelectedStockheader.Takendate, Constants.SyncModule.MaterialOut, Constants.SyncOperations.Update, "");
                }
            }
            // Outbound delete: removes lines and tracking rows for the snapshot movement, writes
            // the audit rows, queues the sync, and then removes the mirrored inbound movement if
            // one exists.
            if (saveType == SaveOptionDelete && SelectedStockheader != null)
            {
                try
                {
                    sbAuuditReport.AppendLine("DELETE FROM Stock_Register_Ledger WHERE Location_id=" + ApplicationSettings.Session.SessionLocation.LocationId +
                                              " AND Trsid=" + _materialReportHeader.Material_movement_no + " AND " + InvPlusDbHelper.Instance.SqlDatePrefix + "Takendate)=" +
                                              InvPlusDbHelper.Instance.SqlDatePrefix + "'" + _materialReportHeader.Takendate.ToString("yyyy/MM/dd") +
                                              "') AND Material_movement_type=" + MaterialOutType + ";");
                    sbAuuditReport.AppendLine(@"DELETE FROM Ledger_tracking WHERE Branch_id=" + ApplicationSettings.Session.SessionLocation.LocationId +
                                              " AND Trsid=" + _materialReportHeader.Material_movement_no + " AND " + InvPlusDbHelper.Instance.SqlDatePrefix + "Takendate)=" +
                                              InvPlusDbHelper.Instance.SqlDatePrefix + "'" + _materialReportHeader.Takendate.ToString("yyyy/MM/dd") +
                                              "') AND Material_movement_type=" + MaterialOutType + ";");
                    // Audit row written on every outbound delete, with the session location rather
                    // than the snapshot location used by the inbound delete.
                    sbAuuditReport.AppendLine("INSERT INTO AuditLog(LocationId, AuditControlId, FormName, Remarks, AuditRequestedDate) VALUES (" + ApplicationSettings.Session.SessionLocation.LocationId +
                                              ", '108', 'Material Issue', 'Mat OUT " + (SelectedStockheader.Material_movement_no + 1) + "', GETDATE()); ");
                    if (GeneralSettings.PropertySettings.Instance.EnableAuditTrial)
                    {
                        string display = LaserPrintSettings.Instance.DisplayNameMaterialOut;
                        string userName = Utility.GetUserNameOrCodeById(_materialReportHeader.Createdby);
                        try
                        {
                            sbAuuditReport.AppendLine(@"INSERT INTO LogLastUserActions(ActionType,LocationId,MovementNo,MovementDate,ActionName,ActionMode,CreateDt,LatestUserId,LatestUserName) VALUES('" +
                                                      10 + "'," + ApplicationSettings.Session.SessionLocation.LocationId + "," +
                                                      _materialReportHeader.Material_movement_no + ",'" + _materialReportHeader.Takendate.ToString("yyyy/MM/dd") + "','" +
                                                      display + "'," + 3 + ",'" + DateTime.Now.ToString("yyyy/MM/dd HH:mm:ss") + "'," +
                                                      InventoryPlus.Library.Utility.Instance.CurrentIdentity.UserId + ",'" + (userName ?? "").Replace("'", "''") + "'); ");
                        }
                        catch { }
                    }
                    RepositoryServiceRouter.Instance.Execute(sbAuuditReport.ToString());
                }
                catch (Exception ex)
                {
                    Logger.Error(ex, ex.Message);

                    throw ex;
                }
                SyncService.Instance.QueueSync(SelectedStockheader.Material_movement_no.ToString(), SelectedStockheader.Takendate, Constants.SyncModule.MaterialOut, Constants.SyncOperations.Delete, "");
                // Uses the same destination test as save and update. Here the condition implies
                // To_Loc_Id has a value, so the GetValueOrDefault(1) below never falls back to 1.
                if (GeneralSettings.PropertySettings.Instance.EnableMultipleBranch && SelectedStockheader.To_Loc_Id.GetValueOrDefault(ApplicationSettings.Session.SessionLocation.LocationId) != ApplicationSettings.Session.SessionLocation.LocationId)
                {
                    // The mirrored inbound header is located by the outbound movement number in
                    // its reference field. If none is found, only the outbound side is deleted.
                    Stock_register_header inHeader = RepositoryServiceRouter.Instance.GetStock_register_header("SELECT * FROM Stock_register_header WHERE Location_id=" + SelectedStockheader.To_Loc_Id +
                                                                                                              " AND Reference_movement_no=" + SelectedStockheader.Material_movement_no +
                                                                                                              " AND Material_movement_type=" + MaterialInType).FirstOrDefault();
                    if (inHeader != null)
                    {
                        long currentLocation = ApplicationSettings.Session.SessionLocation.LocationId;
                        // The snapshot is pointed at the inbound movement, because
                        // SaveMaterialIn's delete builds its statements from
                        // _materialReportHeader. SelectedStockheader stays the outbound header, so
                        // the nested delete syncs to the destination location through To_Loc_Id.
                        _materialReportHeader = inHeader.DeepClone();
                        _materialReportHeader.Location_Id = SelectedStockheader.To_Loc_Id.GetValueOrDefault(1);
                        _materialReportHeader.Material_movement_no = inHeader.Material_movement_no;
                        _materialReportHeader.Takendate = inHeader.Takendate;
                        _materialReportHeader.Material_movement_type = MaterialInType;
                        // The session switch makes the nested DELETE statements match rows at the
                        // destination location. The previous location is restored after the call.
                        ApplicationSettings.Session.SessionLocation.LocationId = SelectedStockheader.To_Loc_Id.GetValueOrDefault();
                        SaveMaterialIn(SaveOptionDelete);
                        ApplicationSettings.Session.SessionLocation.LocationId = currentLocation;
                    }
                }
            }
            if (saveType != SaveOptionDelete)
            {
                PrintMaterialMovementOutNote();
            }
            onLoad();
        }
        /// <summary>
        /// Prints or previews the inbound note from the current header and lines. Any failure is
        /// logged and not rethrown, so a printing problem never undoes a save that has already
        /// completed.
        /// </summary>
        void PrintMaterialMovementNote()
        {
            Logger.Debug("PrintMaterialMovementNote");
            // Builds the report only on first use; later calls reuse the cached report and just
            // replace its data.
            if (_materialInNote == null)
            {
                BuildReportLayoutMaterialTransferIn();
            }
            try
            {
                _materialInNote.DataSource = GetPrintReportDataSource();
                // With the laser printer setting on, a false
                // PrintPreviewAfterSaveMaterialTransferIn opens the report's own preview. A true
                // value prints it and loads it into the shared preview window.
                if (OtherGlobal.MaterialMovementModule.GeneralSettings.PrintMaterialMovementNoteInLaserPrinter)
                {
                    if (!OtherGlobal.MaterialMovementModule.GeneralSettings.PrintPreviewAfterSaveMaterialTransferIn)
                    {
                        _materialInNote.ShowPreview();
                    }
                    else
                    {
                        DxPreview previewIn = DxPreview.GetInstance();
                        ControlExtension.Print(_materialInNote);
                        PreviewControlExtension.SetReport(previewIn.PreviewControl, _materialInNote);
                        PrintControlExtension.SetIsCurrentViewChanging(previewIn, true);
                        DocumentPreviewExtension.SetDocument(previewIn);
                    }
                }
                else
                {
                    // Without the laser setting, the report is printed directly and then given the
                    // configured default printer name.
                    ControlExtension.Print(_materialInNote);
                    ControlExtension.SetPrintDefaultPrinterName(_materialInNote, LaserPrintSettings.Instance.DefaultPrinterNameForAll);
                    // For an unregistered install printing more than one copy, a BeforePrint
                    // handler stamps a watermark through ApplyWatermark. Because the report object
                    // is cached, each qualifying call attaches one more handler to it.
                    if (!Library.Utility.Instance.IsRegistered && Print_Copies > 1)
                    {
                        _materialInNote.BeforePrint += delegate (object o, CancelEventArgs i)
                            {
                                Library.Utility.Instance.ApplyWatermark(((PrintingSystemBase)o), 117, "Material Movement In Report");
                            };
                    }
                }
            }
            catch (Exception exception)
            {
                Logger.Error(exception, exception.Message);

            }
            Logger.Debug("End of PrintMaterialMovementNote");
        }
        /// <summary>
        /// Outbound counterpart of PrintMaterialMovementNote. It uses _materialOutNote, the
        /// MaterialTransferOut layout and the outbound preview-after-save setting, with the same
        /// catch-and-log behaviour.
        /// </summary>
        void PrintMaterialMovementOutNote()
        {
            Logger.Debug("PrintMaterialOutMovementNote");
            // Lazily builds the outbound report the first time a note is printed.
            if (_materialOutNote == null)
            {
                BuildReportLayoutMaterialTransferOut();
            }
            try
            {
                _materialOutNote.DataSource = GetPrintReportDataSource();
                if (OtherGlobal.MaterialMovementModule.GeneralSettings.PrintMaterialMovementNoteInLaserPrinter)
                {
                    if (!OtherGlobal.MaterialMovementModule.GeneralSettings.PrintPreviewAfterSaveMaterialTransferOut)
                    {

                        _materialOutNote.ShowPreview();
                    }
                    else
                    {
                        DxPreview previewOut = DxPreview.GetInstance();
                        ControlExtension.Print(_materialOutNote);
                        PreviewControlExtension.SetReport(previewOut.PreviewControl, _materialOutNote);
                        PrintControlExtension.SetIsCurrentViewChanging(previewOut, true);
                        DocumentPreviewExtension.SetDocument(previewOut);
                    }
                }
                else
                {
                    ControlExtension.Print(_materialOutNote);
                    ControlExtension.SetPrintDefaultPrinterName(_materialOutNote, LaserPrintSettings.Instance.DefaultPrinterNameForAll);
                    // Same watermark condition as the inbound note; only the report title passed
                    // to ApplyWatermark differs.
                    if (!Library.Utility.Instance.IsRegistered && Print_Copies > 1)
                    {
                        _materialOutNote.BeforePrint += delegate (object o, CancelEventArgs i)
                            {
                                Library.Utility.Instance.ApplyWatermark(((PrintingSystemBase)o), 117, "Material Movement Out Report");
                            };
                    }
                }
            }
            catch (Exception exception)
            {
                Logger.Error(exception, exception.Message);

            }
            Logger.Debug("End of PrintMaterialOutMovementNote");
        }
        /// <summary>
        /// Wraps company info, the current ledger rows and the header into a one-element list,
        /// which serves as the report's data source. It reads SelectedStockheader without a null
        /// check, so a header must be selected before printing.
        /// </summary>
        private List<PrintMaterialMovementNote> GetPrintReportDataSource()
        {
            List<PrintMaterialMovementNote> reports = new List<PrintMaterialMovementNote>();

            PrintMaterialMovementNote report = new PrintMaterialMovementNote
            {
                CompanyInfo = Library.Utility.Instance.GetCompanyInfo(),
                Ledger = StockLedger.ToList(),
                RegisterHeader = SelectedStockheader,
            };
            // The customer is looked up only when Refid is positive. An unmatched Refid gives a
            // null Customer and an empty name; for example, Refid 42 with an empty CustomerColl
            // yields "".
            if (SelectedStockheader.Refid.GetValueOrDefault() > 0)
            {
                report.Customer = CustomerColl.Where(s => s.ledid == SelectedStockheader.Refid).FirstOrDefault();
                report.CustomerName = CustomerColl.Where(s => s.ledid == SelectedStockheader.Refid).Select(s => s.Fname).DefaultIfEmpty("").First();
            }
            // The destination name comes from the session's branch list, matched by To_Loc_Id,
            // with an empty string when no branch matches.
            if (SelectedStockheader.To_Loc_Id.GetValueOrDefault() > 0)
            {
                report.TransferToBranch = ApplicationSettings.Session.Branches.Where(s => s.Branch_Id == SelectedStockheader.To_Loc_Id).Select(s => s.Branch_Name).DefaultIfEmpty("").First();
            }
            reports.Add(report);
            return reports;
        }

        /// <summary>
        /// Returns ledger lines of the session location whose header date falls between the two
        /// dates, both inclusive and compared as dates only, and prepares them for display.
        /// </summary>
        public List<Stock_Register_Ledger> GetMaterialMovementReports(DateTime fromDate, DateTime toDate, string whereCondition)
        {
            // Placeholders 0 and 1 take the dates and placeholder 2 takes whereCondition. It is
            // appended as is after the date range, so a non-empty condition must begin with its
            // own AND.
            string query = "SELECT L.* FROM Stock_Register_Ledger L JOIN Stock_register_header H ON H.Material_movement_no = L.Material_movement_no AND H.Location_id = L.Location_id WHERE L.Location_id="
                           + ApplicationSettings.Session.SessionLocation.LocationId
                           + " AND " + InvPlusDbHelper.Instance.SqlDatePrefix + "H.Takendate)>=" + InvPlusDbHelper.Instance.SqlDatePrefix + "'{0}')"
                           + " AND " + InvPlusDbHelper.Instance.SqlDatePrefix + "H.Takendate)<=" + InvPlusDbHelper.Instance.SqlDatePrefix + "'{1}') {2}";
            List<Stock_Register_Ledger> reports = RepositoryServiceRouter.Instance.GetStock_Register_Ledger(string.Format(query, fromDate.Date.ToString("yyyy/MM/dd"), toDate.Date.ToString("yyyy/MM/dd"), whereCondition)).ToList();
            // Each row gets its destination branch name, or an empty string when To_Loc_Id matches
            // no branch.
            reports.ForEach(s => s.To_Branch_Name = ApplicationSettings.Session.Branches.Where(sh => sh.Branch_Id == s.To_Loc_Id).Select(sl => sl.Branch_Name).DefaultIfEmpty("").FirstOrDefault());
            // Transaction text is replaced by the localized labels only where the type code and
            // the stored text agree. For example, a type 5 row with Txn_Type "IN" shows the
            // transfer-in label, while a mismatched row keeps its raw text.
            reports.Where(s => s.Material_movement_type == MaterialInType && string.Equals(s.Txn_Type, "IN")).ToList().ForEach(s => s.Txn_Type = LocalResources.Resources.MaterialTransferIn);
            reports.Where(s => s.Material_movement_type == MaterialOutType && string.Equals(s.Txn_Type, "OUT")).ToList().ForEach(s => s.Txn_Type = LocalResources.Resources.MaterialTransferOut);
            // Item names are fetched one row at a time through ServiceFactory and trimmed of
            // surrounding spaces.
            reports.ForEach(s => s.Item_Name = ServiceFactory.Inventory.GetItemById(s.Item_Id).Item_Name.Trim());
            RaisePropertiesChanged("MaterialMovementReports");
            return reports;
        }

        /// <summary>
        /// Persists WorkOrderSettings through the repository and then writes both next-code
        /// counters for the session location directly. The counters are stored as they currently
        /// are, so the caller sets them before calling. Failures are logged and rethrown.
        /// </summary>
        public void UpdateWorkOrderSettings()
        {
            try
            {
                RepositoryServiceRouter.Instance.SaveWorkOrder_Settings(WorkOrderSettings);
                RepositoryServiceRouter.Instance.Execute("UPDATE WorkOrder_Settings SET Wo_OU_next_code=" + WorkOrderSettings.Wo_OU_next_code +
                                                         ", Wo_IN_next_code=" + WorkOrderSettings.Wo_IN_next_code +
                                                         " WHERE Location_id=" + ApplicationSettings.Session.SessionLocation.LocationId);
            }
            catch (Exception ex)
            {
                Logger.Error(ex, ex.Message);
                throw ex;
            }

        }
        /// <summary>
        /// Calls GetRecordExists, then runs the invoice summary stored procedure for the current
        /// movement type and session location, with the condition passed through QueryParser. The
        /// result is cut to Limit rows.
        /// </summary>
        public List<InvoiceSummaryReport> SearchJournal(string condition, string Limit)
        {
            ProcessMasterColl.GetRecordExists();
            // Limit is parsed as a double and truncated to an int, so "12.9" keeps 12 rows. Take
            // returns nothing for 0 or a negative count.
            return RepositoryServiceRouter.Instance.GetInvoiceSummaryReport("SP_InvoiceSummaryReport " + MaterialMovementType + ", " + ApplicationSettings.Session.SessionLocation.LocationId + ", " + condition.QueryParser("")).Take((int)Limit.ToDouble()).ToList();
        }
    }
}
