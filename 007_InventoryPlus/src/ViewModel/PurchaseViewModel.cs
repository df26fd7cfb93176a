/*
 * Holds the state behind a purchase entry screen as a DevExpress BindableBase view model.
 * Construction sets the purchase type to INLET and the print copies to one. It then calls
 * OnInitialise to load reference data (report templates, grid layout, tax and price lists, file
 * templates, company info, traders) and onLoad to set per-entry defaults and the default location.
 * Most bound properties store a backing field and raise a change notification whose name comes
 * from ResourceTable, while unit types, item groups, locations and printers query services on
 * every read. An account refresh event, subscribed once in OnInitialise, keeps the trader list
 * current.
 */
using Business.Data;
using Common.Utilities;
using DevExpress.Mvvm;
using DevExpress.XtraReports.UI;
using InventoryPlus.Service;
using NLog;
using System;
using System.Collections.Generic;
using System.Collections.ObjectModel;
using System.Linq;

namespace InventoryPlus.ViewModel

{
    public partial class PurchaseViewModel : BindableBase
    {

        public PurchaseViewModel()
        {
            // Both values are set before OnInitialise and onLoad run, so those steps already see a
            // purchase type and a copy count of one.
            PurchaseType = "INLET";
            Print_Copies = 1;
            OnInitialise();
            onLoad();
        }
        #region Field
        #region Public Field

        /// <summary>
        /// Set to true by OnInitialise when a system parameter matches. Nothing in this class sets
        /// it back to false, and as a public field it raises no change notification.
        /// </summary>
        public bool EnableQRCodeScanning = false;



        #endregion

        #region Private Field
        private bool isNewRecord;
        private string purchaseType;
        private System.Collections.Generic.List<Business.Data.FileTemplate> fileTemplates;
        /// <summary>
        /// Filled from the master data set in OnInitialise. Being a public field, replacing it
        /// raises no notification to bound controls.
        /// </summary>
        public System.Collections.Generic.List<Business.Data.Tax_Informations> TaxInformationsColl;
        private bool updateMaterialMrpOnSave;
        private bool isTaxInclusive;
        private bool taxOnFreeQty;
        private int selectedIndex;
        private Business.Data.Purchase_header oldSelectedHeader;
        public System.Collections.ObjectModel.ObservableCollection<Business.Data.Purchase_invoice> OldPurchaseInvoice;
       private System.Collections.ObjectModel.ObservableCollection<Business.Data.Purchase_invoice> purchaseInvoiceUom;
       private Business.Data.Purchase_header selectedHeader;
        private System.Collections.ObjectModel.ObservableCollection<Business.Data.Purchase_invoice> pendingInvoices;
        private int errorCount;
        private bool deleteButtonEnabled;
        private bool saveButtonEnabled;
        private System.Collections.ObjectModel.ObservableCollection<Business.Data.Heads> tranders;
        private decimal totalAmount;
        private decimal totalTax;
        private decimal totalDiscount;
        private decimal profitOnLc;
        /// <summary>
        /// Derived each time PriceInformationsColl is assigned; see that setter for how the value
        /// is chosen.
        /// </summary>
        public long DefaultPriceId;
        private System.Collections.Generic.List<Business.Data.Price_Informations> priceInformations;
       private long selectedLocationId;
        private long purchaseBillFormat;
        public  System.Collections.Generic.List<Business.Data.Custom_field_master> CustomfieldPurchaseHeaderColl;

        public System.Collections.Generic.List<Business.Data.Custom_field_master> CustomfieldPurchaseDetailsColl;
        public Business.Data.Layout_Info GridLayout;
        public System.Collections.Generic.List<Business.Data.ChoiceList> ImportException;
        private System.Collections.ObjectModel.ObservableCollection<Business.Data.Reports_Info> invoiceTemplates;
        private short printCopies;
        private XtraReport reportDocument;
        public Business.Data.company_Info companyInfo;
        /// <summary>
        /// Guards the AccountRefreshed subscription in OnInitialise, so calling it again does not
        /// attach OnAccountRefreshed a second time and reload traders twice per event.
        /// </summary>
        private bool accountEventSubscribed;
        private static Logger logger = LogManager.GetCurrentClassLogger();
        #endregion

        #endregion


        #region Property
        #region View Binding Properties  


        #region Property  
        /// <summary>
        /// Unlike most properties here, setting this raises no change notification, as is also true
        /// of PurchaseType and OldSelectedPurchaseHeader; bound controls only see the new value on
        /// their next read.
        /// </summary>
        public bool IsNew
        {
            get { return isNewRecord; }
            set
            {
                this.isNewRecord = value;
            }
        }
        /// <summary>
        /// Reads through to the current session on every access rather than caching, so it follows
        /// any replacement of SessionState.Current.
        /// </summary>
        public defaults DefaultSettings
        {
            get
            {
                return SessionState.Current.Settings;
            }
        }
        public string PurchaseType
        {
            get { return purchaseType; }
            set
            {
                this.purchaseType = value;
            }
        }

        /// <summary>
        /// Queries the inventory service on every read; each binding refresh triggers a new call.
        /// </summary>
        public System.Collections.Generic.List<Business.Data.Unit_type> UnitType
        {
            get
            {
                return ServiceFactory.Inventory.GetUnitType(false);
            }
        }

        /// <summary>
        /// Like UnitType, this is recomputed on every read with no caching in this class.
        /// </summary>
        public System.Collections.ObjectModel.ObservableCollection<Business.Data.Item_groups> ItemsGroups
        {
            get
            {
                return Holder109.GetItemGroups(SessionState.Current);
            }
        }

        public List<FileTemplate> FileTemplateColl
        {
            get { return fileTemplates; }
            set
            {
                fileTemplates = value;
                this.RaisePropertyChanged(ResourceTable.GetString(96476));
            }
        }

        public bool Update_Material_MRP_ONSave
        {
            get { return updateMaterialMrpOnSave; }
            set
            {
                this.updateMaterialMrpOnSave = value;
                this.RaisePropertyChanged(ResourceTable.GetString(96051));
            }
        }

        public bool Is_tax_inclusive
        {
            get { return isTaxInclusive; }
            set
            {
                this.isTaxInclusive = value;
                this.RaisePropertyChanged(ResourceTable.GetString(96008));
            }
        }

        public bool Tax_On_Free_Qty
        {
            get { return taxOnFreeQty; }
            set
            {
                this.taxOnFreeQty = value;
                this.RaisePropertyChanged(ResourceTable.GetString(96031));
            }
        }

        /// <summary>
        /// An index of -1 means no selection and is not stored, so the previous index remains, but
        /// the notification below still fires. PurchaseInvoice must be assigned before any other
        /// value is set, because its Count is read.
        /// </summary>
        public int SelectedIndex
        {
            get
            {
                return selectedIndex;
            }
            set
            {
                if (value != -1)
                {
                    selectedIndex = value;

                    // With Count 3 and value 1, all three tests pass (3 - 1 = 2 >= 0) and the
                    // delete flag turns on. This setter only ever turns the flag on, never off.
                    if (PurchaseInvoice.Count > 0 && selectedIndex >= 0 && PurchaseInvoice.Count - SelectedIndex >= 0)
                    {
                        isDeleteBtnEnable = true;
                        this.RaisePropertyChanged(ResourceTable.GetString(96111));
                    }
                }
                this.RaisePropertyChanged(ResourceTable.GetString(96125));
            }
        }

        public Business.Data.Purchase_header OldSelectedPurchaseHeader
        {
            get
            {
                return oldSelectedHeader;
            }
            set { this.oldSelectedHeader = value; }
        }
        public System.Collections.ObjectModel.ObservableCollection<Business.Data.Purchase_invoice> PurchaseInvoiceUOM
        {
            get
            {
                return purchaseInvoiceUom;
            }
            set
            {
                this.purchaseInvoiceUom = value;
                this.RaisePropertyChanged(ResourceTable.GetString(96079));
            }
        }

        public Business.Data.Purchase_header SelectedPurchaseHeader
        {
            get
            {
                return selectedHeader;
            }
            set
            {
                // A null assignment is ignored and the previous header is kept, yet the
                // notification still fires, so the view rereads the old header.
                if (null != value)
                {
                    this.selectedHeader = value;

                }
                this.RaisePropertyChanged(ResourceTable.GetString(96092));
            }
        }

        public System.Collections.ObjectModel.ObservableCollection<Business.Data.Purchase_invoice> PurchaseInvoice
        {
            get
            {
                return pendingInvoices;
            }
            set
            {
                this.pendingInvoices = value;
                this.RaisePropertyChanged(ResourceTable.GetString(96181));
            }
        }
        public int Errors
        {
            get
            {
                return errorCount;
            }
            set
            {
                this.errorCount = value;
                this.RaisePropertyChanged(ResourceTable.GetString(96133));
            }
        }

        public bool isDeleteBtnEnable
        {
            get { return deleteButtonEnabled; }
            set
            {
                this.deleteButtonEnabled = value;
                this.RaisePropertyChanged(ResourceTable.GetString(96142));
            }
        }

        public bool isSaveBtnEnable
        {
            get { return saveButtonEnabled; }
            set
            {
                this.saveButtonEnabled = value;
                this.RaisePropertyChanged(ResourceTable.GetString(96156));
            }
        }


        public System.Collections.ObjectModel.ObservableCollection<Business.Data.Heads> TranderColl
        {
            get
            {
                return tranders;
            }
            set
            {
                this.tranders = value;
                this.RaisePropertyChanged(ResourceTable.GetString(96236));
            }
        }

        public decimal TotalAmount
        {
            get { return totalAmount; }
            set
            {
                this.totalAmount = value;
                this.RaisePropertyChanged(ResourceTable.GetString(96248));
            }
        }


        public decimal TotalTax
        {
            get { return totalTax; }
            set
            {
                this.totalTax = value;
                this.RaisePropertyChanged(ResourceTable.GetString(96196));
            }
        }

        public decimal TotalDiscount
        {
            get { return totalDiscount; }
            set
            {
                this.totalDiscount = value;
                this.RaisePropertyChanged(ResourceTable.GetString(96211));
            }
        }

        public decimal ProfitOnLC
        {
            get { return profitOnLc; }
            set
            {
                this.profitOnLc = value;
                this.RaisePropertyChanged(ResourceTable.GetString(96221));
            }
        }
        public System.Collections.Generic.List<Business.Data.Price_Informations> PriceInformationsColl
        {
            get
            {
                return priceInformations;
            }
            set
            {
                this.priceInformations = value;
                this.RaisePropertyChanged(ResourceTable.GetString(95786));
                // Picks DefaultPriceId as the first entry flagged is_default, else the first
                // entry, else 1 for an empty list. For ids 3 and 5 with only 5 flagged the result
                // is 5; with none flagged it is 3. The assigned list must not be null, since Where
                // is called on it.
                if (PriceInformationsColl.Where(s => s.is_default).FirstOrDefault() == null)
                {
                    if (PriceInformationsColl.FirstOrDefault() == null)
                    {
                        this.DefaultPriceId = 1;
                    }
                    else
                    {
                        DefaultPriceId = PriceInformationsColl.FirstOrDefault().Price_info_id;
                    }


                }
                else
                {
                    DefaultPriceId = PriceInformationsColl.Where(s => s.is_default).FirstOrDefault().Price_info_id;
                }
            }
        }
        /// <summary>
        /// Builds a new ObservableCollection from the service on every read, so each access returns
        /// a different collection instance.
        /// </summary>
        public ObservableCollection<Locations> LocationsColl
        {
            get
            {
                return (ServiceFactory.MasterData.GetLocations(false)).ToObservableCollection<Locations>();
            }

        }

        public long selectedLocation
        {
            get { return selectedLocationId; }
            set { this.selectedLocationId = value;
                this.RaisePropertyChanged(ResourceTable.GetString(95804));
            }
        }

        public long PurchaseBill_Format
        {
            get { return purchaseBillFormat; }
            set
            {
                this.purchaseBillFormat = value;
                this.RaisePropertyChanged(ResourceTable.GetString(95763));
            }
        }

        public ObservableCollection<Reports_Info> InvoiceTemplateColl
        {
            get { return invoiceTemplates; }
            set
            {
                this.invoiceTemplates = value;
                this.RaisePropertyChanged(ResourceTable.GetString(95847));
            }
        }

        /// <summary>
        /// Zero is coerced to 1 so a zero copy count is never stored. Negative values are stored
        /// unchanged.
        /// </summary>
        public Int16 Print_Copies
        {
            get { return printCopies; }
            set
            {
                if (value == 0)
                {
                    value = 1;
                }
                printCopies = value;
                RaisePropertyChanged(ResourceTable.GetString(95867));
            }
        }

        public List<string> PrinterColl
        {
            // Returns the utility singleton's list on each read, without copying it here.
            get { return InventoryPlus.Library.Utility.Instance.RegisteredNames; }
        }
        #endregion
       #endregion 

        #endregion

        #region Method

        /// <summary>
        /// Called from the constructor before onLoad, and it can be called again. On a repeat call,
        /// file templates reload only when absent and the event subscription is guarded, while the
        /// other lists are replaced.
        /// </summary>
        public  void OnInitialise()
        {
            // Called first, before any of the reference lists below are loaded.
            BuildReportLayoutAsync();
            // Assigned through the property so the template list raises its change notification.
            InvoiceTemplateColl = InventoryPlus.Library.Utility.Instance.GetReports(ConstantProvider.DecodeInt(13)).ToObservableCollection<Reports_Info>();
            // Takes the first layout matching both a transaction type and a style name, or null
            // when none matches.
            this.GridLayout = ServiceFactory.MasterData.GetMasterDataSet(false).Layout_Infos.Where(s => s.Trans_type == modelpurchase._404("MisqAB4zKiwiLB4WKAcj") && s.Style_Name == modelpurchase._404("PhwRECAwNi8sFzIRGRQAGDsmKhsNOg==")).FirstOrDefault();
            TaxInformationsColl = ServiceFactory.MasterData.GetMasterDataSet(false).Tax_Informations.ToList();
            // Assigned through the property rather than the field so DefaultPriceId is derived at
            // once.
            PriceInformationsColl = ServiceFactory.MasterData.GetMasterDataSet(false).Price_Informations.ToList();
            // Loads only when the list is missing or empty, so a repeat call keeps templates
            // already set.
            if( FileTemplateColl == null || FileTemplateColl.Count()==0)
            {
                FileTemplateColl = RepositoryServiceRouter.Instance.GetFileTemplate(ResourceTable.GetString(95814) + 1).ToList();
            }
            companyInfo = CompanyInfoReader.Read(SessionState.Current);
            TranderColl = ServiceFactory.Accounting.GetTraders(false);

            // The comparison is ordinal and case-sensitive. The flag is only raised here, never
            // cleared, so a later mismatch leaves it true.
            if (string.Equals(InventoryPlus.Library.Utility.Instance.GetSystemParameterValue(ConstantProvider.DecodeInt(27)), ResourceTable.GetString(95927)))
            {

                EnableQRCodeScanning = true;
            }
            
            this.RaisePropertyChanged(ResourceTable.GetString(95925));
            // The boolean guard keeps the handler attached at most once per instance even if
            // OnInitialise runs several times.
            if( ServiceFactory.Accounting != null && accountEventSubscribed == false)
            {
                ServiceFactory.Accounting.AccountRefreshed += OnAccountRefreshed;
                accountEventSubscribed = true;
            }
        }

        /// <summary>
        /// Resets per-entry state: profit to zero, MRP update on save switched on, and the default
        /// location from the session, then calls ClearScreen. It runs after OnInitialise, which has
        /// already tried to load the traders.
        /// </summary>
        public void onLoad()
        {
            logger.Info(ResourceTable.GetString(95878));
            ProfitOnLC = decimal.Zero;
            // Writes the field directly, so no notification fires for Update_Material_MRP_ONSave
            // at this point.
            updateMaterialMrpOnSave = true;
            selectedLocation = LocationResolver.GetDefaultLocation(SessionState.Current);
            ClearScreen();
            // If the traders came back missing or empty, it reloads the utility's data and asks
            // once more. A second empty result is kept as it is.
            if (TranderColl == null || TranderColl.Count() == 0)
            {
                InventoryPlus.Library.Utility.Instance.Reload();
                TranderColl = ServiceFactory.Accounting.GetTraders(false);
            }
            RaisePropertyChanged(ResourceTable.GetString(95886));
            RaisePropertyChanged(ResourceTable.GetString(95901));
            logger.Info(ResourceTable.GetString(95977));
        }

        /// <summary>
        /// Handler for ServiceFactory.Accounting.AccountRefreshed. It assigns through TranderColl
        /// so bound controls are notified of the refreshed list.
        /// </summary>
        private void OnAccountRefreshed(object sender, EventArgs e)
        {
            TranderColl = ServiceFactory.Accounting.GetTraders(false);

        }

        #endregion
    }
}
