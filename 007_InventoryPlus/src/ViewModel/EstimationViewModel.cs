/*
 * Builds, loads, saves, deletes and prints estimations for the active estimation mode, keeping the
 * header, its detail rows and the chosen customer as shared state bound to the view. The default
 * constructor runs loadOneTime, which caches master data and loads the invoice report layout, then
 * onLoad, which picks the first customer, reloads the mode's settings and makes a fresh header,
 * then ClearScreen. While the user edits, RefreshEstimationDetailsItem fills a row from the item
 * master and its store rate, CalculateItemAmount works out that row's taxes, and
 * CalculateTotalAmount rolls all rows into the header's net amount. Save writes or deletes the
 * estimation through the repository, queues a sync entry and prints through the cached report.
 * SaveEstimationPluginInfo runs that whole sequence for a header handed in from outside and prints
 * per category printer.
 */
namespace InventoryPlus.ViewModel
{
    using Business.Data;
    using static Business.Data.Constants;
    using Common;
    using Common.Utilities;
    using NLog;
    using DevExpress.Mvvm;
    using System;
    using System.Collections.Generic;
    using System.Collections.ObjectModel;
    using System.IO;
    using System.Linq;
    using System.Text;
    using System.Threading.Tasks;
    using DevExpress.XtraPrinting;
    using DevExpress.XtraReports.UI;
    using InventoryPlus.Service;
    using InventoryPlus.Views;
using InventoryPlus.Library;

    /// <summary>
    /// Bindable view model; most setters raise a change notification under the property's own name
    /// so the bound view refreshes, and several methods raise extra notifications under names read
    /// from the resource table.
    /// </summary>
    public class EstimationViewModel : BindableBase, IDisposable
    {
        /// <summary>
        /// One logger shared by all instances; methods write paired start and end markers through
        /// it.
        /// </summary>
        private static NLog.Logger logger = LogManager.GetCurrentClassLogger();

        /// <summary>
        /// Backing field for Print_Copies; the setter never stores zero.
        /// </summary>
        short ReportCopies;
        /// <summary>
        /// Layout stream last fetched for the invoice template; loadOneTime and BuildReportLayout
        /// both refill it just before loading it into report.
        /// </summary>
        Stream rawStream;
        /// <summary>
        /// Invoice report reused by PrintItems and used as the default report for category printing
        /// in SaveEstimationPluginInfo, so loadOneTime or BuildReportLayout has to run before any
        /// printing.
        /// </summary>
        XtraReport report;

        /// <summary>
        /// Tax rows searched by tax_id in RefreshEstimationDetailsItem; filled by loadOneTime or
        /// copied from the factory instance in SaveEstimationPluginInfo.
        /// </summary>
        public List<Tax_Informations> TaxInformationsColl;
        /// <summary>
        /// Filled only by LoadEstimationCustomFields; stays null until that method runs.
        /// </summary>
        public List<Custom_field_master> CustomfieldEstimationHeaderColl;
        public List<Custom_field_master> CustomfieldEstimationDetailsColl;
        /// <summary>
        /// Grid layout found with the same report number that loadOneTime passes to GetInvoices.
        /// </summary>
        public Layout_Info GridLayout;

        /// <summary>
        /// Number of copies for the copy printing step in PrintItems: the first print is one copy,
        /// and when this is above 1 a second job prints Print_Copies - 1 more. For example, 3 gives
        /// one plain print and then a job set to 2 copies. Zero is stored as 1, while negative
        /// values are kept as given.
        /// </summary>
        public short Print_Copies
        {
            get
            {
                return this.ReportCopies;
            }
            set
            {
                if (value == 0)
                {
                    value = 1;
                }
                this.ReportCopies = value;
                this.RaisePropertyChanged("Print_Copies");
            }
        }

        /// <summary>
        /// Order matters: loadOneTime loads the report from the settings row the lazy
        /// WorkOrderSettings getter returns, onLoad then swaps in the mode's own settings and sets
        /// the first customer, and ClearScreen needs both that customer and those settings to build
        /// its header.
        /// </summary>
        public EstimationViewModel()
        {
            Print_Copies = 1;
            loadOneTime();
            onLoad();
            ClearScreen();
        }

        /// <summary>
        /// Does no loading at all, so every collection, the header and the report stay null;
        /// SaveEstimationPluginInfo notices the null LocationsColl and calls loadOneTime itself.
        /// </summary>
        public EstimationViewModel(bool IsNewInsance)
        {
        }

        /// <summary>
        /// Read again from the shared utility on every get; nothing is cached here.
        /// </summary>
        public List<string> PrinterColl { get { return Library.Utility.Instance.RegisteredNames; } }

        bool isEdit;

        /// <summary>
        /// True only after loadEstimations or SaveEstimationPluginInfo work with a stored header.
        /// Save reads it to keep creation stamps and to send the extra edit commands, and
        /// loadEstimations and RefreshEstimationDetailsItem read it when deciding whether to attach
        /// service schedules.
        /// </summary>
        public bool IsEdit
        {
            get { return isEdit; }
            set { isEdit = value; RaisePropertyChanged("IsEdit"); }
        }

        /// <summary>
        /// Fetched again from DataManager on each access; its Price_Includes_Tax flag decides
        /// whether Unit_cost comes from the ex-VAT rate or from the full rate.
        /// </summary>
        public defaults DefaultSettings => DataManager.Instance.GetDefaultSettings();

        WorkOrder_Settings workordersettings;
        /// <summary>
        /// Lazy: the first get while the field is null takes the first settings row for an empty
        /// filter, and if nothing comes back the next get tries again. onLoad and
        /// SaveEstimationPluginInfo replace it through the setter, which raises no change
        /// notification.
        /// </summary>
        public WorkOrder_Settings WorkOrderSettings
        {
            get
            {
                if (workordersettings == null)
                {
                    workordersettings = RepositoryServiceRouter.Instance.GetWorkOrder_Settings("").FirstOrDefault();
                }
                return workordersettings;
            }
            set
            {
                workordersettings = value;
            }
        }

        /// <summary>
        /// Queried from the inventory service on every get, so each binding read hits the service.
        /// </summary>
        public List<Unit_type> UnitType
        {
            get
            {
                return ServiceFactory.Inventory.GetUnitType(false);
            }
        }

        /// <summary>
        /// Item groups for the active estimation mode, queried again on every get.
        /// </summary>
        public ObservableCollection<Item_groups> ItemsGroups
        {
            get
            {
                return InventoryPlus.BusinessLogics.Items.GetInstance().GetActiveItemsGrp(SharedData.Instance.ActiveEstimationModeId);
            }
        }

        int selectedIndex = 0;

        /// <summary>
        /// An index of -1 leaves the stored index as it is, but the change is still raised. Any
        /// other value is stored, and when rows exist and the index is not negative the delete
        /// button is enabled; nothing here disables it again.
        /// </summary>
        public int SelectedIndex
        {
            get { return selectedIndex; }
            set
            {
                if (value != -1)
                {
                    selectedIndex = value;

                    if (EstimationDetails.Count > 0 &&
                        selectedIndex >= 0 &&
                        (EstimationDetails.Count - SelectedIndex) >= 0)
                    {
                        isDeleteBtnEnable = true;
                        this.RaisePropertyChanged(ResourceTable.GetString(103897));
                    }
                }
                this.RaisePropertyChanged("SelectedIndex");
            }
        }

        Estimation_header selectedEstimationHeader;
        /// <summary>
        /// Assigning null keeps the current header, so a lookup that finds nothing leaves the
        /// previous header in place; the change notification fires either way.
        /// </summary>
        public Estimation_header SelectedEstimationHeader
        {
            get
            {
                return selectedEstimationHeader;
            }
            set
            {
                if (value != null)
                {
                    selectedEstimationHeader = value;
                }
                this.RaisePropertyChanged("SelectedEstimationHeader");
            }
        }

        ObservableCollection<Estimation_details> estimationDetails;
        /// <summary>
        /// Swapped for a new collection by onLoad, ClearScreen, loadEstimations and
        /// SaveEstimationPluginInfo; bindings follow the swap through this setter, while Add and
        /// Remove on the current instance rely on the collection's own notifications.
        /// </summary>
        public ObservableCollection<Estimation_details> EstimationDetails
        {
            get
            {
                return estimationDetails;
            }
            set
            {
                estimationDetails = value;
                this.RaisePropertyChanged("EstimationDetails");

            }
        }

        /// <summary>
        /// Holds what DeepClone returns for the assigned customer, or a new empty Heads when null
        /// is assigned.
        /// </summary>
        Heads customer;

        /// <summary>
        /// For a non-null customer: stores the clone, creates a header with the login date and
        /// default payment type if none exists, copies the customer id into the header, and sets
        /// Cash_Cust_Id only for a cash-ledger customer that carries a positive cash id. Any other
        /// customer clears Cash_Cust_Id. A null customer leaves the header as it is. Exceptions in
        /// the body are caught so the notification below still fires.
        /// </summary>
        public Heads SelectedCustomer
        {
            get
            {
                return customer;
            }
            set
            {
                try
                {
                    if (value != null)
                    {
                        customer = value.DeepClone();
                        if (SelectedEstimationHeader == null)
                        {
                            Estimation_header Head = new Estimation_header();
                            Head.Estimation_date = Library.Utility.Instance.LoginDate;
                            Head.Payment_type = WorkOrderSettings.Default_Payment_type;
                            // SelectedCustomer here reads back the clone stored two lines above.
                            Head.Customer_id = SelectedCustomer.id;
                            SelectedEstimationHeader = Head;
                        }
                        SelectedEstimationHeader.Customer_id = value.id;

                        // Both conditions are needed: a positive cash id on a customer outside the
                        // cash ledger still clears the header's Cash_Cust_Id.
                        if (value.Cash_Cust_Id > 0 && value.ledger_id == SharedData.Instance.CashCustomerLedgerId)
                        {
                            SelectedEstimationHeader.Cash_Cust_Id = value.Cash_Cust_Id;
                        }
                        else
                        {
                            SelectedEstimationHeader.Cash_Cust_Id = null;
                        }
                    }
                    else
                    {
                        customer = new Heads();
                    }
                }
                catch (Exception)
                {
                }

                this.RaisePropertyChanged("SelectedCustomer");
            }
        }

        int errors = 0;

        /// <summary>
        /// Plain notifying counter; no method in this class changes it.
        /// </summary>
        public int Errors
        {
            get
            {
                return errors;
            }
            set
            {
                errors = value;
                this.RaisePropertyChanged("Errors");
            }
        }

        bool deleteBtnEnable;

        /// <summary>
        /// Set true by SelectedIndex when rows exist; nothing in this class sets it false.
        /// </summary>
        public bool isDeleteBtnEnable
        {
            get
            {
                return deleteBtnEnable;
            }
            set
            {
                deleteBtnEnable = value;
                this.RaisePropertyChanged("isDeleteBtnEnable");
            }
        }

        bool saveBtnEnable;

        /// <summary>
        /// Plain notifying flag; no method in this class changes it.
        /// </summary>
        public bool isSaveBtnEnable
        {
            get
            {
                return saveBtnEnable;
            }
            set
            {
                saveBtnEnable = value;
                this.RaisePropertyChanged("isSaveBtnEnable");
            }
        }

        decimal totalamount;
        /// <summary>
        /// Sum of row Amounts, meaning quantity times price minus discount, set by
        /// CalculateTotalAmount and zeroed by ClearScreen.
        /// </summary>
        public decimal TotalAmount
        {
            get
            {
                return totalamount;
            }
            set
            {
                totalamount = value;
                this.RaisePropertyChanged("TotalAmount");
            }
        }

        decimal totalTax;

        /// <summary>
        /// Sum of Tax_amount over every row, inclusive-tax rows included; CalculateTotalAmount
        /// takes the inclusive part back out before it builds the net amount.
        /// </summary>
        public decimal TotalTax
        {
            get
            {
                return totalTax;
            }
            set
            {
                totalTax = value;
                this.RaisePropertyChanged("TotalTax");
            }
        }

        decimal totalDiscount;

        /// <summary>
        /// Sum of row discounts for display only; the discounts are already subtracted inside each
        /// row's Amount.
        /// </summary>
        public decimal TotalDiscount
        {
            get
            {
                return totalDiscount;
            }
            set
            {
                totalDiscount = value;
                this.RaisePropertyChanged("TotalDiscount");
            }
        }

        ObservableCollection<Reports_Info> invoiceTemplateColl;

        /// <summary>
        /// Templates from GetInvoices for this report number, loaded once and also copied in
        /// SaveEstimationPluginInfo.
        /// </summary>
        public ObservableCollection<Reports_Info> InvoiceTemplateColl
        {
            get
            {
                return invoiceTemplateColl;
            }
            set
            {
                invoiceTemplateColl = value;
                this.RaisePropertyChanged("InvoiceTemplateColl");
            }
        }

        List<Price_Informations> priceInformationsColl;

        /// <summary>
        /// Price list loaded once by loadOneTime or copied from the factory instance; nothing in
        /// this class reads it after that.
        /// </summary>
        public List<Price_Informations> PriceInformationsColl
        {
            get
            {
                return priceInformationsColl;
            }
            set
            {
                priceInformationsColl = value;
                this.RaisePropertyChanged("PriceInformationsColl");
            }
        }

        List<Item_Category> categoryColl;

        /// <summary>
        /// Categories used by getBillDetails for category names and by SaveEstimationPluginInfo to
        /// pick a printer and template for each category.
        /// </summary>
        public List<Item_Category> CategoryColl
        {
            get
            {
                return categoryColl;
            }
            set
            {
                categoryColl = value;
                this.RaisePropertyChanged("CategoryColl");
            }
        }

        List<Brokerage> brokerColl;

        /// <summary>
        /// Brokers searched by brokerage_id in getBillDetails to print the associate name.
        /// </summary>
        public List<Brokerage> BrokerColl
        {
            get
            {
                return brokerColl;
            }
            set
            {
                brokerColl = value;
                this.RaisePropertyChanged("BrokerColl");
            }
        }

        /// <summary>
        /// Overwritten on every read of Brokerage_Label; it holds only the last caption that was
        /// returned.
        /// </summary>
        string OldCaption = null;

        /// <summary>
        /// Takes the brokerage name from the default settings on each read and falls back to the
        /// common default label when that name is null or empty.
        /// </summary>
        public string Brokerage_Label
        {
            get
            {
                OldCaption = DataManager.Instance.GetDefaultSettings().Brokerage_Name;
                if (System.String.IsNullOrEmpty(OldCaption))
                {
                    OldCaption = global::Common.Common.GetDefaultBrokerageLabel();
                }
                return OldCaption;
            }
        }

        ObservableCollection<Locations> locationsColl;

        /// <summary>
        /// Null until loadOneTime runs, which is how SaveEstimationPluginInfo detects an instance
        /// that has not been loaded; onLoad may narrow it, and loadEstimations resets it to the
        /// full list.
        /// </summary>
        public ObservableCollection<Locations> LocationsColl
        {
            get
            {
                return locationsColl;
            }
            set
            {
                locationsColl = value;
                this.RaisePropertyChanged("LocationsColl");
            }
        }

        /// <summary>
        /// Loads the master data once per instance: the first customer, prices, taxes, templates,
        /// grid layout, brokers, locations and categories. It then builds the invoice report from
        /// WorkOrderSettings.Invoice_template, so the settings must resolve to a row first.
        /// LoadLayout applies the stored layout to the report that was just created.
        /// </summary>
        public void loadOneTime()
        {
            loadCustomer();
            PriceInformationsColl = ServiceFactory.MasterData.GetPriceInformations(false);
            TaxInformationsColl = ServiceFactory.MasterData.GetTaxInformations(false);
            InvoiceTemplateColl = Library.Utility.Instance.GetInvoices(7).ToObservableCollection<Reports_Info>();
            GridLayout = Library.Utility.Instance.FindLayoutInfo(7);
            BrokerColl = ServiceFactory.BusinessData.GetBrokers(false);
            LocationsColl = ServiceFactory.MasterData.GetLocations(false).ToObservableCollection<Locations>();
            CategoryColl = RepositoryServiceRouter.Instance.GetItem_Category(ResourceTable.GetString(103646)).ToList();

            // When called from the constructor this is still the lazily fetched settings row,
            // because onLoad has not replaced it yet.
            rawStream = Library.Utility.Instance.GetReportStream(WorkOrderSettings.Invoice_template);
            report = Library.Utility.Instance.CreateReportForPrint(WorkOrderSettings.Invoice_template);
            report.LoadLayout(rawStream);      //load report 
            RaisePropertyChanged("LocationsColl");
        }

        /// <summary>
        /// Puts the screen in new-entry state. It takes the first customer, which requires
        /// CustomerColl to hold at least one entry, reloads the settings row whose key is a
        /// resource prefix plus the active mode id, and builds a header with the login date,
        /// default payment type, current user, store 1 and status 1. It also empties the detail
        /// rows.
        /// </summary>
        public void onLoad()
        {
            // The SelectedCustomer setter creates a header here when none exists yet; the header
            // built a few lines below replaces it.
            SelectedCustomer = ViewModelFactory.GetCustomerMasterViewModel().CustomerColl.ElementAt(0);

            WorkOrderSettings = RepositoryServiceRouter.Instance.GetWorkOrder_Settings(
                ResourceTable.GetString(103358) + SharedData.Instance.ActiveEstimationModeId.ToString()).FirstOrDefault();

            Estimation_header Head = new Estimation_header();
            Head.Estimation_date = Library.Utility.Instance.LoginDate;
            Head.Payment_type = WorkOrderSettings.Default_Payment_type;
            Head.ModifiedUserId = Library.Utility.Instance.CurrentIdentity.UserId;
            Head.Store_id = 1;
            Head.Status = 1;
            Head.Customer_id = SelectedCustomer.id;
            SelectedEstimationHeader = Head;

            EstimationDetails = new ObservableCollection<Estimation_details>();
            EstimationDetails.Clear();

            // For these two values of system parameter 1, locations already assigned to this mode,
            // as returned by the query, are taken out of the choices.
            if (Library.Utility.Instance.GetSystemParameterValue(1).Int() == 6 ||
                Library.Utility.Instance.GetSystemParameterValue(1).Int() == 10)
            {
                var assignedLocIds = RepositoryServiceRouter.Instance.QueryLong(string.Concat(
                    ResourceTable.GetString(103264),
                    SharedData.Instance.ActiveEstimationModeId.ToString(),
                    ResourceTable.GetString(103329),
                    InvPlusDbHelper.Instance.MasterDatabaseName,
                    ResourceTable.GetString(103339))).ToList();

                // Reloads the full location list and keeps only ids missing from assignedLocIds;
                // the Contains check scans the id list once for each location.
                LocationsColl = ServiceFactory.MasterData.GetLocations(false)
                    .Where(s => !assignedLocIds.Contains(s.Location_id)).ToObservableCollection<Locations>();
            }
        }

        /// <summary>
        /// Selects the first customer only when at least one exists; CanOpenEstimation is raised
        /// even when the list is empty, so the view can re-check whether an estimation may be
        /// opened.
        /// </summary>
        public void loadCustomer()
        {
            var Count = ViewModelFactory.GetCustomerMasterViewModel().CustomerColl.Count;
            if (Count > 0)
            {
                SelectedCustomer = ViewModelFactory.GetCustomerMasterViewModel().CustomerColl.ElementAt(0);
                RaisePropertyChanged("SelectedCustomer");
            }
            RaisePropertyChanged("CanOpenEstimation");
        }

        /// <summary>
        /// Reloads the estimation that the current header points to, using its header id and its
        /// estimation date as the key. When no record matches it clears the rows and returns,
        /// leaving the header and IsEdit false. When one matches it reloads the header and, for a
        /// positive id, reloads its rows, the customer, the full location list and any stored
        /// service schedules.
        /// </summary>
        public void loadEstimations()
        {
            logger.Info(ResourceTable.GetString(103373));

            // Reset first so that an early return leaves the screen in new-entry mode.
            IsEdit = false;

            // The key holds the mode id, the header id, the date formatted by GetSqlDate, and the
            // database name twice; the same pieces are used again for the header and detail
            // queries below.
            if (RepositoryServiceRouter.Instance.RecordCount(string.Concat(
                    ResourceTable.GetString(103038),
                    SharedData.Instance.ActiveEstimationModeId.ToString(),
                    ResourceTable.GetString(103094),
                    SelectedEstimationHeader.Estimation_header_id.ToString(),
                    ResourceTable.GetString(103019),
                    InvPlusDbHelper.Instance.DatabaseName,
                    ResourceTable.GetString(103021),
                    InvPlusDbHelper.Instance.DatabaseName,
                    ResourceTable.GetString(103035),
                    Library.Utility.Instance.GetSqlDate(SelectedEstimationHeader.Estimation_date),
                    ResourceTable.GetString(103033))) <= 0)
            {
                EstimationDetails.Clear();
                logger.Info(ResourceTable.GetString(102724));
                return;
            }

            // A null result is ignored by the setter, so the header used for the key stays
            // selected.
            SelectedEstimationHeader = RepositoryServiceRouter.Instance.GetEstimation_header(string.Concat(
                ResourceTable.GetString(102948),
                SharedData.Instance.ActiveEstimationModeId.ToString(),
                ResourceTable.GetString(102939),
                SelectedEstimationHeader.Estimation_header_id.ToString(),
                ResourceTable.GetString(103019),
                InvPlusDbHelper.Instance.DatabaseName,
                ResourceTable.GetString(103021),
                InvPlusDbHelper.Instance.DatabaseName,
                ResourceTable.GetString(103035),
                Library.Utility.Instance.GetSqlDate(SelectedEstimationHeader.Estimation_date),
                ResourceTable.GetString(103033))).FirstOrDefault();

            if (SelectedEstimationHeader.Estimation_header_id > 0)
            {
                IsEdit = true;

                // A missing or zero store becomes store 1, the same default new headers get, so
                // the rate lookup in RefreshEstimationDetailsItem finds a store to match.
                if ((SelectedEstimationHeader.Store_id ?? 0) == 0)
                {
                    SelectedEstimationHeader.Store_id = 1;
                }

                EstimationDetails = RepositoryServiceRouter.Instance.GetEstimation_details(string.Concat(
                    ResourceTable.GetString(103040),
                    SharedData.Instance.ActiveEstimationModeId.ToString(),
                    ResourceTable.GetString(102939),
                    SelectedEstimationHeader.Estimation_header_id.ToString(),
                    ResourceTable.GetString(103019),
                    InvPlusDbHelper.Instance.DatabaseName,
                    ResourceTable.GetString(103021),
                    InvPlusDbHelper.Instance.DatabaseName,
                    ResourceTable.GetString(103035),
                    Library.Utility.Instance.GetSqlDate(SelectedEstimationHeader.Estimation_date),
                    ResourceTable.GetString(103033))).ToObservableCollection<Estimation_details>();
                RaisePropertyChanged(ResourceTable.GetString(103158));
                RaisePropertyChanged(ResourceTable.GetString(103108));

                // Each iteration writes only to its own row: it attaches the item master, marks
                // the loaded row as unchanged, and resolves its unit name. Later steps such as the
                // item type check below need selectedItem to be set on every row.
                Parallel.ForEach(EstimationDetails, itm =>
                {
                    itm.selectedItem = ServiceFactory.Inventory.GetItemById(itm.Item_id);
                    itm.ItemRowChanged = false;
                    itm.Unit_name = Library.Utility.Instance.GetUnitTypeName(itm.Unit_id);
                });
            }

            // A cash customer is rebuilt from the customer master, and its id is then set back to
            // the header's Customer_id. The setter has already stored a clone, and the getter
            // returns that clone, so the id change lands on the stored customer.
            if ((SelectedEstimationHeader.Cash_Cust_Id ?? 0) > 0)
            {
                var cust = ServiceFactory.BusinessData.GetCustomerMasterById(SelectedEstimationHeader.Cash_Cust_Id ?? 0);
                if (cust != null)
                {
                    SelectedCustomer = new Heads().FromCustomerMaster(cust);
                    SelectedCustomer.id = SelectedEstimationHeader.Customer_id;
                }
            }
            else
            {
                // A customer that is not in CustomerColl gives null, which the setter turns into
                // an empty Heads.
                SelectedCustomer = ViewModelFactory.GetCustomerMasterViewModel().CustomerColl
                                            .Where(s => s.id == SelectedEstimationHeader.Customer_id).FirstOrDefault();
            }

            // Restores the full location list, so any narrowing done by onLoad no longer applies
            // while an estimation is being edited.
            LocationsColl = ServiceFactory.MasterData.GetLocations(false).ToObservableCollection<Locations>();

            // Schedules are fetched only when at least one row's item has Item_type 4; .Result
            // blocks this thread until the async query has finished.
            if (EstimationDetails.Count(s => s.selectedItem.Item_type == 4) > 0)
            {
                var items = RepositoryServiceRouter.Instance.GetServiceScheduleAsync(string.Concat(
                    ResourceTable.GetString(102691),
                    SelectedEstimationHeader.Estimation_header_id.ToString(),
                    ResourceTable.GetString(103019),
                    InvPlusDbHelper.Instance.DatabaseName,
                    ResourceTable.GetString(103021),
                    InvPlusDbHelper.Instance.DatabaseName,
                    ResourceTable.GetString(103035),
                    Library.Utility.Instance.GetSqlDate(SelectedEstimationHeader.Estimation_date),
                    ResourceTable.GetString(102668),
                    SelectedEstimationHeader.Estimation_id.ToString(),
                    ResourceTable.GetString(102754))).Result;

                // Each fetched schedule goes to the first row of the same item that has no
                // schedule yet, or only an empty one with Item_id 0. For example, with schedules A
                // and B for item 5 and two rows of item 5, the first row gets A and the second
                // gets B; a third schedule for item 5 finds no free row and is not attached.
                if (items != null && items.Count() > 0)
                {
                    foreach (var serviceItm in items)
                    {
                        var itm = EstimationDetails.FirstOrDefault(s =>
                            s.Item_id == serviceItm.Item_id &&
                            (s.ServiceScheduleRow == null || s.ServiceScheduleRow.Item_id == 0));
                        if (itm != null)
                        {
                            itm.ServiceScheduleRow = serviceItm;
                        }
                    }
                }
            }

            logger.Info(ResourceTable.GetString(102724));
        }

        /// <summary>
        /// Resets the rows and the three totals, then builds a fresh header stamped with the mode
        /// id and the current customer. Unlike onLoad it sets InvP_mode_id but not Status, and it
        /// needs WorkOrderSettings and SelectedCustomer to be non-null.
        /// </summary>
        public void ClearScreen()
        {
            EstimationDetails = new ObservableCollection<Estimation_details>();

            TotalAmount = 0;
            TotalTax = 0;
            TotalDiscount = 0;

            RaisePropertyChanged(ResourceTable.GetString(102738));
            RaisePropertyChanged(ResourceTable.GetString(102816));

            Estimation_header Head = new Estimation_header();
            Head.Estimation_date = Library.Utility.Instance.LoginDate;
            Head.Payment_type = WorkOrderSettings.Default_Payment_type;
            Head.ModifiedUserId = Library.Utility.Instance.CurrentIdentity.UserId;
            Head.Store_id = 1;
            Head.InvP_mode_id = SharedData.Instance.ActiveEstimationModeId;
            Head.Customer_id = SelectedCustomer.id;
            SelectedEstimationHeader = Head;
        }

        /// <summary>
        /// Re-raises the item bindings and reruns onLoad synchronously, then awaits PreloadAsync.
        /// Being async void, callers cannot await it, and the closing log line is written only
        /// after the preload finishes.
        /// </summary>
        public async void Refresh()
        {
            logger.Info(ResourceTable.GetString(109107));

            RefreshItemBinding();
            onLoad();
            IsEdit = false;
            await Library.Utility.Instance.PreloadAsync();

            logger.Info(ResourceTable.GetString(109058));
        }

        /// <summary>
        /// Only raises two change notifications named by resource strings, between log markers; it
        /// reloads no data.
        /// </summary>
        public void RefreshItemBinding()
        {
            logger.Info(ResourceTable.GetString(102847));

            RaisePropertyChanged(ResourceTable.GetString(102889));
            RaisePropertyChanged(ResourceTable.GetString(102802));

            logger.Info(ResourceTable.GetString(102883));
        }

        /// <summary>
        /// Applies two filters to the custom field master, each with its own pair of decoded
        /// constants and a trailing 1, and fetches the master list once for each filter; the
        /// results feed the header list and the detail list.
        /// </summary>
        public void LoadEstimationCustomFields()
        {
            CustomfieldEstimationHeaderColl = ServiceFactory.MasterData.GetCustomFieldMaster(false).
                    FilterCustomFields(ConstantProvider.DecodeInt(115), ConstantProvider.DecodeInt(81), 1);
            CustomfieldEstimationDetailsColl = ServiceFactory.MasterData.GetCustomFieldMaster(false).
                    FilterCustomFields(ConstantProvider.DecodeInt(67), ConstantProvider.DecodeInt(48), 1);
        }

        /// <summary>
        /// Appends a blank row with zero quantity, price and cost, the active mode, the current
        /// user and the current time as both created and modified stamps. ItemRowChanged is set so
        /// the row counts as edited. It requires the detail collection to exist.
        /// </summary>
        public void AddNewEstimationDetails()
        {
            ObservableCollection<Estimation_details> itms = this.estimationDetails;

            var itm = new Estimation_details()
            {
                Line_Status = 0,
                Quantity = 0,
                sell_price = 0,
                Unit_cost = 0,
                InvP_mode_id = SharedData.Instance.ActiveEstimationModeId,
                CreatedUserId = Library.Utility.Instance.CurrentIdentity.UserId,
                CreatedDate = DateTime.Now,
                ModifiedUserId = Library.Utility.Instance.CurrentIdentity.UserId,
                ModifiedDate = DateTime.Now,
                ItemRowChanged = true
            };

            itms.Add(itm);

            // The header's modifier is updated as well, because adding a row counts as editing the
            // estimation.
            SelectedEstimationHeader.ModifiedUserId = Library.Utility.Instance.CurrentIdentity.UserId;

            // Raised even though the collection instance is the same, so bindings on the whole
            // property re-read it.
            this.RaisePropertyChanged("EstimationDetails");
        }

        /// <summary>
        /// Fills a row from the item master: the unit if unset, the quantity from the item's
        /// default, and the price and taxes from the item rate for the header's store, with store 1
        /// when none is set. When forceRefresh is true the item's Selling_price always replaces the
        /// rate price. For a new estimation whose item group is set up for services, it also
        /// attaches a service schedule. Nothing changes on the row when no item is found.
        /// </summary>
        public void RefreshEstimationDetailsItem(Estimation_details selectedInv, long Id,
            bool forceRefresh = false)
        {
            logger.Info("RefreshEstimationDetailsItem()");

            var result = RepositoryServiceRouter.Instance.GetItemById(Id);

            if (result != null)
            {
                selectedInv.selectedItem = result;

                if (selectedInv != null)
                {
                    if (selectedInv.Unit_id == 0)
                    {
                        selectedInv.Unit_id = result.Unit_id;
                    }

                    // Picks the rate row whose astid matches the header's store; without a match,
                    // price, tax and cost stay as they were, and the price can only come from the
                    // item's Selling_price below.
                    var itemRate = result.GetItemRates()
                        .Where(s => s.astid == (SelectedEstimationHeader.Store_id ?? 1)).FirstOrDefault();

                    selectedInv.selectedItem = result;

                    // The default quantity is used only when the row's quantity is null or zero
                    // and the item's default is positive, so a quantity the user already typed is
                    // kept.
                    if ((selectedInv.Quantity ?? 0) == 0)
                    {
                        if ((result.DefaultQuantity ?? 0) > 0)
                        {
                            selectedInv.Quantity = result.DefaultQuantity ?? 0;
                        }
                    }

                    if (itemRate != null)
                    {
                        selectedInv.sell_price = itemRate.rate;

                        // Tax percentages and compound flags are copied only when the rate's
                        // tax_id is found in TaxInformationsColl; percentages that are null become
                        // 0.
                        var seleTax = TaxInformationsColl
                            .Where(s => s.tax_id == itemRate.tax_id).FirstOrDefault();
                        if (seleTax != null)
                        {
                            selectedInv.CGST_Percentage = seleTax.cgst_percentage ?? 0;
                            selectedInv.SGST_Percentage = seleTax.sgst_percentage ?? 0;
                            selectedInv.SGST_Compound = seleTax.sgst_compound;
                            selectedInv.Cess_Compound = seleTax.cess_compound;
                            selectedInv.IGST_Percentage = seleTax.igst_percentage ?? 0;
                            selectedInv.IGST_Compound = seleTax.igst_compound;
                            selectedInv.Cess_Percentage = seleTax.cess_percentage ?? 0;
                            selectedInv.Cess_Per_Qty = seleTax.cess_per_qty;
                        }
                        selectedInv.Tax_type = itemRate.tax_type;

                        // A positive markup replaces the rate price with cost plus cost times
                        // markup; for example cost 100 with markup 0.2 gives 120.
                        decimal markup = itemRate.markup ?? 0;
                        if (markup > 0)
                        {
                            selectedInv.sell_price = result.Item_cost + result.Item_cost * markup;
                        }
                    }

                    // Unit_cost is set only for a positive rate: from ex_vat when prices include
                    // tax, otherwise from the rate itself. Save recomputes it from the row's own
                    // values later.
                    if (itemRate != null && itemRate.rate > 0)
                    {
                        if (DefaultSettings.Price_Includes_Tax)
                        {
                            selectedInv.Unit_cost = itemRate.ex_vat;
                        }
                        else
                        {
                            selectedInv.Unit_cost = itemRate.rate;
                        }
                    }

                    // A null or zero price falls back to the item's Selling_price, and
                    // forceRefresh makes that fallback happen even when the rate or markup has
                    // already set a price.
                    if ((selectedInv.sell_price ?? 0) == 0 | forceRefresh)
                    {
                        selectedInv.sell_price = result.Selling_price;
                    }

                    // A fixed discount on the rate fills the row only when the row's discount is
                    // exactly zero. A percentage discount always overwrites it, as price times
                    // discount_percentage with no division by 100 and no quantity; for example,
                    // price 200 and a stored value of 0.05 give 10.
                    if ((itemRate?.discount ?? 0) > 0)
                    {
                        if (selectedInv.Discount_Amount == 0)
                        {
                            selectedInv.Discount_Amount = itemRate.discount;
                        }
                    }
                    else if ((itemRate?.discount_percentage ?? 0) > 0)
                    {
                        selectedInv.Discount_Amount = selectedInv.sell_price * (itemRate.discount_percentage ?? 0);
                    }
                }

                var ItemCategory = ServiceFactory.Inventory.GetItemsGroupById(result.Item_group_id);
                // A schedule is built only while not editing, only for item groups with
                // Service_status 4 and the matching service type, and only when the row has none
                // yet, so refreshing the same row twice keeps the first schedule.
                if (IsEdit == false && ItemCategory.Service_status == 4 &&
                    ItemCategory.Service_type?.Trim() == ResourceTable.GetString(102447) &&
                    selectedInv.ServiceScheduleRow == null)
                {
                    // Separator character for the description fields; the service name and remarks
                    // take only the text before its first occurrence.
                    char separator = (char)ConstantProvider.DecodeInt(100);

                    selectedInv.ServiceScheduleRow = new Service_Schedule();
                    selectedInv.ServiceScheduleRow.Service_Type = Convert.ToInt64(ItemCategory.Service_Type_Id);
                    selectedInv.ServiceScheduleRow.Service_Scheduled_Date = DateTime.Now.Date;
                    selectedInv.ServiceScheduleRow.Service_Name = ItemCategory.Service_Description?.Split(separator).FirstOrDefault();
                    selectedInv.ServiceScheduleRow.Service_Status = 2;
                    selectedInv.ServiceScheduleRow.Item_id = Id;
                    selectedInv.ServiceScheduleRow.Remarks = selectedInv.selectedItem.Item_unit.Description?.Split(separator).FirstOrDefault();

                    // An empty duration falls back to a default read from the resource table; any
                    // text that does not parse as a number makes Convert.ToInt32 throw.
                    if (ItemCategory.Service_Duration == "")
                    {
                        ItemCategory.Service_Duration = ResourceTable.GetString(102450);
                    }
                    selectedInv.ServiceScheduleRow.Service_Duration = Convert.ToInt32(ItemCategory.Service_Duration);
                    // The scheduled date becomes today plus the duration in days at midnight; for
                    // example, a duration of 30 gives the day 30 days from now.
                    selectedInv.ServiceScheduleRow.Service_Scheduled_Date =
                        DateTime.Now.AddDays(selectedInv.ServiceScheduleRow.Service_Duration).Date;
                    selectedInv.ServiceScheduleRow.Booked_Date = DateTime.Now;
                }

                RaisePropertyChanged(ResourceTable.GetString(102455));
            }

            logger.Info("RefreshEstimationDetailsItem() || END");
        }

        /// <summary>
        /// Returns at most the first 10 earlier detail rows, in the order the query returns them,
        /// for this item, supplier and cash customer in the active mode.
        /// </summary>
        public List<Estimation_details> getItemPartyTransactions(long Id, long supplierId, long Cash_Cust_Id)
        {
            return RepositoryServiceRouter.Instance.GetEstimation_details(string.Concat(
                ResourceTable.GetString(102418),
                SharedData.Instance.ActiveEstimationModeId.ToString(),
                ResourceTable.GetString(102618),
                Id.ToString(),
                ResourceTable.GetString(110382),
                supplierId.ToString(),
                ResourceTable.GetString(110339),
                Cash_Cust_Id.ToString(),
                ResourceTable.GetString(110362))).Take(10).ToList();
        }

        /// <summary>
        /// Counts stored rows in the active mode that carry the batch typed on the row at
        /// SelectedIndex. A null batch is searched as empty, and single quotes are doubled for the
        /// SQL literal, so A'1 becomes A''1. When the batch is already used it is cleared, the row
        /// binding is raised and true is returned; that path skips the closing log line.
        /// </summary>
        public bool ValidateBatchNumberExists()
        {
            logger.Info("ValidateBatchNumberExists()");

            var selectedInv = EstimationDetails.ElementAt(SelectedIndex);

            var result = RepositoryServiceRouter.Instance.RecordCount(string.Concat(
                ResourceTable.GetString(110513),
                SharedData.Instance.ActiveEstimationModeId.ToString(),
                ResourceTable.GetString(110570),
                (selectedInv.Batch ?? "").Replace("'", "''"),
                ResourceTable.GetString(110586)));

            if (result > 0)
            {
                selectedInv.Batch = "";
                RaisePropertyChanged(ResourceTable.GetString(110584));
                return true;
            }

            logger.Info("ValidateBatchNumberExists() || END");
            return false;
        }

        /// <summary>
        /// saveType 1 writes the estimation, queues a save sync and prints; saveType 2 runs the
        /// delete commands and queues a delete sync. Any other value only refreshes the screen, and
        /// so does a null detail collection. Passing screenRefreshRequired as false keeps the
        /// header and rows in place afterwards, which SaveEstimationPluginInfo needs so it can
        /// print them.
        /// </summary>
        public void Save(int saveType, bool screenRefreshRequired = true)
        {
            StringBuilder _StringBuilderItemsToUpdate = new StringBuilder();
            StringBuilder PropertyInsertCommands = new StringBuilder();

            logger.Info("Save()");

            if (saveType == 1 && EstimationDetails != null)
            {
                try
                {
                    // A new estimation keeps an existing creator, stamps the creation time, and
                    // keeps the chosen calendar day while replacing its time of day with the
                    // current hour, minute and second.
                    if (IsEdit == false)
                    {
                        if ((SelectedEstimationHeader.CreatedUserId ?? 0) == 0)
                        {
                            SelectedEstimationHeader.CreatedUserId = Library.Utility.Instance.CurrentIdentity.UserId;
                        }
                        SelectedEstimationHeader.CreatedDate = DateTime.Now;
                        SelectedEstimationHeader.Estimation_date = SelectedEstimationHeader.Estimation_date.Date
                            .AddHours(DateTime.Now.Hour)
                            .AddMinutes(DateTime.Now.Minute)
                            .AddSeconds(DateTime.Now.Second);
                    }

                    SelectedEstimationHeader.InvP_mode_id = SharedData.Instance.ActiveEstimationModeId;
                    SelectedEstimationHeader.ModifiedUserId = Library.Utility.Instance.CurrentIdentity.UserId;
                    SelectedEstimationHeader.ModifiedDate = DateTime.Now;

                    // When editing, three commands keyed by mode, header id, database names and
                    // date go to SaveEstimation along with the header; the first two use the same
                    // resource strings as the first two commands of the delete path.
                    if (IsEdit)
                    {
                        _StringBuilderItemsToUpdate.Append(string.Concat(
                            ResourceTable.GetString(110117),
                            SharedData.Instance.ActiveEstimationModeId.ToString(),
                            ResourceTable.GetString(110101),
                            SelectedEstimationHeader.Estimation_header_id.ToString(),
                            ResourceTable.GetString(110181),
                            InvPlusDbHelper.Instance.DatabaseName,
                            ResourceTable.GetString(110191),
                            InvPlusDbHelper.Instance.DatabaseName,
                            ResourceTable.GetString(110197),
                            Library.Utility.Instance.GetSqlDate(SelectedEstimationHeader.Estimation_date),
                            ResourceTable.GetString(110203)));
                        _StringBuilderItemsToUpdate.Append(string.Concat(
                            ResourceTable.GetString(110207),
                            SharedData.Instance.ActiveEstimationModeId.ToString(),
                            ResourceTable.GetString(110101),
                            SelectedEstimationHeader.Estimation_header_id.ToString(),
                            ResourceTable.GetString(110181),
                            InvPlusDbHelper.Instance.DatabaseName,
                            ResourceTable.GetString(110191),
                            InvPlusDbHelper.Instance.DatabaseName,
                            ResourceTable.GetString(110197),
                            Library.Utility.Instance.GetSqlDate(SelectedEstimationHeader.Estimation_date),
                            ResourceTable.GetString(110203)));
                        _StringBuilderItemsToUpdate.Append(string.Concat(
                            ResourceTable.GetString(110254),
                            SharedData.Instance.ActiveEstimationModeId.ToString(),
                            ResourceTable.GetString(110317),
                            SelectedEstimationHeader.Estimation_header_id.ToString(),
                            ResourceTable.GetString(110181),
                            InvPlusDbHelper.Instance.DatabaseName,
                            ResourceTable.GetString(110191),
                            InvPlusDbHelper.Instance.DatabaseName,
                            ResourceTable.GetString(110197),
                            Library.Utility.Instance.GetSqlDate(SelectedEstimationHeader.Estimation_date),
                            ResourceTable.GetString(110203)));
                    }

                    // Sync_Status is reset to 0 on the header here and on every row below before
                    // the save.
                    SelectedEstimationHeader.Sync_Status = 0;

                    if (IsEdit == false)
                    {
                        // Rows of a new estimation take the header's date and its creation and
                        // modification stamps, so all rows share the header's timestamps.
                        EstimationDetails.ToList().ForEach(s =>
                        {
                            s.Estimation_date = SelectedEstimationHeader.Estimation_date;
                            s.CreatedUserId = SelectedEstimationHeader.CreatedUserId;
                            s.CreatedDate = SelectedEstimationHeader.CreatedDate;
                            s.ModifiedUserId = SelectedEstimationHeader.ModifiedUserId;
                            s.ModifiedDate = SelectedEstimationHeader.ModifiedDate;
                        });
                    }

                    // ToList builds a new list that refers to the same row objects, so changes
                    // made through Details below also show up in EstimationDetails.
                    SelectedEstimationHeader.Details = EstimationDetails.ToList();

                    SelectedEstimationHeader.Details.ToList().ForEach(s =>
                    {
                        s.Sync_Status = 0;
                        s.Estimation_date = SelectedEstimationHeader.Estimation_date;
                        s.InvP_mode_id = SharedData.Instance.ActiveEstimationModeId;
                        s.Customer_id = SelectedEstimationHeader.Customer_id;
                        s.Estimation_header_id = SelectedEstimationHeader.Estimation_header_id;
                        // Unit_cost is recomputed from the row itself, Ex_VAT when prices include
                        // tax and sell_price otherwise, replacing what
                        // RefreshEstimationDetailsItem set.
                        s.Unit_cost = DefaultSettings.Price_Includes_Tax ? s.Ex_VAT : s.sell_price;
                    });

                    // Only rows with an item get defaults: unit 1 when unset, and the header's
                    // location, or location 1, when the row has none. Blank rows go through
                    // unchanged.
                    foreach (var itm in SelectedEstimationHeader.Details.Where(s => s.Item_id > 0))
                    {
                        if (itm.Unit_id == 0)
                        {
                            itm.Unit_id = 1;
                        }

                        if (itm.Location_id == 0)
                        {
                            if (SelectedEstimationHeader.Location_id > 0)
                            {
                                itm.Location_id = SelectedEstimationHeader.Location_id;
                            }
                            else
                            {
                                itm.Location_id = 1;
                            }
                        }
                    }

                    // A cash-ledger customer with no cash id yet is saved as a customer master
                    // when CompareDepartment reports its data differs from the stored entry, and
                    // the id that save returns becomes the header's Cash_Cust_Id.
                    if (SelectedCustomer.ledger_id == SharedData.Instance.CashCustomerLedgerId)
                    {
                        if ((SelectedEstimationHeader.Cash_Cust_Id ?? 0) == 0 && CompareDepartment(SelectedCustomer))
                        {
                            var cashCustomer = new Customer_Master().FromHeads(SelectedCustomer);
                            SelectedEstimationHeader.Cash_Cust_Id =
                                ViewModelFactory.GetCustomerMasterViewModel().SaveCustomerMaster(1, cashCustomer);
                        }
                    }

                    // PropertyInsertCommands is passed empty; the edit commands go in the second
                    // argument.
                    RepositoryServiceRouter.Instance.SaveEstimation(IsEdit,
                        _StringBuilderItemsToUpdate.ToString(),
                        SelectedEstimationHeader, PropertyInsertCommands.ToString());
                }
                catch (Exception ex)
                {
                    // The failure is logged and thrown again, so the sync entry and printing below
                    // are skipped.
                    Utility.Instance.LogAccess(logger, ex, Utility.Instance.GetExceptionDetails(ex));
                    throw ex;
                }

                // Queued after the repository save, using the header's id and date as they are at
                // this point.
                SyncService.Instance.QueueSync(SelectedEstimationHeader.Estimation_header_id.ToString(),
                    SelectedEstimationHeader.Estimation_date,
                    SyncModule.Estimation, SyncOperations.Save, "");

                // PrintItems logs its own failures and does not throw them, so a printer error
                // does not fail a save that has already been written.
                PrintItems(WorkOrderSettings.Printer_name);
            }

            // Delete path: three keyed commands and a fourth built from the default payment type
            // and the mode id run as one batch, and the same text goes into the delete sync entry.
            if (saveType == 2 && EstimationDetails != null)
            {
                try
                {
                    StringBuilder _StringBuilder = new StringBuilder();

                    _StringBuilder.Append(string.Concat(
                        ResourceTable.GetString(110117),
                        SharedData.Instance.ActiveEstimationModeId.ToString(),
                        ResourceTable.GetString(110101),
                        SelectedEstimationHeader.Estimation_header_id.ToString(),
                        ResourceTable.GetString(110181),
                        InvPlusDbHelper.Instance.DatabaseName,
                        ResourceTable.GetString(110191),
                        InvPlusDbHelper.Instance.DatabaseName,
                        ResourceTable.GetString(110197),
                        Library.Utility.Instance.GetSqlDate(SelectedEstimationHeader.Estimation_date),
                        ResourceTable.GetString(110203)));
                    _StringBuilder.Append(string.Concat(
                        ResourceTable.GetString(110207),
                        SharedData.Instance.ActiveEstimationModeId.ToString(),
                        ResourceTable.GetString(110101),
                        SelectedEstimationHeader.Estimation_header_id.ToString(),
                        ResourceTable.GetString(110181),
                        InvPlusDbHelper.Instance.DatabaseName,
                        ResourceTable.GetString(110191),
                        InvPlusDbHelper.Instance.DatabaseName,
                        ResourceTable.GetString(110197),
                        Library.Utility.Instance.GetSqlDate(SelectedEstimationHeader.Estimation_date),
                        ResourceTable.GetString(110203)));
                    _StringBuilder.Append(string.Concat(
                        ResourceTable.GetString(109924),
                        SharedData.Instance.ActiveEstimationModeId.ToString(),
                        ResourceTable.GetString(109910),
                        SelectedEstimationHeader.Estimation_header_id.ToString(),
                        ResourceTable.GetString(110181),
                        InvPlusDbHelper.Instance.DatabaseName,
                        ResourceTable.GetString(110191),
                        InvPlusDbHelper.Instance.DatabaseName,
                        ResourceTable.GetString(110197),
                        Library.Utility.Instance.GetSqlDate(SelectedEstimationHeader.Estimation_date),
                        ResourceTable.GetString(110203)));
                    _StringBuilder.Append(string.Concat(
                        ResourceTable.GetString(110334),
                        WorkOrderSettings.Default_Payment_type.ToString(),
                        ResourceTable.GetString(109846),
                        SharedData.Instance.ActiveEstimationModeId.ToString(),
                        ResourceTable.GetString(109926)));

                    RepositoryServiceRouter.Instance.Execute(_StringBuilder.ToString());

                    SyncService.Instance.QueueSync(SelectedEstimationHeader.Estimation_header_id.ToString(),
                        SelectedEstimationHeader.Estimation_date,
                        SyncModule.Estimation, SyncOperations.Delete, _StringBuilder.ToString());
                }
                catch (Exception ex)
                {
                    Utility.Instance.LogAccess(logger, ex, Utility.Instance.GetExceptionDetails(ex));
                    throw ex;
                }
            }

            // Clears the screen and then reruns onLoad, so the settings row and the header are
            // rebuilt after every save or delete.
            if (screenRefreshRequired)
            {
                ClearScreen();
                onLoad();
            }

            logger.Info("Save() || END");
        }


        /// <summary>
        /// Sets Amount to quantity times price minus discount. For a tax-inclusive row it first
        /// strips the tax: CGST 9 and SGST 9 on 1180 give a rate of 18, and 1180 / 118 * 100 = 1000
        /// becomes the base, so CGST and SGST each come to 90. Every tax amount is rounded away
        /// from zero to the company's decimal places, so 12.345 becomes 12.35 with two places.
        /// </summary>
        public void CalculateItemAmount(Estimation_details selectedItm)
        {
            int decimals = SharedData.Instance.CompanyInfo.Decimal_Places;

            selectedItm.Amount = (selectedItm.Quantity ?? 0) * (selectedItm.sell_price ?? 0) - (selectedItm.Discount_Amount ?? 0);

            decimal amount = selectedItm.Amount ?? 0;
            decimal taxRate = 0;

            if (selectedItm.Tax_Inclusive)
            {
                if ((selectedItm.CGST_Percentage ?? 0) > 0)
                {
                    taxRate = selectedItm.CGST_Percentage ?? 0;
                }
                if ((selectedItm.SGST_Percentage ?? 0) > 0)
                {
                    taxRate = taxRate + (selectedItm.SGST_Percentage ?? 0);
                }

                // When IGST applies and is not compound, equal CGST and SGST percentages are
                // dropped from the combined rate before IGST is added; for example, 9 + 9 with
                // IGST 18 gives 18 rather than 36.
                if (selectedItm.IGST_Compound ||
                    (SelectedCustomer != null && SelectedCustomer.Is_Interstate && (selectedItm.IGST_Percentage ?? 0) > 0))
                {
                    if (!selectedItm.IGST_Compound &&
                        (selectedItm.CGST_Percentage ?? 0) == (selectedItm.SGST_Percentage ?? 0))
                    {
                        taxRate = 0;
                    }
                    taxRate = taxRate + (selectedItm.IGST_Percentage ?? 0);
                }

                if ((selectedItm.Cess_Percentage ?? 0) > 0)
                {
                    taxRate = taxRate + (selectedItm.Cess_Percentage ?? 0);
                }

                // Only the amount used as the tax base is reduced; the row's Amount itself still
                // includes the tax.
                amount = amount / (100 + taxRate) * 100;
            }

            selectedItm.CGST_Amount = Math.Round(amount * (selectedItm.CGST_Percentage ?? 0) / 100, decimals, MidpointRounding.AwayFromZero);

            if ((selectedItm.SGST_Percentage ?? 0) > 0)
            {
                decimal sgstBase = amount;
                // Compound SGST is charged on the base plus CGST: on 1000 with CGST 9, that is
                // 1090 * 9% = 98.10.
                if (selectedItm.SGST_Compound)
                {
                    sgstBase = sgstBase + (selectedItm.CGST_Amount ?? 0);
                }
                selectedItm.SGST_Amount = Math.Round(sgstBase * (selectedItm.SGST_Percentage ?? 0) / 100, decimals, MidpointRounding.AwayFromZero);
            }

            // Interstate or compound IGST. Plain interstate IGST zeroes the CGST and SGST
            // percentages and amounts on the row, while compound IGST is charged on the base plus
            // both of those amounts. Otherwise IGST is set to 0.
            if (selectedItm.IGST_Compound ||
                (SelectedCustomer.Is_Interstate && (selectedItm.IGST_Percentage ?? 0) > 0))
            {
                decimal igstBase = amount;
                if (!selectedItm.IGST_Compound)
                {
                    selectedItm.CGST_Percentage = 0;
                    selectedItm.CGST_Amount = 0;
                    selectedItm.SGST_Percentage = 0;
                    selectedItm.SGST_Amount = 0;
                }
                else
                {
                    igstBase = igstBase + (selectedItm.CGST_Amount ?? 0) + (selectedItm.SGST_Amount ?? 0);
                }
                selectedItm.IGST_Amount = Math.Round(igstBase * (selectedItm.IGST_Percentage ?? 0) / 100, decimals, MidpointRounding.AwayFromZero);
            }
            else
            {
                selectedItm.IGST_Amount = 0;
            }

            if ((selectedItm.Cess_Percentage ?? 0) + (selectedItm.Cess_Per_Qty ?? 0) > 0)
            {
                decimal cessBase = amount;
                // Cess is compounded on top of the other taxes only for exclusive rows; an
                // inclusive row's cess uses the stripped base alone.
                if (selectedItm.Cess_Compound && !selectedItm.Tax_Inclusive)
                {
                    cessBase = cessBase + (selectedItm.CGST_Amount ?? 0) + (selectedItm.SGST_Amount ?? 0) + (selectedItm.IGST_Amount ?? 0);
                }

                if ((selectedItm.Cess_Percentage ?? 0) > 0)
                {
                    selectedItm.Cess_Amount = Math.Round(cessBase * (selectedItm.Cess_Percentage ?? 0) / 100, decimals, MidpointRounding.AwayFromZero);
                }

                if ((selectedItm.Cess_Per_Qty ?? 0) > 0)
                {
                    // Per-quantity cess is quantity times the fixed rate; for example, 3 units at
                    // 1.50 give 4.50.
                    selectedItm.Cess_Qty_Amount = Math.Round((selectedItm.Quantity ?? 0) * (selectedItm.Cess_Per_Qty ?? 0), decimals, MidpointRounding.AwayFromZero);
                }
            }

            selectedItm.Unit_name = Library.Utility.Instance.GetUnitTypeName(selectedItm.Unit_id);
        }

        /// <summary>
        /// Builds the net amount from the rows. Inclusive rows already hold their tax inside
        /// Amount, so only exclusive tax is added. For example, an inclusive row of 1180 with tax
        /// 180 and an exclusive row of 500 with tax 90 give a total of 1680, tax of 270 and a base
        /// of 1770; with additional charges of 30 and a less amount of 0.5, the net is 1799.5.
        /// </summary>
        public void CalculateTotalAmount()
        {
            TotalAmount = EstimationDetails.Sum(s => s.Amount ?? 0);
            TotalTax = EstimationDetails.Sum(s => s.Tax_amount);
            decimal inclusiveTax = EstimationDetails.Where(s => s.Tax_Inclusive).Sum(s => s.Tax_amount);

            decimal amount = TotalAmount + (TotalTax - inclusiveTax);
            TotalDiscount = EstimationDetails.Sum(s => s.Discount_Amount ?? 0);

            SelectedEstimationHeader.Net_Amount = amount
                + (SelectedEstimationHeader.Additional_Charges ?? 0)
                - (SelectedEstimationHeader.Less_Amount ?? 0);

            RaisePropertyChanged(ResourceTable.GetString(109961));
            RaisePropertyChanged(ResourceTable.GetString(110048));
            RaisePropertyChanged(ResourceTable.GetString(110066));
            RaisePropertyChanged(ResourceTable.GetString(109954));
        }


        /// <summary>
        /// Renames an estimation in two commands, one Execute call. The old number is trimmed and
        /// the new one is not, and both have single quotes doubled, so A'1 becomes A''1.
        /// </summary>
        public void RenameEstimationNo(long Head_Id, string oldEstimationNo, string newEstimationNo)
        {
            StringBuilder _StringBuilder = new StringBuilder();

            try
            {
                _StringBuilder.Append(string.Concat(
                    ResourceTable.GetString(110078),
                    (newEstimationNo ?? "").Replace("'", "''"),
                    ResourceTable.GetString(109600),
                    SharedData.Instance.ActiveEstimationModeId.ToString(),
                    ResourceTable.GetString(109622),
                    (oldEstimationNo ?? "").Trim().Replace("'", "''"),
                    ResourceTable.GetString(109574),
                    Head_Id.ToString(),
                    ResourceTable.GetString(109584)));
                _StringBuilder.Append(string.Concat(
                    ResourceTable.GetString(109590),
                    (newEstimationNo ?? "").Replace("'", "''"),
                    ResourceTable.GetString(109600),
                    SharedData.Instance.ActiveEstimationModeId.ToString(),
                    ResourceTable.GetString(109622),
                    (oldEstimationNo ?? "").Trim().Replace("'", "''"),
                    ResourceTable.GetString(109574),
                    Head_Id.ToString(),
                    ResourceTable.GetString(109584)));
                RepositoryServiceRouter.Instance.Execute(_StringBuilder.ToString());
            }
            catch (Exception ex)
            {
                Utility.Instance.LogAccess(logger, ex, Utility.Instance.GetExceptionDetails(ex));
                throw ex;
            }
        }

        /// <summary>
        /// Writes the in-memory WorkOrderSettings, including any flags changed on it, and logs and
        /// throws again on failure.
        /// </summary>
        public void SaveEstimationDefaults()
        {
            try
            {
                RepositoryServiceRouter.Instance.SaveWorkOrder_Settings(WorkOrderSettings);
            }
            catch (Exception ex)
            {
                Utility.Instance.LogAccess(logger, ex, Utility.Instance.GetExceptionDetails(ex));
                throw ex;
            }
        }

        /// <summary>
        /// Runs the summary search for the active mode with the caller's condition, or an empty
        /// one, and keeps the first rows up to the number that limit.Int() yields; Take returns
        /// nothing for a value of zero or less. Rows with a positive customer id then get their
        /// name from the customer master, one lookup per row, and the name is null when the
        /// customer is not found.
        /// </summary>
        public List<InvoiceSummaryReport> SearchEstimations(string condition, string limit)
        {
            List<InvoiceSummaryReport> data = new List<InvoiceSummaryReport>();

            data = RepositoryServiceRouter.Instance.GetInvoiceSummaryReport(string.Concat(
                "InvP_Mode_Id=",
                SharedData.Instance.ActiveEstimationModeId.ToString(),
                ",SearchCondition = ",
                condition ?? "",
                ResourceTable.GetString(109492))).
                Take(limit.Int()).
                ToList();

            foreach (var itm in data)
            {
                if ((itm.Customer_Id ?? 0) > 0)
                {
                    InventoryPlus.Service.IBusinessDataService targetBusines;
                    targetBusines = InventoryPlus.Service.ServiceFactory.BusinessData;
                    var customer = targetBusines.GetCustomerMasterById(itm.Customer_Id ?? 0);
                    itm.Customer_name = (customer == null) ? null : customer.Name;
                }
            }

            return data;
        }

        /// <summary>
        /// Prints only when Print_Invoice is set. With preview on, it shows the built document in a
        /// modal preview dialog. Without preview, it prints once to the resolved printer, and for a
        /// registered copy with more than one copy requested it prints a second watermarked job.
        /// Failures are logged and not thrown.
        /// </summary>
        private void PrintItems(string Estimation_printer_name)
        {
            logger.Info("PrintItems()");

            try
            {
                if (WorkOrderSettings.Print_Invoice)
                {
                    var bills = getBillDetails();
                    // The data source is rebuilt from the current rows on every call, so the
                    // report always shows the estimation as it stands now.
                    report.DataSource = bills;

                    if (WorkOrderSettings.Preview_Before_Print)
                    {
                        InventoryPlus.Views.DxPreview obj = InventoryPlus.Views.DxPreview.GetInstance();
                        report.CreateDocument();
                        obj.PreviewControl.DocumentSource = report;
                        obj.ShowDialogBox = true;
                        obj.ShowDialog();
                    }
                    else
                    {
                        report.ShowPrintMarginsWarning = false;
                        report.CreateDocument();
                        report.Print(Library.Utility.Instance.GetDefaultPrinter(Estimation_printer_name));

                        if (Library.Utility.Instance.IsRegistered && Print_Copies > 1)
                        {
                            // Attached before CreateDocument so the rebuilt document carries the
                            // watermark. Both handlers are removed in the finally block, so later
                            // prints go out without a watermark and with the printer's own copy
                            // count.
                            report.BeforePrint += ApplyCopyWatermark;
                            report.ShowPrintMarginsWarning = false;
                            PrintDocumentEventHandler setCopies = (object o, PrintDocumentEventArgs i) =>
                            {
                                // Copies for the second job are one fewer, because the first print
                                // has already produced one copy.
                                i.PrintDocument.PrinterSettings.Copies = Convert.ToInt16(Print_Copies - 1);
                            };
                            try
                            {
                                report.CreateDocument();
                                report.ShowPrintMarginsWarning = false;
                                report.PrintingSystem.StartPrint += setCopies;
                                report.Print(Library.Utility.Instance.GetDefaultPrinter(Estimation_printer_name));
                            }
                            finally
                            {
                                report.BeforePrint -= ApplyCopyWatermark;
                                report.PrintingSystem.StartPrint -= setCopies;
                            }
                        }
                    }
                }
            }
            catch (Exception ex)
            {
                Utility.Instance.LogAccess(logger, ex, Utility.Instance.GetExceptionDetails(ex));
            }

            logger.Info("PrintItems() || END");
        }

        /// <summary>
        /// Adds the copy watermark text, read from a resource string, to the printing system of the
        /// report that raised BeforePrint, using the current invoice template.
        /// </summary>
        private void ApplyCopyWatermark(object sender, EventArgs e)
        {
            Library.Utility.Instance.ApplyWatermark(((XtraReport)sender).PrintingSystem,
                WorkOrderSettings.Invoice_template, ResourceTable.GetString(109093));
        }

        /// <summary>
        /// Flattens the estimation into one print row per detail row, repeating the header,
        /// customer and company fields on each so the report layout can group them. Location and
        /// broker names become empty when not found, Print_Status is false only for the cash
        /// ledger, the amount in words comes from Net_Amount with null treated as 0, and Round_Off
        /// is always 0. Each row must have selectedItem set.
        /// </summary>
        public List<PrintSales_Bill> getBillDetails()
        {
            var locName = LocationsColl.Where(s => s.Location_id == SelectedEstimationHeader.Location_id).Select(s => s.Location_name).DefaultIfEmpty("").FirstOrDefault();
            var BroName = BrokerColl.Where(s => s.brokerage_id == SelectedEstimationHeader.Brokerage_id).Select(s => s.brokerage_Name).DefaultIfEmpty("").FirstOrDefault();

            bool printStatus = (SelectedCustomer.ledger_id == SharedData.Instance.CashCustomerLedgerId) == false;

            var company = SharedData.Instance.CompanyInfo;

            string amountInWords = string.Concat(company.Currency_Name, ResourceTable.GetString(109550),
                NumberToWordsConverter.DecimalToCurrencyWords(SelectedEstimationHeader.Net_Amount.GetValueOrDefault()));

            decimal? inclusiveTax = EstimationDetails.Where(s => s.Tax_Inclusive).Sum(s => s.Tax_amount);

            var bills = new List<PrintSales_Bill>();
            decimal roundOff = 0;

            foreach (var selectedInv in EstimationDetails)
            {
                // Two decimals is the fallback when the item's unit is not found in the shared
                // unit list.
                float? unitDecimals = 2;
                string unitName = "";
                var selectedItem = selectedInv.selectedItem;

                // The unit is looked up from the item master's Unit_id, not from the row's own
                // Unit_id.
                var unit = SharedData.Instance.UnitTypes.Where(s => s.Unit_type_id == selectedItem.Unit_id).FirstOrDefault();
                if (unit != null)
                {
                    unitName = unit.Unit_name;
                    unitDecimals = unit.Decimal_places;
                }

                PrintSales_Bill bill = new PrintSales_Bill();

                bill.Estimation_header_id = SelectedEstimationHeader.Estimation_header_id;
                bill.Date = SelectedEstimationHeader.Estimation_date;
                bill.invoice_number = SelectedEstimationHeader.Name;
                bill.Item_Name = selectedItem.item_name;
                // A null item category prints as category 1, while the category name falls back to
                // empty.
                bill.Item_category_id = selectedItem.Item_category_id ?? 1;
                bill.Item_category_Name = CategoryColl.Where(s => s.item_category_id == selectedItem.Item_category_id)
                    .Select(s => s.name).DefaultIfEmpty("").FirstOrDefault();
                bill.UOM = unitName;
                bill.UOM_Decimals = unitDecimals;
                bill.Item_Batch_No = selectedInv.Batch;
                bill.item_discount = selectedInv.Discount_Amount;
                bill.Qty = selectedInv.Quantity ?? 0;
                bill.Rate = selectedInv.sell_price ?? 0;
                // For inclusive rows this prints the amount without tax, for example 1180 minus
                // 180 gives 1000; exclusive rows print Amount unchanged.
                bill.item_TaxWithdAmt = selectedInv.Tax_Inclusive ? selectedInv.Amount - selectedInv.Tax_amount : selectedInv.Amount;
                bill.Total_Amt = selectedInv.Amount ?? 0;
                bill.CGST_Amount = selectedInv.CGST_Amount ?? 0;
                bill.CGST_Percentage = selectedInv.CGST_Percentage ?? 0;
                bill.SGST_Amount = selectedInv.SGST_Amount ?? 0;
                bill.SGST_Percentage = selectedInv.SGST_Percentage ?? 0;
                bill.SGST_Compound = selectedInv.SGST_Compound;
                bill.IGST_Amount = selectedInv.IGST_Amount ?? 0;
                bill.IGST_Percentage = selectedInv.IGST_Percentage ?? 0;
                bill.IGST_Compound = selectedInv.IGST_Compound;
                bill.Cess_Amount = selectedInv.Cess_Amount ?? 0;
                bill.Cess_Percentage = selectedInv.Cess_Percentage ?? 0;
                bill.Cess_Per_Qty = selectedInv.Cess_Per_Qty ?? 0;
                bill.Cess_Qty_Amount = selectedInv.Cess_Qty_Amount ?? 0;
                bill.Cess_Compound = selectedInv.Cess_Compound;
                bill.tax_amount = selectedInv.Tax_amount;
                bill.Ex_VAT = selectedInv.Ex_VAT;
                bill.Additional_Charges = SelectedEstimationHeader.Additional_Charges;
                bill.Less_Amount = SelectedEstimationHeader.Less_Amount;
                bill.Item_Code = selectedItem.Item_Code;
                bill.HSN_Code = selectedItem.HSN_Code;
                bill.Item_Description = selectedItem.Item_Description;
                bill.Item_Unit_Name = selectedItem.Item_unit.Unit_name;
                bill.Item_Barcode = selectedItem.Item_Barcode;
                bill.Net_Amount = SelectedEstimationHeader.Net_Amount;
                bill.Amount_In_Words = amountInWords;

                bill.Customer_name = SelectedCustomer.Name;
                bill.Customer_Address1 = SelectedCustomer.Address1;
                bill.Customer_Address2 = SelectedCustomer.Address2;
                bill.Customer_Address3 = SelectedCustomer.Address3;
                bill.Customer_City = SelectedCustomer.City;
                bill.Customer_State = SelectedCustomer.State;
                bill.Customer_Country = SelectedCustomer.Country;
                bill.Customer_Pincode = SelectedCustomer.Pincode;
                bill.Customer_Phone = SelectedCustomer.Phone;
                bill.Customer_Mobile = SelectedCustomer.Mobile;
                bill.Customer_email = SelectedCustomer.e_mail;
                bill.Customer_GST_NO = SelectedCustomer.GST_Number;
                bill.Customer_PAN_NO = SelectedCustomer.PAN_Number;
                bill.Customer_State_Code = SelectedCustomer.State_Code;
                bill.Customer_Contact_Person = SelectedCustomer.Contact_Person;
                bill.Customer_Fax = SelectedCustomer.Fax;
                bill.Customer_Memo = SelectedCustomer.memo;
                bill.Customer_Ship_Address1 = SelectedCustomer.Ship_Address1;
                bill.Customer_Ship_Address2 = SelectedCustomer.Ship_Address2;
                bill.Customer_Ship_City = SelectedCustomer.Ship_City;
                bill.Customer_Ship_State = SelectedCustomer.Ship_State;
                bill.Customer_Ship_Pincode = SelectedCustomer.Ship_Pincode;
                bill.Customer_Income_Tax_NO = SelectedCustomer.Income_Tax_NO;

                bill.Tax_Inclusive = selectedInv.Tax_Inclusive;
                // The same inclusive-tax total, summed once before the loop, goes on every print
                // row.
                bill.Inclusive_Tax_Total = inclusiveTax;

                bill.Serial_No = selectedInv.Serial_No;
                bill.Comments = selectedInv.Comments;
                bill.Warranty = selectedInv.Warranty;
                bill.Remarks = selectedInv.Remarks;
                bill.Description = selectedInv.Description;
                bill.Model_No = selectedInv.Model_No;
                bill.Color = selectedInv.Color;
                bill.Size = selectedInv.Size;
                bill.Free_Qty = selectedInv.Free_Qty;
                bill.Item_Text = selectedInv.Item_Text;

                bill.Item_Size = selectedItem.Item_Size;
                bill.Item_Color = selectedItem.Item_Color;
                bill.Item_Model = selectedItem.Item_Model;
                bill.Item_Weight = selectedItem.Item_Weight;
                bill.Item_Warranty = selectedItem.Item_Warranty;

                bill.Notes = SelectedEstimationHeader.Notes;
                bill.Reference_No = SelectedEstimationHeader.Reference_No;
                bill.Delivery_Terms = SelectedEstimationHeader.Delivery_Terms;
                bill.Payment_Terms = SelectedEstimationHeader.Payment_Terms;
                bill.Valid_Till = SelectedEstimationHeader.Valid_Till;

                bill.Item_Name_Local = selectedItem.Item_Name_Local;
                bill.Item_Specification = selectedItem.Item_Specification;
                bill.Item_Origin = selectedItem.Item_Origin;
                bill.Item_Packing = selectedItem.Item_Packing;
                bill.Item_Part_No = selectedItem.Item_Part_No;
                bill.Item_Image = selectedItem.Item_Image;

                bill.Company_Name = company.Name;
                bill.Company_Address1 = company.Address1;
                bill.Company_Address2 = company.Address2;
                bill.Company_City = company.City;
                bill.Company_Phone = company.Phone;
                bill.Company_State = company.State;
                bill.Company_GST_NO = company.GST_No;
                bill.Company_Email = company.Email;
                bill.Company_Website = company.Website;
                bill.Company_Pincode = company.Pincode;
                bill.Company_Country = company.Country;
                bill.Company_Logo = company.Logo;
                bill.Company_Bank_Details = company.Bank_Details;
                bill.Company_Terms = company.Terms;
                bill.Company_Contact_No = company.Phone;

                bill.Round_Off = roundOff;
                bill.Print_Status = printStatus;
                bill.Currency_Symbol = company.Currency_Symbol;
                bill.Store_name = locName;
                bill.Associate_code = BroName;
                bill.Item = selectedItem;
                bill.Service_Schedule = selectedInv.ServiceScheduleRow;

                bills.Add(bill);
            }

            return bills;
        }

        /// <summary>
        /// Returns false for a null customer or when the customer list is null. Otherwise it finds
        /// the stored customer with the same id, which may be null, and lets IsHeadDataChanged
        /// decide; Save uses the result to decide whether to store a cash customer.
        /// </summary>
        private bool CompareDepartment(Heads NewData)
        {
            if (NewData == null)
            {
                return false;
            }

            if (ViewModelFactory.GetCustomerMasterViewModel().CustomerColl == null)
            {
                return false;
            }

            Heads selectedItem = ViewModelFactory.GetCustomerMasterViewModel().
                CustomerColl.Where(s => s.id == NewData.id).FirstOrDefault();

            return Library.Utility.Instance.IsHeadDataChanged(selectedItem, NewData);
        }

        /// <summary>
        /// Reloads the report from the current template and builds an empty document into the
        /// shared preview control without opening it. The report built here is the one that
        /// PrintItems uses afterwards. Errors are logged and thrown again.
        /// </summary>
        public void BuildReportLayout()
        {
            try
            {
                rawStream = Library.Utility.Instance.GetReportStream(WorkOrderSettings.Invoice_template);
                report = Library.Utility.Instance.CreateReportForPrint(WorkOrderSettings.Invoice_template);
                report.LoadLayout(rawStream);
                var bills = new List<PrintSales_Bill>();
                report.DataSource = bills;
                InventoryPlus.Views.DxPreview obj = InventoryPlus.Views.DxPreview.GetInstance();
                report.CreateDocument();
                obj.PreviewControl.DocumentSource = report;
            }
            catch (Exception ex)
            {
                logger.Error(ex);
                throw ex;
            }
        }

        /// <summary>
        /// Saves and prints an estimation that arrives as an object with a SelectedEstimationHeader
        /// member. It loads caches if needed, copies shared caches from the factory instance, fills
        /// defaults, rebuilds the rows from lines that have an item and a positive quantity, saves
        /// without printing or clearing, and then prints on each distinct category printer. It
        /// returns true both when there are no lines and after printing.
        /// </summary>
        public bool SaveEstimationPluginInfo(object parm)
        {
            if (LocationsColl == null)
            {
                loadOneTime();
            }

            IsEdit = true;

            logger.Info("SaveEstimationPluginInfo()");
            // Read through dynamic, so a parameter without this member fails at run time.
            SelectedEstimationHeader = (Estimation_header)((dynamic)parm).SelectedEstimationHeader;

            List<Item_Category> Category = new List<Item_Category>();

            var factoryViewModel = ViewModelFactory.GetEstimationViewModel();
            PriceInformationsColl = factoryViewModel.PriceInformationsColl;
            InvoiceTemplateColl = factoryViewModel.InvoiceTemplateColl;
            BrokerColl = factoryViewModel.BrokerColl;
            WorkOrderSettings = factoryViewModel.WorkOrderSettings;
            TaxInformationsColl = factoryViewModel.TaxInformationsColl;
            CategoryColl = factoryViewModel.CategoryColl;

            // A header without a customer falls back to customer id 1.
            if (SelectedEstimationHeader.Customer_id == 0)
            {
                SelectedEstimationHeader.Customer_id = 1;
            }
            SelectedCustomer = ViewModelFactory.GetCustomerMasterViewModel().CustomerColl.Where(s => s.id == SelectedEstimationHeader.Customer_id).FirstOrDefault();

            // A header id of 0 means a new estimation: it gets the current time, store 1 and the
            // active mode, and IsEdit is turned back off.
            if (SelectedEstimationHeader.Estimation_header_id == 0)
            {
                IsEdit = false;
                SelectedEstimationHeader.Estimation_date = DateTime.Now;
                SelectedEstimationHeader.Store_id = 1;
                SelectedEstimationHeader.InvP_mode_id = SharedData.Instance.ActiveEstimationModeId;
            }

            // When no broker is set, the header's location can supply one through its
            // Default_Expense_Head, which must be numeric text for the conversion to succeed.
            if ((SelectedEstimationHeader.Brokerage_id ?? 0) == 0)
            {
                var defLocation = ServiceFactory.MasterData.GetLocations(false).Where(s => s.Location_id == SelectedEstimationHeader.Location_id).FirstOrDefault();
                if (defLocation != null)
                {
                    if (!string.IsNullOrEmpty(defLocation.Default_Expense_Head))
                    {
                        SelectedEstimationHeader.Brokerage_id = Convert.ToInt64(defLocation.Default_Expense_Head);
                    }
                }
            }

            SelectedEstimationHeader.Details.ForEach(s =>
            {
                s.InvP_mode_id = SharedData.Instance.ActiveEstimationModeId;
                s.Customer_id = SelectedEstimationHeader.Customer_id;
                s.Estimation_header_id = SelectedEstimationHeader.Estimation_header_id;
                s.Estimation_date = SelectedEstimationHeader.Estimation_date;
            });

            EstimationDetails = new ObservableCollection<Estimation_details>();

            // Lines without an item or with no positive quantity stay out of EstimationDetails,
            // and because Save replaces the header's Details with EstimationDetails, they are not
            // saved.
            foreach (var itm in SelectedEstimationHeader.Details)
            {
                if (itm.Item_id > 0 && itm.Quantity > 0)
                {
                    decimal sellPrice = itm.sell_price ?? 0;
                    EstimationDetails.Add(itm);
                    // Pointing SelectedIndex at the new row also enables the delete button.
                    SelectedIndex = EstimationDetails.IndexOf(itm);
                    RefreshEstimationDetailsItem(itm, itm.Item_id, true);
                    var selectedRow = EstimationDetails.ElementAt(SelectedIndex);

                    // A positive incoming price wins over the one set by the forced refresh; for
                    // example, an incoming 250 is restored after the refresh set the item's 300.
                    if (sellPrice > 0)
                    {
                        itm.sell_price = sellPrice;
                    }

                    // Incoming lines with a positive Sync_Status are marked as changed.
                    if (((dynamic)itm).Sync_Status > 0)
                    {
                        selectedRow.ItemRowChanged = true;
                    }

                    CalculateItemAmount(selectedRow);

                    // Picks the first category that has a printer and whose id matches the item's
                    // category, scanning all items for that id and using 1 when the item is not
                    // found. Without a match, the first category in the list is used.
                    var seleCategory = CategoryColl.Where(s =>
                    {
                        if (!string.IsNullOrEmpty(s.Printer_name))
                        {
                            return s.item_category_id == ServiceFactory.Inventory.GetAllItems(false)
                                .Where(sc => sc.item_id == itm.Item_id)
                                .Select(sitm => sitm.Item_category_id)
                                .DefaultIfEmpty(1).First();
                        }
                        return false;
                    }).FirstOrDefault();

                    if (seleCategory == null)
                    {
                        seleCategory = CategoryColl.FirstOrDefault();
                    }

                    if (seleCategory != null)
                    {
                        // Keeps one category per printer name, the first one met, and never keeps
                        // a category with no printer, so each category below prints to a named
                        // printer.
                        if (Category.Count(s => s.Printer_name == seleCategory.Printer_name) == 0 &&
                            !string.IsNullOrEmpty(seleCategory.Printer_name))
                        {
                            Category.Add(seleCategory);
                        }
                    }
                }
            }

            // Checks the incoming line list, not the filtered rows, so a header whose lines were
            // all filtered out still goes on to be saved.
            if (SelectedEstimationHeader.Details.Count <= 0)
            {
                return true;
            }

            CalculateTotalAmount();

            bool previewBeforePrint = WorkOrderSettings.Preview_Before_Print;
            bool printInvoice = WorkOrderSettings.Print_Invoice;
            // Both print flags are switched off so that Save's own PrintItems does nothing, and
            // they are restored in memory afterwards.
            WorkOrderSettings.Preview_Before_Print = false;
            WorkOrderSettings.Print_Invoice = false;
            Save(1, false);
            WorkOrderSettings.Preview_Before_Print = previewBeforePrint;
            WorkOrderSettings.Print_Invoice = printInvoice;

            // When editing, rows that are not mandatory and have no Item_Text are dropped after
            // the save, so they are only left out of the printouts.
            if (IsEdit)
            {
                foreach (var row in EstimationDetails.ToList())
                {
                    if (!row.Is_Mandatory && string.IsNullOrEmpty(row.Item_Text))
                    {
                        EstimationDetails.Remove(row);
                    }
                }
            }

            foreach (var itm in Category)
            {
                if (EstimationDetails.Count() > 0)
                {
                    var bills = getBillDetails();
                    // For the matching print type, each printer gets only its own category's rows;
                    // otherwise it gets every row.
                    if (!string.IsNullOrEmpty(itm.Print_Type))
                    {
                        if (itm.Print_Type.Trim() == ResourceTable.GetString(109090))
                        {
                            bills.RemoveAll(rm => rm.Item_category_id != itm.item_category_id);
                        }
                    }

                    string printerName = "";
                    // Uses the shared invoice report unless the category names a different
                    // template, in which case that template is loaded into a separate report.
                    XtraReport categoryReport = report;

                    if (!string.IsNullOrEmpty(itm.Printer_name))
                    {
                        printerName = itm.Printer_name;
                    }

                    if (!string.IsNullOrEmpty(itm.Template_id))
                    {
                        if (WorkOrderSettings.Invoice_template.ToString() != itm.Template_id)
                        {
                            var categoryStream = Library.Utility.Instance.GetReportStream(Convert.ToInt64(itm.Template_id));
                            categoryReport = Library.Utility.Instance.CreateReportForPrint(Convert.ToInt64(itm.Template_id));
                            categoryReport.LoadLayout(categoryStream);
                        }
                    }

                    categoryReport.DataSource = bills;
                    categoryReport.ShowPrintMarginsWarning = false;
                    categoryReport.CreateDocument();
                    categoryReport.Print(printerName);
                }
            }

            return true;
        }

        /// <summary>
        /// Applies the percentage only to rows whose discount is null or zero, recording it on
        /// those rows; rows that already have a discount keep it. Every row is then recalculated,
        /// followed by the totals.
        /// </summary>
        public void UpdateDiscountPercentage(decimal DiscountPercentage)
        {
            foreach (var itm in EstimationDetails)
            {
                if ((itm.Discount_Amount ?? 0) == 0)
                {
                    CalculateDiscountPercentage(DiscountPercentage, itm);
                    itm.Discount_percentage = DiscountPercentage;
                }

                CalculateItemAmount(itm);
            }

            CalculateTotalAmount();
        }

        /// <summary>
        /// Discount is price times quantity times percentage over 100, rounded away from zero to
        /// the company's decimals; for example, 250 times 4 at 10 gives 100, and 10 times 1 at
        /// 12.345 gives 1.2345, which becomes 1.23.
        /// </summary>
        public void CalculateDiscountPercentage(decimal DiscountPercentage, Estimation_details itm)
        {
            itm.Discount_Amount = Math.Round((itm.sell_price ?? 0) * (itm.Quantity ?? 0) * DiscountPercentage / 100,
                SharedData.Instance.CompanyInfo.Decimal_Places, MidpointRounding.AwayFromZero);
        }

        #region IDisposable Support

        protected virtual void Dispose(bool disposing)
        {
        }

        /// <summary>
        /// Standard dispose entry: calls Dispose(true) and suppresses finalization for this
        /// instance.
        /// </summary>
        public void Dispose()
        {
            Dispose(true);
            GC.SuppressFinalize(this);
        }
        #endregion
    }
}
