/*
 * Backs a settings screen. LoadContent copies the current company and defaults from Global, then
 * loadAsyncData fills the lookup lists: ledgers split by account group, invoice templates,
 * currencies, countries and enum choice lists, taken from the master data set and the accounting
 * service. It raises change notifications so bound views re-read those lists. Each save method
 * writes one edited object through RepositoryServiceRouter. Many save methods log and rethrow on
 * failure, and some call LoadContent afterwards so the lists show the saved state. Price, tax and
 * payment-mode selections are deep-cloned when assigned, so edits touch a copy until a save method
 * persists it.
 */
using System;
using System.Collections.Generic;
using System.Collections.ObjectModel;
using System.Data.Common;
using System.Globalization;
using System.Linq;
using System.Reflection;
using Common;
using Common.Utilities;
using NLog;
using DevExpress.Mvvm;
using Dapper;
using global::Business.Data;
using global::Business.Data.Common;
using static global::Business.Data.Constants;
using InventoryPlus.Properties;
using InventoryPlus.Service;
using LocalResources;
using FileTemplate = global::Business.Data.FileTemplate;
using System.Runtime.CompilerServices;

namespace InventoryPlus.ViewModel
{
    public partial class SettingsViewModel : BindableBase

    {
        /// <summary>
        /// Shared by every instance; each catch block here logs through it using
        /// ExceptionLogMessage.
        /// </summary>
        private static Logger _logger = LogManager.GetCurrentClassLogger();
        private bool _CloseWindowOnSave;
        /// <summary>
        /// Plain property with no change notification, so a view bound to it won't see later
        /// changes.
        /// </summary>
        public bool CloseWindowOnSave
        {
            get { return _CloseWindowOnSave; }
            set { _CloseWindowOnSave = value; }
        }
        company _Company;

        /// <summary>
        /// loadAsyncData reads its country, currency, additional country, additional currency and
        /// region, so it must be set before that call; LoadContent assigns it first.
        /// </summary>
        public company Company
        {
            get { return _Company; }
            set { _Company = value; this.RaisePropertyChanged(x => x.Company); }
        }
        defaults _Defaults;

        /// <summary>
        /// Persisted by SaveDefaults and replaced from the repository by LoadDefault.
        /// </summary>
        public defaults Defaults
        {
            get { return _Defaults; }
            set { _Defaults = value; this.RaisePropertyChanged(x => x.Defaults); }
        }
        Backup_details _BackupDetails;

        /// <summary>
        /// Replaced by a fresh repository read after a successful SaveBackupDetails.
        /// </summary>
        public Backup_details BackupDetails
        {
            get { return _BackupDetails; }
            set { _BackupDetails = value; this.RaisePropertyChanged(x => x.BackupDetails); }
        }
        List<Heads> _BankAccountLedger;

        /// <summary>
        /// Filled by new-then-AddRange in loadAsyncData, so this setter notifies while the list is
        /// still empty; the explicit raise at the end of loadAsyncData announces the filled list.
        /// Expense, income and cash ledgers work the same way.
        /// </summary>
        public List<Heads> BankAccountLedger
        {
            get { return _BankAccountLedger; }
            set { _BankAccountLedger = value; this.RaisePropertyChanged(x => x.BankAccountLedger); }
        }
        List<Heads> _ExpenseLedger;

        public List<Heads> ExpenseLedger
        {
            get { return _ExpenseLedger; }
            set { _ExpenseLedger = value; this.RaisePropertyChanged(x => x.ExpenseLedger); }
        }
        List<Heads> _IncomeLedger;

        public List<Heads> IncomeLedger
        {
            get { return _IncomeLedger; }
            set { _IncomeLedger = value; this.RaisePropertyChanged(x => x.IncomeLedger); }
        }
        List<Heads> _CashAccountLedger;

        public List<Heads> CashAccountLedger
        {
            get { return _CashAccountLedger; }
            set { _CashAccountLedger = value; this.RaisePropertyChanged(x => x.CashAccountLedger); }
        }
        List<Heads> _HeadsColl;

        /// <summary>
        /// Full list of account heads; the group-filtered ledger lists in loadAsyncData are cut
        /// from it.
        /// </summary>
        public List<Heads> HeadsColl
        {
            get { return _HeadsColl; }
            set { _HeadsColl = value; this.RaisePropertyChanged(x => x.HeadsColl); }
        }

        /// <summary>
        /// Computed on every read with no backing field, so nothing notifies for it except the
        /// explicit raise in LoadContent.
        /// </summary>
        public List<string> PrinterColl
        {
            get { return Library.Utility.Instance.RegisteredNames; }
        }

        ObservableCollection<Reports_Info> _InvoiceTemplateColl;

        /// <summary>
        /// Holds report-type 1 entries whose code converts to a positive integer, each with its
        /// document loaded and IsDefault set by GetReportsInfo.
        /// </summary>
        public ObservableCollection<Reports_Info> InvoiceTemplateColl
        {
            get { return _InvoiceTemplateColl; }
            set { _InvoiceTemplateColl = value; this.RaisePropertyChanged(x => x.InvoiceTemplateColl); }
        }
        List<string> _BrokerageLabel;

        /// <summary>
        /// Built by ReportServiceDetails from four master-data lists; WorkOrderLabel is built the
        /// same way from three.
        /// </summary>
        public List<string> BrokerageLabel
        {
            get { return _BrokerageLabel; }
            set { _BrokerageLabel = value; this.RaisePropertyChanged(x => x.BrokerageLabel); }
        }
        List<string> _WorkOrderLabel;

        public List<string> WorkOrderLabel
        {
            get { return _WorkOrderLabel; }
            set { _WorkOrderLabel = value; this.RaisePropertyChanged(x => x.WorkOrderLabel); }
        }
        List<ChoiceList> _BrokerageType;

        public List<ChoiceList> BrokerageType
        {
            get { return _BrokerageType; }
            set { _BrokerageType = value; this.RaisePropertyChanged(x => x.BrokerageType); }
        }
        ObservableCollection<ChoiceList> _CountryList;

        /// <summary>
        /// Can gain an entry for the company's region in loadAsyncData when no existing entry's
        /// Value matches it.
        /// </summary>
        public ObservableCollection<ChoiceList> CountryList
        {
            get { return _CountryList; }
            set { _CountryList = value; this.RaisePropertyChanged(x => x.CountryList); }
        }
        ObservableCollection<Custom_field_master> _CustomfieldmasterColl;

        /// <summary>
        /// Saved as a whole by SaveCustomField and replaced from the repository by
        /// RefreshCustomFields.
        /// </summary>
        public ObservableCollection<Custom_field_master> CustomfieldmasterColl
        {
            get { return _CustomfieldmasterColl; }
            set { _CustomfieldmasterColl = value; this.RaisePropertyChanged(x => x.CustomfieldmasterColl); }
        }
        ObservableCollection<ChoiceList> _CurrencyDetailColl;

        /// <summary>
        /// Value holds an ISO currency symbol. Name holds the currency's English name for entries
        /// built from installed cultures, and the company's country for entries appended from
        /// Company.
        /// </summary>
        public ObservableCollection<ChoiceList> CurrencyDetailColl
        {
            get { return _CurrencyDetailColl; }
            set { _CurrencyDetailColl = value; this.RaisePropertyChanged(x => x.CurrencyDetailColl); }
        }
        Price_Informations _SelectedPriceInformations;

        public Price_Informations SelectedPriceInformations
        {
            get { return _SelectedPriceInformations; }
            // A non-null value is stored as a deep clone, so edits in the view don't touch the
            // item inside PriceInformationsColl until SavePriceInformationMaster writes it. Null
            // keeps the current copy but still raises the change.
            set { if (value != null) { _SelectedPriceInformations = value.DeepClone(); } this.RaisePropertyChanged(x => x.SelectedPriceInformations); }
        }
        ObservableCollection<Price_Informations> _PriceInformationsColl;

        public ObservableCollection<Price_Informations> PriceInformationsColl
        {
            get { return _PriceInformationsColl; }
            set { _PriceInformationsColl = value; this.RaisePropertyChanged(x => x.PriceInformationsColl); }
        }
        Tax_Informations _SelectedTaxInformations;

        public Tax_Informations SelectedTaxInformations
        {
            get { return _SelectedTaxInformations; }
            // Same copy-on-select rule as SelectedPriceInformations; SaveTaxInformationMaster
            // persists the copy.
            set { if (value != null) { _SelectedTaxInformations = value.DeepClone(); } this.RaisePropertyChanged(x => x.SelectedTaxInformations); }
        }
        ObservableCollection<Tax_Informations> _TaxInformationsColl;

        public ObservableCollection<Tax_Informations> TaxInformationsColl
        {
            get { return _TaxInformationsColl; }
            set { _TaxInformationsColl = value; this.RaisePropertyChanged(x => x.TaxInformationsColl); }
        }
        List<Heads> _VatLedgerColl;

        public List<Heads> VatLedgerColl
        {
            get { return _VatLedgerColl; }
            set { _VatLedgerColl = value; this.RaisePropertyChanged(x => x.VatLedgerColl); }
        }
        Email_Settings _EmailSettings;

        public Email_Settings EmailSettings
        {
            get { return _EmailSettings; }
            // Null is ignored, but unlike the price and tax selections a non-null value is stored
            // as given, without a deep clone.
            set { if (value != null) { _EmailSettings = value; } this.RaisePropertyChanged(x => x.EmailSettings); }
        }
        SMS_Settings _SMSSettings;

        public SMS_Settings SMSSettings
        {
            get { return _SMSSettings; }
            // Same null rule as EmailSettings; loadAsyncData assigns it last, from the master data
            // set.
            set { if (value != null) { _SMSSettings = value; } this.RaisePropertyChanged(x => x.SMSSettings); }
        }
        ObservableCollection<Payment_mode> _SalesPaymentModeColl;

        public ObservableCollection<Payment_mode> SalesPaymentModeColl
        {
            get { return _SalesPaymentModeColl; }
            set { _SalesPaymentModeColl = value; this.RaisePropertyChanged(x => x.SalesPaymentModeColl); }
        }
        Payment_mode _SelectedSalesPaymentMode;

        public Payment_mode SelectedSalesPaymentMode
        {
            get { return _SelectedSalesPaymentMode; }
            // Same copy-on-select rule as the price and tax selections: null leaves the current
            // copy in place but still raises the change.
            set { if (value != null) { _SelectedSalesPaymentMode = value.DeepClone(); } this.RaisePropertyChanged(x => x.SelectedSalesPaymentMode); }
        }
        List<ChoiceList> _AdditionalFieldMaskTypeTypes;

        /// <summary>
        /// Built from the FieldMask enum: ID is the numeric value, and Name and Value both hold its
        /// StringValueOf text.
        /// </summary>
        public List<ChoiceList> AdditionalFieldMaskTypeTypes
        {
            get { return _AdditionalFieldMaskTypeTypes; }
            set { _AdditionalFieldMaskTypeTypes = value; this.RaisePropertyChanged(x => x.AdditionalFieldMaskTypeTypes); }
        }
        List<ChoiceList> _TaxValuautionTypelColl;

        /// <summary>
        /// Built from the TaxvaluationType enum with ID set to the numeric value and Value to its
        /// StringValueOf text; Name stays unset.
        /// </summary>
        public List<ChoiceList> TaxValuautionTypelColl
        {
            get { return _TaxValuautionTypelColl; }
            set { _TaxValuautionTypelColl = value; this.RaisePropertyChanged(x => x.TaxValuautionTypelColl); }
        }
        List<Heads> _PurchaseLedgerColl;

        /// <summary>
        /// Built with ToList in one assignment, so its setter already notifies with the filled
        /// list.
        /// </summary>
        public List<Heads> PurchaseLedgerColl
        {
            get { return _PurchaseLedgerColl; }
            set { _PurchaseLedgerColl = value; this.RaisePropertyChanged(x => x.PurchaseLedgerColl); }
        }
        List<Heads> _SalesLedgerColl;

        public List<Heads> SalesLedgerColl
        {
            get { return _SalesLedgerColl; }
            set { _SalesLedgerColl = value; this.RaisePropertyChanged(x => x.SalesLedgerColl); }
        }

        /// <summary>
        /// Company and Defaults are set before loadAsyncData because it reads Company. PrinterColl
        /// is raised because it has no setter. CurrencyDetailColl is raised again so views re-read
        /// it even if loadAsyncData failed before its own raise.
        /// </summary>
        public void LoadContent()
        {
            Company = Global.CurrentCompany;
            Defaults = Global.CurrentDefaults;
            loadAsyncData();
            this.RaisePropertyChanged(x => x.PrinterColl);
            this.RaisePropertyChanged(x => x.CurrencyDetailColl);
        }

        /// <summary>
        /// Load all data
        /// </summary>
        public void loadAsyncData()
        {
            try
            {
                // A failure in any master-data call here is logged, and control goes on to the
                // ledger split with whatever properties were assigned before the failing step.
                try
                {
                    // Runs before CountryList reads Library.Utility data.
                    Library.Utility.Instance.TryLoadMasterData();
                    CountryList = Library.Utility.Instance.CountryList().ToObservableCollection();
                    // Codes whose ToInt value is zero or negative are dropped; for example codes
                    // "0" and "-1" are left out and "5" is kept.
                    InvoiceTemplateColl = GetReportsInfo(1).Where(s => s.Code.ToInt() > 0).ToObservableCollection();
                    BackupDetails = Service.ServiceFactory.MasterData.GetMasterDataSet().CBackupdetails;
                    SalesPaymentModeColl = Service.ServiceFactory.MasterData.GetPaymentModes().ToObservableCollection();
                    HeadsColl = Service.ServiceFactory.Accounting.GetAllHeads();
                    CustomfieldmasterColl =
                        Service.ServiceFactory.MasterData.GetMasterDataSet().CCustom_field_masterColl.ToObservableCollection();
                    PriceInformationsColl =
                        Service.ServiceFactory.MasterData.GetMasterDataSet()
                            .CPriceInformationsColl.ToObservableCollection();
                    // VAT ledgers come from a second GetAllHeads call inside the guarded block,
                    // while the ledger lists below are filtered from HeadsColl.
                    VatLedgerColl =
                        Service.ServiceFactory.Accounting.GetAllHeads().Where(s => s.Group_Id == Common.Utilities.Global.VatLedgerGroupId).ToList();
                    TaxInformationsColl =
                        Service.ServiceFactory.MasterData.GetMasterDataSet()
                            .CTaxInformationsColl.ToObservableCollection();
                }
                catch (Exception ex)
                {
                    _logger.Error(ex, ex.ExceptionLogMessage());
                }
                // Each of the six ledger lists holds the heads whose Group_Id equals the matching
                // Global group id; a head in any other group appears in none of them.
                BankAccountLedger = new List<Heads>();
                BankAccountLedger.AddRange(HeadsColl.Where(s => s.Group_Id == Common.Utilities.Global.BankAccountGroupId));
                ExpenseLedger = new List<Heads>();
                ExpenseLedger.AddRange(HeadsColl.Where(s => s.Group_Id == Common.Utilities.Global.ExpenseGroupId));
                IncomeLedger = new List<Heads>();
                IncomeLedger.AddRange(HeadsColl.Where(s => s.Group_Id == Common.Utilities.Global.IncomeGroupId));
                CashAccountLedger = new List<Heads>();
                CashAccountLedger.AddRange(HeadsColl.Where(s => s.Group_Id == Common.Utilities.Global.CashAccountGroupId));
                PurchaseLedgerColl = HeadsColl.Where(s => s.Group_Id == Common.Utilities.Global.PurchaseGroupId).ToList();
                SalesLedgerColl = HeadsColl.Where(s => s.Group_Id == Common.Utilities.Global.SalesGroupId).ToList();
                // Fills BrokerageLabel and WorkOrderLabel and raises their notifications itself.
                ReportServiceDetails();
                // Each enum member becomes one ChoiceList, with ID set to its numeric value and
                // Value to its StringValueOf text; Name is left unset.
                BrokerageType =
                    Enum.GetValues(typeof(BrokerageType)).Cast<BrokerageType>().Select(
                        _BrokerageType => new ChoiceList { ID = (int)_BrokerageType, Value = _BrokerageType.StringValueOf() })
                        .ToList();
                TaxValuautionTypelColl =
                    Enum.GetValues(typeof(TaxvaluationType)).Cast<TaxvaluationType>().Select(
                        _TaxvaluationType => new ChoiceList { ID = (int)_TaxvaluationType, Value = _TaxvaluationType.StringValueOf() })
                        .ToList();

                //Retreive Currency and country Region
                var cultures = CultureInfo.GetCultures(CultureTypes.InstalledWin32Cultures);

                // Neutral cultures are skipped because RegionInfo needs a specific culture.
                // GroupBy keeps one entry per currency English name, with the first region's ISO
                // symbol as Value. For example, French and German cultures both report "Euro",
                // which gives a single entry with Name "Euro" and Value "EUR".
                CurrencyDetailColl = cultures.Where(c => (c.IsNeutralCulture == false))
                    .Select(culture =>
                    {
                        try
                        {
                            // The RegionInfo constructor throws ArgumentException for LCIDs that
                            // map to no region; those become null and are filtered out below.
                            return new RegionInfo(culture.LCID);
                        }
                        catch
                        {
                            return null;
                        }
                    })
                    .Where(ri => ri != null)
                    .GroupBy(RI => (RI.CurrencyEnglishName))
                    .Select(x => new ChoiceList { Name = x.Key, Value = x.First().ISOCurrencySymbol })
                    .ToObservableCollection();

                // The next two checks add the company's country and currency only when IsRequired
                // is false for that value. If the country's Name is missing, an entry with Name =
                // Country and Value = Currency is added. The currency check then finds that Value
                // and adds nothing, so at most one entry is appended for the pair.
                if (CurrencyDetailColl.Count(s => s.Name == Company.Country) == 0)
                {
                    if (!Company.Country.IsRequired())
                    {
                        CurrencyDetailColl.Add(new ChoiceList
                        {
                            Name = Company.Country,
                            Value = Company.Currency
                        });
                    }
                }
                if (CurrencyDetailColl.Count(s => s.Value == Company.Currency) == 0)
                {
                    if (!Company.Currency.IsRequired())
                    {
                        CurrencyDetailColl.Add(new ChoiceList
                        {
                            Name = Company.Country,
                            Value = Company.Currency
                        });
                    }
                }
                // Same pair of checks for the additional country and currency.
                if (CurrencyDetailColl.Count(s => s.Name == Company.Additional_Country) == 0)
                {
                    if (!Company.Additional_Country.IsRequired())
                    {
                        CurrencyDetailColl.Add(new ChoiceList
                        {
                            Name = Company.Additional_Country,
                            Value = Company.Additional_Currency
                        });
                    }
                }

                if (CurrencyDetailColl.Count(s => s.Value == Company.Additional_Currency) == 0)
                {
                    if (!Company.Additional_Currency.IsRequired())
                    {
                        CurrencyDetailColl.Add(new ChoiceList
                        {
                            Name = Company.Additional_Country,
                            Value = Company.Additional_Currency
                        });
                    }
                }
                // Appends the region with Name and Value both set to it, so a saved region missing
                // from the library list can still be shown.
                if (CountryList.Count(s => s.Value == Company.Region) == 0)
                {
                    if (!Company.Region.IsRequired())
                    {
                        CountryList.Add(new ChoiceList
                        {
                            Name = Company.Region,
                            Value = Company.Region
                        });
                    }
                }

                // Rebuilt on every load from the FieldMask enum, so it always lists all of its
                // members.
                AdditionalFieldMaskTypeTypes = Enum.GetValues(typeof(FieldMask)).Cast<FieldMask>().Select(
                       _FieldMask => new ChoiceList { ID = (int)_FieldMask, Name = _FieldMask.StringValueOf(), Value = _FieldMask.StringValueOf() })
                       .ToList();
                this.RaisePropertyChanged(x => x.CurrencyDetailColl);
            }
            catch (Exception ex)
            {
                // Logs any failure from the ledger split onward; the notifications and settings
                // reads below still run.
                _logger.Error(ex, ex.ExceptionLogMessage());
            }
            // Raised outside both try blocks so bound views re-read these lists even when a step
            // above failed.
            this.RaisePropertyChanged(x => x.BankAccountLedger);
            this.RaisePropertyChanged(x => x.ExpenseLedger);
            this.RaisePropertyChanged(x => x.IncomeLedger);
            this.RaisePropertyChanged(x => x.CashAccountLedger);
            this.RaisePropertyChanged(x => x.PurchaseLedgerColl);
            this.RaisePropertyChanged(x => x.SalesLedgerColl);
            this.RaisePropertyChanged(x => x.VatLedgerColl);
            this.RaisePropertyChanged(x => x.HeadsColl);
            this.RaisePropertyChanged(x => x.CountryList);
            // Read outside both try blocks. Their setters ignore null, so a null from the master
            // data set keeps the settings already loaded.
            SMSSettings = Service.ServiceFactory.MasterData.GetMasterDataSet().CSMS_Settings;
            EmailSettings = Service.ServiceFactory.MasterData.GetMasterDataSet().CEmail_Settings;
        }

        /// <summary>
        /// Load Default
        /// </summary>
        public void LoadDefault()
        {
            // Replaces the bound objects with rows read for the current company id; FirstOrDefault
            // yields null when no row matches, and the setters still raise the change.
            Defaults = RepositoryServiceRouter.Instance.Getdefaults("WHERE Company_Id = " + Global.CurrentCompanyId).FirstOrDefault();
            Company = RepositoryServiceRouter.Instance.Getcompany("WHERE Company_Id = " + Global.CurrentCompanyId).FirstOrDefault();
        }

        /// <summary>
        /// Report Service Details
        /// </summary>
        private void ReportServiceDetails()
        {
            // Joins the label lists in a fixed order and keeps duplicates; each list is rebuilt
            // from scratch on every call.
            BrokerageLabel = new List<string>();
            BrokerageLabel.AddRange(Service.ServiceFactory.MasterData.Logistics_ServiceBooking);
            BrokerageLabel.AddRange(Service.ServiceFactory.MasterData.JobWork_PurchaseOrder);
            BrokerageLabel.AddRange(Service.ServiceFactory.MasterData.SalesReturn_ServiceBooking);
            BrokerageLabel.AddRange(Service.ServiceFactory.MasterData.PurchaseReturn_ServiceBooking);
            this.RaisePropertyChanged(x => x.BrokerageLabel);
            WorkOrderLabel = new List<string>();
            WorkOrderLabel.AddRange(Service.ServiceFactory.MasterData.SalesReturn_WorkOrder);
            WorkOrderLabel.AddRange(Service.ServiceFactory.MasterData.Logistics_WorkOrder);
            WorkOrderLabel.AddRange(Service.ServiceFactory.MasterData.JobWork_WorkOrder);
            this.RaisePropertyChanged(x => x.WorkOrderLabel);
        }
        /// <summary>
        /// Selects report entries of the given type and deep-clones them, so setting Document and
        /// IsDefault leaves the master data set unchanged. Each document is loaded from the report
        /// assembly by name: code "5" gives "InventoryPlus.CSV.5".
        /// </summary>
        private List<Reports_Info> GetReportsInfo(int reportType)
        {
            List<Reports_Info> reportsList = null;
            reportsList =
                Service.ServiceFactory.MasterData.GetMasterDataSet()
                    .CReports_InfoColl.Where(s => s.Report_Type == reportType).DeepClone().ToList();
            foreach (Reports_Info reportInfo in reportsList)
            {
                Assembly reportAssemmbly = Common.Utilities.Reports.GetReportAssemblyInfo();
                reportInfo.Document = Common.Utilities.Reports.GetReportDocument(reportAssemmbly,
                    String.Format("InventoryPlus.CSV.{0}", reportInfo.Code));
                // Reset first so that only entries whose code equals
                // Global.CurrentDefaults.Default_Invoice end up marked; if several share that
                // code, each is marked.
                reportInfo.IsDefault = false;
                if (reportInfo.Code == Global.CurrentDefaults.Default_Invoice)
                {
                    reportInfo.IsDefault = true;
                }
            }
            return reportsList;
        }

        /// <summary>
        /// The key is used as both Name and Value, and it is added without a duplicate check.
        /// </summary>
        public void AddCurrencyDetailColl(string key)
        {
            CurrencyDetailColl.Add(new ChoiceList { Name = key, Value = key });
            this.RaisePropertyChanged(x => x.CurrencyDetailColl);
        }
        /// <summary>
        /// Save Company
        /// </summary>
        public void SaveCompany()
        {
            // The company row is read before saving so the audit record keeps the earlier values.
            // The global refresh and the audit entry happen only when the save returns true.
            var compInfo = InvPlusDbHelper.Instance.CreateDbConnection().Query<company>("SELECT * FROM Company WHERE Deleted=0 AND Company_Id = " + Common.Utilities.Global.CurrentCompanyId).FirstOrDefault();
            if (RepositoryServiceRouter.Instance.SaveCompany(string.Empty, Company, string.Empty))
            {
                //Update Global Company Information
                Library.Utility.Instance.RefreshAsync();
                RepositoryServiceRouter.Instance.AuditTrialSave(ModuleNames.COMPANY, AuditOperations.UpdateRecord, compInfo.ObjectToString());
            }
        }
        /// <summary>
        /// Save Defaults
        /// </summary>
        public void SaveDefaults()
        {
            // The defaults row is read before saving so the audit record keeps the values being
            // replaced. On success, doc types are re-initialized from the new Defaults and
            // BranchSqlHelper.Instance is cleared.
            var defaultInfo = RepositoryServiceRouter.Instance.Getdefaults("WHERE Company_Id = " + Common.Utilities.Global.CurrentCompanyId).FirstOrDefault();
            if (RepositoryServiceRouter.Instance.SaveDefaults(string.Empty, Defaults, string.Empty))
            {
                //Initialize Billing Invoice Doc Types
                Global.DefaultBillingInvoiceDocTypes(Defaults);
                BranchSqlHelper.Instance = null;
                RepositoryServiceRouter.Instance.AuditTrialSave(ModuleNames.SETTINGS,
                    AuditOperations.UpdateRecord, defaultInfo.ObjectToString());
            }
        }

        /// <summary>
        /// Unlike SaveDefaults, the audit record stores the item as saved rather than the previous
        /// row, and doc types are re-initialized from that item.
        /// </summary>
        public void SaveRunningSerialDefaults(defaults itm)
        {
            if (RepositoryServiceRouter.Instance.SaveRunningSerialDefaults(itm))
            {
                RepositoryServiceRouter.Instance.AuditTrialSave(ModuleNames.SETTINGS, AuditOperations.UpdateRecord,
                   itm.ObjectToString());
                //Initialize Billing Invoice Doc Types
                Global.DefaultBillingInvoiceDocTypes(itm);
            }
        }

        /// <summary>
        /// Save Backup Detail
        /// </summary>
        /// <param name="type"></param>
        public void SaveBackupDetails(int type)
        {
            // The type is passed through unchanged. On success an audit entry with empty detail
            // text is written, and BackupDetails is reloaded using a filter on company id only.
            if (RepositoryServiceRouter.Instance.SaveBackupDetails(type, "WHERE Company_Id = " + Global.CurrentCompanyId + " AND Deleted = 0", BackupDetails))
            {
                RepositoryServiceRouter.Instance.AuditTrialSave(ModuleNames.BACKUPSETTINGS, AuditOperations.UpdateRecord, string.Empty);
                BackupDetails = RepositoryServiceRouter.Instance.GetBackupDetails("WHERE Company_Id = " + Global.CurrentCompanyId);
            }
        }

        /// <summary>
        /// Save System Parameter
        /// </summary>
        public void SaveSystemParameter()
        {
            // Saves Global.CurrentSystemParameter rather than a property of this view model; the
            // result is not checked.
            RepositoryServiceRouter.Instance.SaveSystemParameter(string.Empty, Global.CurrentSystemParameter, string.Empty);
        }
        /// <summary>
        /// Save Financal Year
        /// </summary>
        public void SaveFinancialYear()
        {
            // The start date comes from Company through FinanceYearStartDate; errors are logged
            // and rethrown so the caller sees the failure.
            try
            {
                RepositoryServiceRouter.Instance.SaveFinancialYear(Company.FinanceYearStartDate());
            }
            catch (Exception ex)
            {
                _logger.Error(ex, ex.ExceptionLogMessage());
                throw;
            }
        }

        public void SaveTDt()
        {
            // StringConcatenation joins the five pieces in order into one command string for
            // Execute; the inserted date comes from GetServerTime(true), not the local clock.
            RepositoryServiceRouter.Instance.Execute(new List<string> { "TRUNCATE TABLE Tdt ;", InvPlusDbHelper.Instance.StorageFolderName(), @"INSERT INTO Tdt (Date)VALUES (", Library.Utility.Instance.GetServerTime(true).MySQLCurrentDateFormat(), ");" }.StringConcatenation());
        }

        public void SaveCustomField()
        {
            // Skipped when the collection is null; otherwise the whole collection is saved in one
            // call.
            if (CustomfieldmasterColl != null)
            {
                try
                {
                    RepositoryServiceRouter.Instance.SaveCustomField(CustomfieldmasterColl.ToList());
                }
                catch (Exception ex)
                {
                    _logger.Error(ex, ex.ExceptionLogMessage());
                    throw;
                }
            }
        }

        public void SavePriceInformationMaster(int saveType)
        {
            // Saves the cloned selection with saveType passed through. LoadContent then reloads
            // every list so PriceInformationsColl shows the saved data.
            if (SelectedPriceInformations != null)
            {
                try
                {
                    RepositoryServiceRouter.Instance.SavePriceInformationMaster(saveType, SelectedPriceInformations);
                    LoadContent();
                }
                catch (Exception ex)
                {
                    _logger.Error(ex, ex.ExceptionLogMessage());
                    throw;
                }
            }
        }
        public void SaveTaxInformationMaster(int saveType)
        {
            // Same flow as SavePriceInformationMaster, for the tax selection.
            if (SelectedTaxInformations != null)
            {
                try
                {
                    RepositoryServiceRouter.Instance.SaveTaxInformationMaster(saveType, SelectedTaxInformations);
                    LoadContent();
                }
                catch (Exception ex)
                {
                    _logger.Error(ex, ex.ExceptionLogMessage());
                    throw;
                }
            }
        }

        public void SaveEmailSettings()
        {
            // Unlike SaveSMSSettings, nothing is reloaded after this save.
            if (EmailSettings != null)
            {
                try
                {
                    RepositoryServiceRouter.Instance.SaveEmailSettings(EmailSettings);
                }
                catch (Exception ex)
                {
                    _logger.Error(ex, ex.ExceptionLogMessage());
                    throw;
                }
            }
        }
        public void SaveSMSSettings()
        {
            // After saving, LoadContent reloads all lists and reads SMSSettings again from the
            // master data set.
            if (SMSSettings != null)
            {
                try
                {
                    RepositoryServiceRouter.Instance.SaveSMSSettings(SMSSettings);
                    LoadContent();
                }
                catch (Exception ex)
                {
                    _logger.Error(ex, ex.ExceptionLogMessage());
                    throw;
                }
            }
        }

        public void SavePaymentMode(int saveType)
        {
            // Saves the cloned payment-mode selection and then reloads everything through
            // LoadContent, which rebuilds SalesPaymentModeColl.
            if (SelectedSalesPaymentMode != null)
            {
                try
                {
                    RepositoryServiceRouter.Instance.SavePaymentMode(saveType, SelectedSalesPaymentMode);
                    LoadContent();
                }
                catch (Exception ex)
                {
                    _logger.Error(ex, ex.ExceptionLogMessage());
                    throw;
                }
            }
        }
        public void RefreshPaymentMode()
        {
            // The call with true runs first and its result is dropped; the collection is then
            // rebuilt from a second call made without the flag.
            ServiceFactory.MasterData.GetPaymentModes(true);
            SalesPaymentModeColl = Service.ServiceFactory.MasterData.GetPaymentModes().ToObservableCollection();
        }

        public void SaveLabelInfo()
        {
            // GetLabelInfo is called for the null check and again for the save. After saving,
            // GetLabelInfo(true) is called and its result is dropped.
            if (ServiceFactory.MasterData.GetLabelInfo() != null)
            {
                try
                {
                    RepositoryServiceRouter.Instance.SaveLabelInfo(ServiceFactory.MasterData.GetLabelInfo());
                    ServiceFactory.MasterData.GetLabelInfo(true);
                }
                catch (Exception ex)
                {
                    _logger.Error(ex, ex.ExceptionLogMessage());
                    throw;
                }
            }
        }
        public long CountItemPrice(Int64 priceId)
        {
            // Returns how many ProductInformations rows reference the price id; 0 means no product
            // uses it.
            return RepositoryServiceRouter.Instance.RecordCount("SELECT COUNT(*) FROM ProductInformations WHERE PriceInformationsID=" + priceId + "");
        }

        /// Refresh master Custom field detail
        public void RefreshCustomFields()
        {
            // Reads the repository directly with a Deleted = 0 filter, rather than the master data
            // set that loadAsyncData uses.
            CustomfieldmasterColl = RepositoryServiceRouter.Instance.GetCustom_field_master("WHERE Deleted = 0").ToObservableCollection<Custom_field_master>();
        }
        public List<FileTemplate> GetFileTemplateById(int id)
        {
            // StringConcatenation joins the pieces into one filter: report type 0, the given
            // report id, non-deleted rows and the current company, newest Template_Id first.
            return RepositoryServiceRouter.Instance
                .GetFileTemplate(new List<string>{"WHERE Report_type = 0 AND Reports_Info_id = " , id.ToString(),"AND Deleted = 0 AND Company_Id = " , InvPlusDbHelper.Instance.CurrentCompanyIdText(), "ORDER BY Template_Id DESC"}.StringConcatenation()).ToList();
        }

        public List<FieldList> GetAvailableFieldsById(Int64 id)
        {
            // Filter joined the same way as in GetFileTemplateById, limited to the template id and
            // current company and ordered by DisplayIndex.
            return RepositoryServiceRouter.Instance.GetFieldList((new List<string>{"WHERE Deleted = 0 AND Template_Id = " , id.ToString(), "AND Company_Id = " , InvPlusDbHelper.Instance.CurrentCompanyIdText() , "ORDER BY DisplayIndex"}.StringConcatenation())).ToList();
        }

        public List<FileTemplateDetails> GetAllocatedFieldTemplateById(Int64 id)
        {
           // Unlike the two queries above, this filter has no company condition; rows are ordered
           // by DisplayIndex.
           return RepositoryServiceRouter.Instance.GetFileTemplateDetails("WHERE Template_Id = " + id + "AND Deleted = 0 ORDER BY [DisplayIndex]").ToList();
        }

        public void SaveFileTemplateInfo(FileTemplate fileTemplate, ObservableCollection<FileTemplateDetails> templateDetails, int saveType)
        {
            // A null template is skipped; null details are passed on as a null list instead of an
            // empty one.
            if (fileTemplate != null)
            {
                try
                {
                    RepositoryServiceRouter.Instance.SaveFileTemplateInfo(fileTemplate, templateDetails != null ? templateDetails.ToList() : null, saveType);
                }
                catch (Exception ex)
                {
                    _logger.Error(ex, ex.ExceptionLogMessage());
                    throw;
                }
            }
        }
    }
}
