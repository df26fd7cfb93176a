/*
 * Maintains locations and branch records for a view bound to this model. onLoad pulls locations,
 * the login company's brokerages and branch records through RepositoryServiceRouter and publishes
 * them as bindable collections. Save and SaveBranchInfo act on a form mode (new, edit or delete),
 * stamp the selected record with the current user and server time, pass it to the repository, then
 * call onLoad so the lists show the stored state. Selecting a branch fills BranchLocation and
 * SyncBranchInfo, which SaveBranchInfo later turns back into child rows and a comma-joined key
 * list. Two helpers build a sync-module choice list from an enum and write master sync-module rows
 * to the local database.
 */
using System;
using System.Collections.Generic;
using System.Collections.ObjectModel;
using System.Linq;
using System.Resources;
using System.Text;
using Business.Data;
using Dapper;
using DevExpress.Mvvm;
using InventoryPlus.Library;
using InventoryPlus.Service;
using Common.Utilities;
using System.Data;
using NLog;
using System.ServiceModel;
using Constants = Business.Data.Constants;

namespace InventoryPlus.ViewModel
{
    /// <summary>
    /// Most setters raise change notifications through BindableBase. BranchLocation and
    /// SyncBranchInfo raise none, so views learn of their new contents only through the
    /// notifications raised by the SelectedBranch setter.
    /// </summary>
    public class LocationsViewModel : BindableBase
    {
        /// <summary>
        /// One logger is shared by all instances and is written in every catch block before the
        /// exception is rethrown.
        /// </summary>
        private static Logger logger = LogManager.GetCurrentClassLogger();

        #region Properties

        Locations _SelectedLocations;
        public Locations SelectedLocations
        {
            get { return _SelectedLocations; }
            set
            {
                // Assigning null keeps the previous selection, yet the change notification below
                // still fires.
                if (value != null)
                {
                    _SelectedLocations = value;
                    // A record with a positive key is replaced by the result of DeepClone, so the
                    // form edits that object rather than the entry held in LocationsColl; a record
                    // with key 0 is kept by reference.
                    if (value.LocationsKey > 0)
                        _SelectedLocations = value.DeepClone();
                }
                RaisePropertyChanged("SelectedLocations");
            }
        }

        ObservableCollection<Locations> _LocationsColl;
        public ObservableCollection<Locations> LocationsColl
        {
            get { return _LocationsColl; }
            set { _LocationsColl = value; RaisePropertyChanged("LocationsColl"); }
        }

        ObservableCollection<Branch_Info> _BranchInfo;
        public ObservableCollection<Branch_Info> BranchInfo
        {
            get { return _BranchInfo; }
            set
            {
                _BranchInfo = value;
                RaisePropertyChanged("BranchInfo");
                // Every assignment also copies the list into Session.BranchInfoList, so the value
                // must not be null because ToList is called on it.
                Session.BranchInfoList = _BranchInfo.ToList();
            }
        }

        Branch_Info _SelectedBranch;
        public Branch_Info SelectedBranch
        {
            get { return _SelectedBranch; }
            set
            {
                // BranchLocation is rebuilt on every assignment, including an assignment of null.
                BranchLocation = new List<object>();
                if (value != null)
                {
                    _SelectedBranch = value;
                    if (value.LocationKey > 0)
                        _SelectedBranch = value.DeepClone();
                    // Collects the LocationKey of each active Branch_Locations row whose
                    // Branch_Info_Key equals the selected branch's LocationKey.
                    foreach (var item in RepositoryServiceRouter.Instance.GetBranch_Locations(String.Format($"WHERE Branch_Info_Key={_SelectedBranch.LocationKey} AND IsActive=1")).Select(s => s.LocationKey).ToList())
                        BranchLocation.Add(item);
                    // With no active rows, location key 1 is used, so BranchLocation always holds
                    // at least one entry after the setter runs; the else branch applies the same
                    // default when null is assigned.
                    if (BranchLocation == null || BranchLocation.Count() == 0)
                        BranchLocation.Add(1);
                }
                else
                    BranchLocation.Add(1);
                SyncBranchInfo = new List<object>();
                string[] result = new string[0];
                // After a null assignment _SelectedBranch still holds the earlier branch, so that
                // branch's keys are split again.
                if (_SelectedBranch != null && !String.IsNullOrEmpty(_SelectedBranch.Branch_InfoKeys))
                    result = _SelectedBranch.Branch_InfoKeys.Split(',');
                foreach (string item in result)
                {
                    // Empty entries and the branch's own name are skipped; for example,
                    // Branch_InfoKeys "North,,South,Main" with BranchName "Main" yields North and
                    // South.
                    if (!String.IsNullOrEmpty(item) && !item.Equals(_SelectedBranch.BranchName))
                        SyncBranchInfo.Add(item);
                }
                RaisePropertyChanged("SelectedBranch");
                RaisePropertyChanged("SyncBranchInfo");
                // BranchInfo is announced again so bound lists refresh together with the new
                // selection.
                RaisePropertyChanged("BranchInfo");
            }
        }

        /// <summary>
        /// Holds location keys as objects; SaveBranchInfo turns each one back into a number with
        /// Convert.ToInt64.
        /// </summary>
        List<object> _BranchLocation;
        public List<object> BranchLocation
        {
            get { return _BranchLocation; }
            set { _BranchLocation = value; }
        }

        /// <summary>
        /// Holds the names of the other branches linked to the selected one; SaveBranchInfo joins
        /// them with commas into Branch_InfoKeys.
        /// </summary>
        List<object> _SyncBranchInfo;
        public List<object> SyncBranchInfo
        {
            get { return _SyncBranchInfo; }
            set { _SyncBranchInfo = value; }
        }


        string _Brokerage_Label;
        public string Brokerage_Label
        {
            get
            {
                // Read again on every get for Session.SelectedCompany; the field keeps only the
                // last value read, and an empty label falls back to
                // LocalResources.Strings.Inventory_App.
                _Brokerage_Label = Landlord.GetLandlord(Session.SelectedCompany).Brokerage_Label;
                if (String.IsNullOrEmpty(_Brokerage_Label)) _Brokerage_Label = LocalResources.Strings.Inventory_App;
                return _Brokerage_Label;
            }
        }

        List<Brokerage> _BrokerColl;
        public List<Brokerage> BrokerColl
        {
            get { return _BrokerColl; }
            set { _BrokerColl = value; RaisePropertyChanged("BrokerColl"); }
        }

        private ObservableCollection<ChoiceList> _SyncModuleColl;
        public ObservableCollection<ChoiceList> SyncModuleColl
        {
            get { return _SyncModuleColl; }
            set
            {
                _SyncModuleColl = value;
                RaisePropertyChanged("SyncModuleColl");
            }
        }
        #endregion

        public LocationsViewModel()
        {
            
        }

        /// <summary>
        /// Doubles each single quote so the text can sit inside a quoted SQL literal, for example
        /// O'Neil becomes O''Neil; a null value converts to an empty string.
        /// </summary>
        private static string ToSqlLiteralText(object value)
        {
            return Convert.ToString(value).Replace("'", "''");
        }

        /// <summary>
        /// Called after every save to reload all bound lists.
        /// </summary>
        public void onLoad()
        {
            // An empty filter returns every location; the branch query below also uses an empty
            // filter.
            var locations = RepositoryServiceRouter.Instance.GetLocations("");
            LocationsColl = locations.ToObservableCollection();

            // Only brokerages of Session.LoginCompany are loaded, and the call waits for the async
            // result before continuing.
            BrokerColl = RepositoryServiceRouter.Instance.GetBrokerageAsync($"WHERE CompanyKey={Session.LoginCompany}").Result.ToList();
            // Assigning through the property also refreshes Session.BranchInfoList.
            BranchInfo = RepositoryServiceRouter.Instance.GetBranch_Info("").ToObservableCollection();
            // Brokerage_Label has no setter, so this notification makes bound views read it again.
            RaisePropertyChanged("Brokerage_Label");
        }

        #region  Save
        /// <summary>
        /// saveType is compared with FORM_NEW, FORM_EDIT and FORM_DELETE; any other value skips
        /// every branch but still reloads and syncs locations. A repository error is logged and
        /// rethrown, which skips QueueSync, onLoad and SyncLocations.
        /// </summary>
        public void Save(int saveType)
        {
            StringBuilder lsCmd = new StringBuilder();

            //Locations Defualt
            if (SelectedLocations != null && SelectedLocations.LocationsKey == SelectedLocations.DefaultLocation)
            {
                // A location listed as its own default has DefaultLocation cleared to 0 before any
                // mode runs.
                SelectedLocations.DefaultLocation = 0;
            }
            if (Constants.FORM_NEW == saveType)
            {
                if (SelectedLocations != null)
                {
                    try
                    {
                        SelectedLocations.ModifyBy = Library.Utility.Instance.CurrentIdentity.UserInfoKey;
                        SelectedLocations.ModifyDate = ServerDateTime.Now;
                        // When multiple branches are enabled, a new location is assigned the
                        // branch currently selected by the user.
                        if (InventoryPlus.GeneralSettings.PropertySettings.Instance.EnableMultipleBranch)
                            SelectedLocations.BranchKey = Library.Utility.Instance.GetSelectedBranchId();
                        // Passing !TRANS_UPDATE marks an insert; the returned key is written back
                        // so the QueueSync call below uses the new key.
                        SelectedLocations.LocationsKey = RepositoryServiceRouter.Instance.SaveLocations(!Constants.TRANS_UPDATE, "", SelectedLocations, "");
                    }
                    catch (Exception ex)
                    {
                        logger.Error(ex, ex.stackTrace());
                        throw ex;
                    }

                    // Sync is queued only after the save returns, keyed by the location key as
                    // text.
                    SyncService.Instance.QueueSync(SelectedLocations.LocationsKey.ToString(), null, Constants.SyncModule.LOCATIONS, Constants.SyncOperations.NEW, "");
                }
            }
            if (Constants.FORM_EDIT == saveType)
            {
                if (SelectedLocations != null)
                {
                    try
                    {
                        SelectedLocations.ModifyBy = Library.Utility.Instance.CurrentIdentity.UserInfoKey;
                        SelectedLocations.ModifyDate = ServerDateTime.Now;
                        // The audit INSERT is built only when audit trail is enabled;
                        // GetDifferences supplies the changed values of the selected location.
                        if (InventoryPlus.GeneralSettings.PropertySettings.Instance.EnableAuditTrial)
                        {
                            var oocString = SelectedLocations.GetDifferences();

                            try
                            {
                                // Placeholders 1 to 8 take the column names and 9 to 15 the
                                // values. The key column is left as the @LogAuditTrialKey
                                // parameter, and values 11, 13 and 15 are quoted, with the
                                // difference text passed through ToSqlLiteralText first.
                                lsCmd.AppendFormat(@"INSERT INTO {0} ({1},{2},{3},{4},{5},{6},{7},{8}) 
VALUES(@LogAuditTrialKey,{9},{10},'{11}',{12},'{13}',{14},'{15}');",
                                                Constants.TABLE_LOG_AUDIT_TRIAL,
                                                LogAuditTrialTable.LogAuditTrialKey, //1
                                                LogAuditTrialTable.LogName, //2
                                                LogAuditTrialTable.CompanyKey, //3
                                                LogAuditTrialTable.TableName, //4
                                                LogAuditTrialTable.Action, //5
                                                LogAuditTrialTable.ModifyDate, //6
                                                LogAuditTrialTable.ModifyBy, //7
                                                LogAuditTrialTable.Difference, //8
                                                Constants.TRANSACTION_TYPE_LOCATION, //9
                                                Session.LoginCompany, //10
                                                Constants.TAB_LOCATIONS, //11
                                                Constants.FORM_EDIT, //12
                                                ServerDateTime.Now.ToString("yyyy-MM-dd HH:mm:ss"), //13
                                                Library.Utility.Instance.CurrentIdentity.UserInfoKey, //14
                                                ToSqlLiteralText(StringExtension.GetDifferences(oocString))); //15
                            }
                            catch { }
                        }

                        // The audit command goes in as the fourth argument and is an empty string
                        // when audit is off or building it threw.
                        RepositoryServiceRouter.Instance.SaveLocations(Constants.TRANS_UPDATE, "", SelectedLocations, lsCmd.ToString());
                    }
                    catch (Exception ex)
                    {
                        logger.Error(ex, ex.stackTrace());
                        throw ex;
                    }

                    SyncService.Instance.QueueSync(SelectedLocations.LocationsKey.ToString(), null, Constants.SyncModule.LOCATIONS, Constants.SyncOperations.EDIT, "");
                }
            }
            if (Constants.FORM_DELETE == saveType)
            {
                if (SelectedLocations != null)
                {
                    try
                    {
                        SelectedLocations.ModifyBy = Library.Utility.Instance.CurrentIdentity.UserInfoKey;
                        SelectedLocations.ModifyDate = ServerDateTime.Now;
                        // Deletion is done by setting IsDeleted and saving the record as an
                        // update, so the row is kept.
                        SelectedLocations.IsDeleted = true;
                        if (InventoryPlus.GeneralSettings.PropertySettings.Instance.EnableAuditTrial)
                        {
                            var oocString = SelectedLocations.GetDifferences();

                            try
                            {
                                lsCmd.AppendFormat(@"INSERT INTO {0} ({1},{2},{3},{4},{5},{6},{7},{8}) 
VALUES(@LogAuditTrialKey,{9},{10},'{11}',{12},'{13}',{14},'{15}');",
                                                Constants.TABLE_LOG_AUDIT_TRIAL,
                                                LogAuditTrialTable.LogAuditTrialKey, //1
                                                LogAuditTrialTable.LogName, //2
                                                LogAuditTrialTable.CompanyKey, //3
                                                LogAuditTrialTable.TableName, //4
                                                LogAuditTrialTable.Action, //5
                                                LogAuditTrialTable.ModifyDate, //6
                                                LogAuditTrialTable.ModifyBy, //7
                                                LogAuditTrialTable.Difference, //8
                                                Constants.TRANSACTION_TYPE_LOCATION, //9
                                                Session.LoginCompany, //10
                                                Constants.TAB_LOCATIONS, //11
                                                Constants.FORM_DELETE, //12
                                                ServerDateTime.Now.ToString("yyyy-MM-dd HH:mm:ss"), //13
                                                Library.Utility.Instance.CurrentIdentity.UserInfoKey, //14
                                                ToSqlLiteralText(StringExtension.GetDifferences(oocString))); //15
                            }
                            catch { }
                        }
                        // Same update call as the edit path, now carrying IsDeleted and the delete
                        // audit entry.
                        RepositoryServiceRouter.Instance.SaveLocations(Constants.TRANS_UPDATE, "", SelectedLocations, lsCmd.ToString());
                    }
                    catch (Exception ex)
                    {
                        logger.Error(ex, ex.stackTrace());
                        throw ex;
                    }

                    SyncService.Instance.QueueSync(SelectedLocations.LocationsKey.ToString(), null, Constants.SyncModule.LOCATIONS, Constants.SyncOperations.DELETE, "");
                }
            }
            // Reloads after every mode, then calls SyncLocations.
            onLoad();
            Library.Utility.Instance.SyncLocations();
        }
        #endregion
        #region Save Branch Info
        /// <summary>
        /// Unlike Save, this method queues no sync entry and ends with only a reload.
        /// </summary>
        public void SaveBranchInfo(int saveType)
        {
            StringBuilder lsCmd = new StringBuilder();
            if (Constants.FORM_NEW == saveType)
            {
                if (SelectedBranch != null)
                {
                    try
                    {
                        SelectedBranch.ModifyBy = Library.Utility.Instance.CurrentIdentity.UserInfoKey;
                        SelectedBranch.ModifyDate = ServerDateTime.Now;
                        // A new branch with no chosen locations gets location key 1, the same
                        // default the SelectedBranch setter uses.
                        if (BranchLocation == null || BranchLocation.Count() == 0)
                        {
                            BranchLocation = new List<object>();
                            BranchLocation.Add(1);
                        }

                        // Each stored key becomes a Branch_Locations row with only LocationKey
                        // set; Convert.ToInt64 accepts boxed numbers or numeric strings.
                        List<Branch_Locations> BranchLocation_Grid = new List<Branch_Locations>();
                        foreach (var item in BranchLocation)
                        {
                            Branch_Locations branchLocation = new Branch_Locations();
                            branchLocation.LocationKey = Convert.ToInt64(item);
                            BranchLocation_Grid.Add(branchLocation);
                        }
                        SelectedBranch.Branch_Locations_GridDataSource = BranchLocation_Grid;

                        // The branch's own name is dropped before joining; for example, North,
                        // Main and South with BranchName Main are stored as "North,South".
                        SyncBranchInfo.Remove(_SelectedBranch.BranchName);
                        SelectedBranch.Branch_InfoKeys = string.Join(",", SyncBranchInfo);
                        // The key returned by the insert is written back into the selected branch.
                        SelectedBranch.Branch_InfoKey = RepositoryServiceRouter.Instance.SaveBranchInfo(!Constants.TRANS_UPDATE, "", SelectedBranch, "");
                    }
                    catch (Exception ex)
                    {
                        logger.Error(ex, ex.stackTrace());
                        throw ex;
                    }
                }
            }
            if (Constants.FORM_EDIT == saveType)
            {
                if (SelectedBranch != null)
                {
                    try
                    {
                        SelectedBranch.ModifyBy = Library.Utility.Instance.CurrentIdentity.UserInfoKey;
                        SelectedBranch.ModifyDate = ServerDateTime.Now;

                        // The statement that removes the branch's current Branch_Locations rows is
                        // passed as the second argument together with the new grid rows built
                        // below.
                        lsCmd.AppendFormat(@" DELETE FROM Branch_Locations WHERE Branch_InfoKey={0}; ",
                            SelectedBranch.LocationKey.ToStr());

                        List<Branch_Locations> BranchLocation_Grid = new List<Branch_Locations>();
                        foreach (var item in BranchLocation)
                        {
                            Branch_Locations branchLocation = new Branch_Locations();
                            branchLocation.LocationKey = Convert.ToInt64(item);
                            BranchLocation_Grid.Add(branchLocation);
                        }
                        SelectedBranch.Branch_Locations_GridDataSource = BranchLocation_Grid;

                        // A null SyncBranchInfo is replaced by an empty list, which stores an
                        // empty Branch_InfoKeys.
                        if (SyncBranchInfo != null)
                            SyncBranchInfo.Remove(_SelectedBranch.BranchName);
                        else
                            SyncBranchInfo = new List<object>();
                        SelectedBranch.Branch_InfoKeys = string.Join(",", SyncBranchInfo);
                        RepositoryServiceRouter.Instance.SaveBranchInfo(Constants.TRANS_UPDATE, lsCmd.ToString(), SelectedBranch, "");
                    }
                    catch (Exception ex)
                    {
                        logger.Error(ex, ex.stackTrace());
                        throw ex;
                    }
                }
            }
            if (Constants.FORM_DELETE == saveType)
            {
                if (SelectedBranch != null)
                {
                    try
                    {
                        // The delete mode removes only the Branch_Locations rows tied to the
                        // branch's LocationKey; the Branch_Info record itself is not saved or
                        // changed here.
                        lsCmd.AppendFormat(@" DELETE FROM Branch_Locations WHERE Branch_InfoKey={0} ",
                            SelectedBranch.LocationKey.ToStr());
                        RepositoryServiceRouter.Instance.Execute(lsCmd.ToString());
                    }
                    catch (Exception ex)
                    {
                        logger.Error(ex, ex.stackTrace());
                        throw ex;
                    }
                }
            }
            // Reloads locations, brokerages and branches so the view shows the result.
            onLoad();
        }
        #endregion
        #region Sync Mod
        /// <summary>
        /// Load Sync Module
        /// </summary>
        public void LoadSyncModuleCollection()
        {
            // Produces one ChoiceList per SyncModule member, with the numeric enum value as text
            // in Value and its Description as Text; for example, a member with value 3 gets Value
            // "3". The local variable shares its name with the field but is separate from it.
            var _SyncModuleColl = Enum.GetValues(typeof(Constants.SyncModule)).Cast<Constants.SyncModule>().Select(_SyncModule => new ChoiceList
            {
                Value = ((int)_SyncModule).ToString(),
                Text = _SyncModule.Description()
            });

            SyncModuleColl = _SyncModuleColl.ToObservableCollection();
        }

        /// <summary>
        /// Save Branch Sync Module
        /// </summary>
        public void SaveBranchSync()
        {
            // The database connection is opened explicitly before the per-row updates and is
            // disposed when the using block ends.
            using (var db = InvPlusDbHelper.Instance.CreateDb())
            {
                db.Open();
                // The master dataset is requested with false, and its Sync_Module rows are copied
                // row by row into the local database.
                var masterDb = InventoryPlus.Service.ServiceFactory.MasterData.GetMasterDataSet(false);

                foreach (var masterData in masterDb.Sync_Module)
                {
                    try
                    {
                        // Each row is updated on its own; an exception from one row is ignored and
                        // the loop carries on with the next row.
                        SimpleCRUD.Update(db, masterData);
                    }
                    catch { }
                }
            }
        }
        #endregion

    }
}
