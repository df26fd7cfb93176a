/*
 * Backs a bill-of-materials editing screen: it loads the BOM headers and a type choice list, and
 * when a header is selected it fetches that header's detail rows into a source list and a
 * destination list, split by the IsDestination flag. SaveBOM picks an insert, update or delete
 * path from a numeric code. Insert and update write the header and then both detail lists through
 * the repository router. Delete runs one combined SQL batch and reloads. onLoadBOM fills BOMType
 * and BOMHeaders, and NewBOM prepares an unsaved header with empty detail lists.
 */
using System;
using System.Collections.Generic;
using System.Collections.ObjectModel;
using Business.Data;
using Common.Utilities;
using DevExpress.Mvvm;
using System.Linq;
using System.Text;
using InventoryPlus.Library;
using Constants = Business.Data.Constants;

namespace InventoryPlus.ViewModel
{
    public partial class BOMItemsViewModel : BindableBase
    {
        private static NLog.Logger _logger = NLog.LogManager.GetLogger("InventoryPlus.ViewModel.BOMItemsViewModel");

        #region Properties

        private ObservableCollection<BOM_Header> _BOMHeaders;
        public ObservableCollection<BOM_Header> BOMHeaders
        {
            get { return _BOMHeaders; }
            set { _BOMHeaders = value; RaisePropertyChanged(nameof(BOMHeaders)); }
        }

        private List<ChoiceList> _BOMType;
        public List<ChoiceList> BOMType
        {
            get { return _BOMType; }
            set { _BOMType = value; RaisePropertyChanged(nameof(BOMType)); }
        }

        private BOM_Header _SelectedBOMItem;
        public BOM_Header SelectedBOMItem
        {
            get { return _SelectedBOMItem; }
            set
            {
                _SelectedBOMItem = value;

                // Details are looked up only for a header with a positive ID; a null selection or
                // a non-positive ID gets two empty lists instead.
                if (_SelectedBOMItem != null && _SelectedBOMItem.ID > 0)
                {
                    BOMDetailsSource = new ObservableCollection<BOM_Details>();
                    BOMDetailsDestination = new ObservableCollection<BOM_Details>();
                    
                    // Get details of current bom
                    BOMDetailsSource = new ObservableCollection<BOM_Details>(RepositoryServiceRouter.Instance.GetBOM_Details("BOM_FK = " + _SelectedBOMItem.ID + " and IsDestination = 0 order by LocationOrder"));
                    // The two queries differ only in the IsDestination value, so each stored row
                    // lands in exactly one list. For example, selecting header 7 queries "BOM_FK =
                    // 7 and IsDestination = 0 order by LocationOrder" for the source list.
                    BOMDetailsDestination = new ObservableCollection<BOM_Details>(RepositoryServiceRouter.Instance.GetBOM_Details("BOM_FK = " + _SelectedBOMItem.ID + " and IsDestination = 1 order by LocationOrder"));
                    // This goes through the IsDeleteBtnEnable setter, so the delete access right
                    // is still checked.
                    IsDeleteBtnEnable = true;
                }
                else
                {
                    // Clear the details of current bom
                    BOMDetailsSource = new ObservableCollection<BOM_Details>();
                    BOMDetailsDestination = new ObservableCollection<BOM_Details>();
                }
                // Tell the view to refresh
                RaisePropertyChanged(nameof(BOMDetailsSource));
                RaisePropertyChanged(nameof(BOMDetailsDestination));
                RaisePropertyChanged(nameof(SelectedBOMItem));
                RaisePropertyChanged(nameof(UnitType));

                return;
            }
        }


        private bool _IsDeleteBtnEnable = false;
        public bool IsDeleteBtnEnable
        {
            get { return _IsDeleteBtnEnable; }
            set
            {
                // The requested value is kept only when the DeleteBOMItem right is granted;
                // otherwise the flag is forced to false, and the change notification is raised in
                // both cases.
                if (InventoryPlus.Library.AccessControlService.Instance.IsGranted(Constants.AccessRights.DeleteBOMItem))
                {
                    _IsDeleteBtnEnable = value;
                }
                else
                {
                    _IsDeleteBtnEnable = false;
                }
                RaisePropertyChanged(nameof(IsDeleteBtnEnable));
            }
        }

        private ObservableCollection<BOM_Details> _BOMDetailsSource;
        public ObservableCollection<BOM_Details> BOMDetailsSource
        {
            get { return _BOMDetailsSource; }
            set { _BOMDetailsSource = value; RaisePropertyChanged(nameof(BOMDetailsSource)); }
        }

        private ObservableCollection<BOM_Details> _BOMDetailsDestination;
        public ObservableCollection<BOM_Details> BOMDetailsDestination
        {
            get { return _BOMDetailsDestination; }
            set { _BOMDetailsDestination = value; RaisePropertyChanged(nameof(BOMDetailsDestination)); }
        }

        /// <summary>
        /// There is no backing field, so every read returns the current Lookups.Instance.Unit_types
        /// list.
        /// </summary>
        public List<Unit_type> UnitType
        {
            get
            {
                return Lookups.Instance.Unit_types;
            }
        }
        #endregion

        #region Methods

        public void onLoadBOM()
        {
            // Each enum member becomes a ChoiceList whose Value is the member's underlying number
            // as a string and whose Name is the member name, so a member with value 2 yields Value
            // "2".
            BOMType = Enum.GetValues(typeof(Constants.BOM_Type)).Cast<Constants.BOM_Type>().Select(_stockType => 
                {
                    // Build each BOM_Type into a data structure to conform to the DataSource of the combobox
                    ChoiceList cItem = new ChoiceList();
                    cItem.Value = ((int)_stockType).ToString();
                    cItem.Name = _stockType.ToString();
                    return cItem;
                }
            ).ToList();
            BOMHeaders = new ObservableCollection<BOM_Header>(RepositoryServiceRouter.Instance.GetBOM_Header(""));
            // After a reload, delete stays disabled until a header with a positive ID is selected.
            IsDeleteBtnEnable = false;
        }

        public void NewBOM()
        {

            // A new header takes its origin location from the current identity's MainLoc_FK and
            // starts with Status false.
            BOM_Header bom = new BOM_Header();
            bom.Name = "";
            bom.OriginLoc_FK = Utility.Instance.CurrentIdentity.MainLoc_FK;
            bom.LastUpdate = DateTime.Now;
            bom.Status = false;

            // Assigning through the property runs the selection setter, and the detail lists are
            // then set to fresh empty collections.
            SelectedBOMItem = bom;
            BOMDetailsSource = new ObservableCollection<BOM_Details>();
            BOMDetailsDestination = new ObservableCollection<BOM_Details>();
            return;
        }

        public void SaveBOM(int saveType)

        {
            StringBuilder _sbdSql = new StringBuilder();

            // Insert or Update
            if (saveType == Constants._INSERT_ && SelectedBOMItem != null)
            {
                try
                {
                    // The flags are set before saving so that rows are stored on the same side
                    // they are read back from in the SelectedBOMItem setter.
                    BOMDetailsSource.ForEachParallel(s => { s.IsDestination = false; });
                    BOMDetailsDestination.ForEachParallel(s => { s.IsDestination = true; });

                    // The header is saved first with the flag false, then each detail list, and
                    // the reload afterwards refreshes BOMHeaders and resets the delete button.
                    RepositoryServiceRouter.Instance.SaveBOM(false, "", SelectedBOMItem, "");
                    RepositoryServiceRouter.Instance.SaveBomDetails(SelectedBOMItem, BOMDetailsSource.ToList());
                    RepositoryServiceRouter.Instance.SaveBomDetails(SelectedBOMItem, BOMDetailsDestination.ToList());
                    onLoadBOM();
                    return;
                }
                catch (Exception exc)
                {
                    throw exc;
                }

            }
            else if (saveType == Constants._UPDATE_ )
            {
                if (SelectedBOMItem != null )
                {
                    try
                    {
                        // The update first queues removal of all existing detail rows for this
                        // header; that statement goes to SaveBOM with the flag true before both
                        // lists are saved again.
                        _sbdSql.Append("DELETE FROM BOM_Details WHERE BOM_FK = " + SelectedBOMItem.ID);

                        // SetBOMDetail turns any code other than _INSERT_ into IsDestination true,
                        // so passing _UPDATE_ marks the destination rows and _INSERT_ marks the
                        // source rows.
                        BOMDetailsDestination.ForEach(s => { s.BOM_FK = SelectedBOMItem.ID; SetBOMDetail(s, Constants._UPDATE_); });
                        BOMDetailsSource.ForEach(s => { s.BOM_FK = SelectedBOMItem.ID; SetBOMDetail(s, Constants._INSERT_); });

                        // Unlike the insert and delete paths, this path does not call onLoadBOM
                        // afterwards.
                        RepositoryServiceRouter.Instance.SaveBOM(true, _sbdSql.ToString(), SelectedBOMItem, "");
                        RepositoryServiceRouter.Instance.SaveBomDetails(SelectedBOMItem, BOMDetailsSource.ToList());
                        RepositoryServiceRouter.Instance.SaveBomDetails(SelectedBOMItem, BOMDetailsDestination.ToList());
                    }
                    catch (Exception exc)
                    {
                        throw exc;
                    }
                }
            }
            else if (saveType == Constants._DELETE_)
            {
                if (SelectedBOMItem != null)
                {
                    try
                    {
                        // Both statements run as one semicolon-separated batch, and the details
                        // are removed before the header they point to.
                        _sbdSql.Append("DELETE FROM BOM_Details WHERE BOM_FK=" + SelectedBOMItem.ID);
                        _sbdSql.Append("; DELETE FROM BOM_Header WHERE ID = " + SelectedBOMItem.ID);

                        RepositoryServiceRouter.Instance.Execute(_sbdSql.ToString());
                        onLoadBOM();
                    }
                    catch (Exception exc)
                    {
                        throw exc;
                    }
                }
            }
        }
        #endregion


        /// <summary>
        /// This also sets BOM_FK from the current selection, so SelectedBOMItem must not be null
        /// when it is called.
        /// </summary>
        private void SetBOMDetail(BOM_Details s, int saveType)
        {
            s.BOM_FK = SelectedBOMItem.ID;
            s.IsDestination = saveType == Constants._INSERT_ ? false : true;
        }

    }

}
