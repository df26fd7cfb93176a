/*
 * Backs a broker maintenance screen. onLoad fills four lists: brokerage-type choices from the
 * BrokerageType enum, customers, brokers, and the cash and bank ledgers. SaveBroker writes the
 * selected broker back to storage. The form edits a clone held in SelectedItem, so entries in
 * BrokerColl change only after a save and reload. SaveBroker stamps user and time fields and can
 * build an audit entry. It then saves through RepositoryServiceRouter, updates the broker cache in
 * BusinessData, queues a sync and calls onLoad to refresh every list.
 */
using Business.Data;
using static Business.Data.Constants;
using Common.Utilities;
using DevExpress.Mvvm;
using DevExpress.Mvvm.POCO;
using InventoryPlus.GeneralSettings;
using InventoryPlus.Library;
using InventoryPlus.Service;
using NLog;
using System;
using System.Collections.Generic;
using System.Collections.ObjectModel;
using System.Linq;
using System.Text;
using Constants = Business.Data.Constants;
namespace InventoryPlus.ViewModel
{    
    public class BrokerageViewModel : BindableBase
    {
        private static Logger logger = LogManager.GetCurrentClassLogger();
        public BrokerageViewModel()
        {
            
        }

        private int _Errors;

        public int Errors
        {
            get { return _Errors; }
            set { _Errors = value; RaisePropertyChanged("Errors"); }
        }


        private bool _isDeleteBtnEnable;

        public bool isDeleteBtnEnable
        {
            get { return _isDeleteBtnEnable; }
            set { _isDeleteBtnEnable = value; RaisePropertyChanged("isDeleteBtnEnable"); }
        }


        private List<Brokerage> _BrokerColl;

        public List<Brokerage> BrokerColl
        {
            get { return _BrokerColl; }
            set
            {
                _BrokerColl = value;
                // Passes the same list reference to the general ledger view model, not a copy, so
                // both view models see one broker list after every reload.
                ViewModelFactory.GetGeneralLedgerViewModel().BrokerColl = value;
                RaisePropertyChanged("BrokerColl");
            }
        }

        private ObservableCollection<Heads> _CustomerColl;

        public ObservableCollection<Heads> CustomerColl
        {
            get { return _CustomerColl; }
            set { _CustomerColl = value; RaisePropertyChanged("CustomerColl"); }
        }


        private List<Heads> _LedgerColl;

        public List<Heads> LedgerColl
        {
            get { return _LedgerColl; }
            set { _LedgerColl = value; RaisePropertyChanged("LedgerColl"); }
        }

        private Brokerage _SelectedItem;

        public Brokerage SelectedItem
        {
            get { return _SelectedItem; }
            set
            {
                // A null assignment keeps the current selection but still re-raises
                // isDeleteBtnEnable.
                if (value != null)
                {
                    isDeleteBtnEnable = true;
                    // The clone lets the form be edited without touching the matching entry in
                    // BrokerColl until a save reloads the list.
                    _SelectedItem = value.DeepClone<Brokerage>();

                    // Any Id of zero or less, for example 0 or -1, leaves delete disabled; a
                    // positive Id such as 12 leaves it enabled.
                    if(value.Id <= 0)
                    {
                        isDeleteBtnEnable = false;
                    }
                    RaisePropertyChanged("SelectedItem");
                }
                RaisePropertyChanged("isDeleteBtnEnable");
            }
        }
        private List<ChoiceList> _BrokerageType;

        public List<ChoiceList> BrokerageType
        {
            get { return _BrokerageType; }
            set { _BrokerageType = value; RaisePropertyChanged("BrokerageType"); }
        }

        public void onLoad()
        {
            // Each enum value becomes a ChoiceList whose Id is its integer value and whose
            // ItemName is its description text, in the order EnumUtils.GetValues returns them.
            var _Categories = EnumUtils.GetValues(typeof(BrokerageType)).Cast<BrokerageType>();                        
            BrokerageType = _Categories.Select(_BrokerageType => {
                var choice = new ChoiceList();
                choice.Id = (int)_BrokerageType;
                choice.ItemName = EnumUtils.GetDescription(_BrokerageType);                
                return choice;
            }).ToList();
            RaisePropertyChanged("BrokerageType");

            // ResetSerial below then works on this view model's own copy instead of the collection
            // the service returned.
            CustomerColl = ServiceFactory.Accounting.GetCustomers(false).DeepClone<ObservableCollection<Heads>>() ;
            CustomerColl.ResetSerial(0, new Heads());
            RaisePropertyChanged("CustomerColl");

            BrokerColl = ServiceFactory.BusinessData.GetBrokers(true);

            #region Avoid null Broker
            // If no broker with Id -1 came back from the service, a Heads entry with Id -1 named
            // Staff is passed to CustomerColl.ResetSerial with 1.
            var checkIfOneBrokerExists = BrokerColl.Count(s => s.Id == -1);
            if (checkIfOneBrokerExists <= 0)
            {
                CustomerColl.ResetSerial(1, new Heads() { Id = -1, LedgerName = "Staff"});
            }
            #endregion

            List<Heads> ledger = ServiceFactory.Accounting.GetAllHeads(false);
            // Keeps only heads whose Id equals the predefined cash or bank ledger Id for the
            // current ServiceFactory.Environment.
            LedgerColl =
              ledger.Where(s => s.Id == Constants.PredefinedLedger.cashId(InventoryPlus.Service.ServiceFactory.Environment) || s.Id == Constants.PredefinedLedger.bankId(InventoryPlus.Service.ServiceFactory.Environment)).ToList();
            RaisePropertyChanged("LedgerColl");
            // Every reload ends with delete disabled, so after any SaveBroker call a broker must
            // be selected again before delete is available.
            isDeleteBtnEnable = false;
            RaisePropertyChanged("isDeleteBtnEnable");

        }

        /// <summary>
        /// The count comes back through the out parameter; a value above zero means at least one
        /// sales header refers to this broker.
        /// </summary>
        public void IsTraderExistInInvoice(long Id , out long sales)
        {            
            // Counts the sales headers whose BrokerageID is the given broker's Id.
            sales = RepositoryServiceRouter.Instance.RecordCount("select count(*) from Sales_header where BrokerageID =" + Id);

        }

        /// <summary>
        /// saveType is compared with Constants.RecordState values cast to int. Any other value, or
        /// a null SelectedItem, saves nothing but still reloads through onLoad.
        /// </summary>
        public void SaveBroker(int saveType)
        {
            StringBuilder sb = new StringBuilder();
            switch (saveType)
            {
                case (int)Constants.RecordState.New:
                    if (SelectedItem != null)
                    {
                        try
                        {
                            SelectedItem.BrokerageCode = ServiceFactory.BusinessData.GetLastCreatedBrokerCode();
                            SelectedItem.created_by = Utility.Instance.LoggedInUser;
                            SelectedItem.created_at = DateTime.Now;


                            // branch_id is set only when multiple branches are enabled; otherwise
                            // it keeps whatever value the clone already held.
                            if (PropertySettings.Instance.EnableMultipleBranch)
                            {
                                SelectedItem.branch_id = Utility.Instance.GetSelectedBranchId();
                            }

                            // The first argument is false here and true in the edit and delete
                            // branches. The returned key replaces the clone's Id, so the cache and
                            // the sync queue get the stored Id.
                            SelectedItem.Id = RepositoryServiceRouter.Instance.SaveBrokerage(false, "", SelectedItem, "");
                            InventoryPlus.Service.ServiceFactory.BusinessData.AddBrokerToCache(SelectedItem);
                        }
                        catch (Exception err)
                        {
                            logger.Error(err, err.ExceptionNestedErrorMessage());
                            // Failures are logged and rethrown, so the sync call and the closing
                            // onLoad are skipped when the save fails.
                            throw err;
                        }

                        SyncService.Instance.QueueSync(SelectedItem.Id.ToString(), null, SyncModule.Brokerage, SyncOperations.New, "");


                    }
                    break;
                case (int)Constants.RecordState.Edit:
                    if (SelectedItem != null)
                    {
                        try
                        {
                            SelectedItem.modified_by = Utility.Instance.LoggedInUser;
                            SelectedItem.modified_at = DateTime.Now;

                            if (PropertySettings.Instance.EnableAuditTrial)
                            {
                                string json = Utility.Instance.ObjectToJson(SelectedItem);
                                // If building the entry throws, the string never reaches Append,
                                // so the builder stays empty and the save still goes ahead.
                                try
                                {
                                    // ModifiedData holds the record's JSON encoded as Base64.
                                    // RecordState_Id receives the enum member's name, which is
                                    // what string concatenation produces.
                                    sb.Append("{\"UserName\":\"" + Utility.Instance.LoggedInUser + "\"" +
                                   ",\"ItemId\":\"" + SelectedItem.Id + "\"" +
                                   ",\"FormName\":\"" + ViewModelFactory.MenuBarCommand.BranchCurrentlyLoggedInAsMessage()  + "\"" +
                                   ",\"RecordState_Id\":\"" + Constants.RecordState.Edit + "\"" +
                                   ",\"RecordModifiedDateTime\":\"" + DateTime.Now.MakeDateTimeSqlReady() + "\"" +
                                   ",\"ModifiedData\":" + json.ToBase64() + "}");
                                }
                                catch { }
                            }                            
                            // Without audit trail, or after a failed build,
                            // GetDataForCustomModifyHistory works on an empty builder.
                            RepositoryServiceRouter.Instance.SaveBrokerage(true, "", SelectedItem, sb.GetDataForCustomModifyHistory());
                            InventoryPlus.Service.ServiceFactory.BusinessData.UpdateBrokerInCache(SelectedItem);
                        }
                        catch (Exception err)
                        {
                            logger.Error(err, err.ExceptionNestedErrorMessage());
                            throw err;
                        }

                        SyncService.Instance.QueueSync(SelectedItem.Id.ToString(), null, SyncModule.Brokerage, SyncOperations.Modify, "");


                    }
                    break;
                case (int)Constants.RecordState.Delete:
                    if (SelectedItem != null)
                    {
                        try
                        {
                            // A delete only sets the is_deleted flag and saves the record through
                            // the same call as an edit; afterwards the broker is dropped from the
                            // cache by Id.
                            SelectedItem.is_deleted = true;
                            SelectedItem.modified_by = Utility.Instance.LoggedInUser;
                            SelectedItem.modified_at = DateTime.Now;

                            if (PropertySettings.Instance.EnableAuditTrial)
                            {
                                string json = Utility.Instance.ObjectToJson(SelectedItem);
                                try
                                {
                                    sb.Append("{\"UserName\":\"" + Utility.Instance.LoggedInUser + "\"" +
                                   ",\"ItemId\":\"" + SelectedItem.Id + "\"" +
                                   ",\"FormName\":\"" + ViewModelFactory.MenuBarCommand.BranchCurrentlyLoggedInAsMessage()  + "\"" +
                                   ",\"RecordState_Id\":\"" + Constants.RecordState.Delete + "\"" +
                                   ",\"RecordModifiedDateTime\":\"" + DateTime.Now.MakeDateTimeSqlReady() + "\"" +
                                   ",\"ModifiedData\":" + json.ToBase64() + "}");
                                }
                                catch { }
                            }

                            RepositoryServiceRouter.Instance.SaveBrokerage(true, "", SelectedItem, sb.GetDataForCustomModifyHistory());
                            InventoryPlus.Service.ServiceFactory.BusinessData.RemoveBrokerFromCache(SelectedItem.Id);
                        }
                        catch (Exception err)
                        {
                            logger.Error(err, err.ExceptionNestedErrorMessage());
                            throw err;
                        }

                        // Queued only after the save and cache removal succeed, using the same Id
                        // as the stored record.
                        SyncService.Instance.QueueSync(SelectedItem.Id.ToString(), null, SyncModule.Brokerage, SyncOperations.Delete, "");


                    }

                    break;
            }
            // Runs after every branch. It also reassigns BrokerColl, which refreshes the general
            // ledger view model's list.
            onLoad();
        }
    }
}
