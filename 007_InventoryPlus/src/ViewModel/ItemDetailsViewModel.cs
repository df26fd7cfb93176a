/*
 * Backs an item-editing screen. It holds the full item list, the selected item with its rates,
 * units of measure and batch stock, and the lookup lists the screen binds to, raising change
 * notifications through the DevExpress BindableBase base class. Assigning SelectedItem reloads the
 * item by id, fills in one rate per price list, starts a background closing-stock query and loads
 * batch rows through GetStockInfo. Save then reads that same SelectedItem, Item_uomColl and
 * BatchWiseStock to create, update or deactivate the item, and queues a sync entry after each.
 * Bundle editing follows the same pattern with SelectedBundle and SaveBundleInfo; other methods
 * run direct SQL updates on item groups, bulk-import items over one Dapper connection, and
 * bulk-deactivate items by name.
 */
using System;
using System.Collections.Generic;
using System.Collections.ObjectModel;
using System.Data;
using System.Globalization;
using System.Linq;
using System.Text;
using System.Threading.Tasks;
using System.Windows;
using DevExpress.Mvvm;
using InventoryPlus.Library;
using Business.Data;
using NLog;
using InventoryPlus.Service;
using Common.Utilities;
using Dapper;
using Constants = Business.Data.Constants;

namespace InventoryPlus.ViewModel
{
    public partial class ItemDetailsViewModel : BindableBase
    {
        /// <summary>
        /// Shared by all instances. It traces the background closing-stock load and records
        /// failures caught in BulkItemDelete.
        /// </summary>
        private static NLog.Logger logger = NLog.LogManager.GetCurrentClassLogger();

        /// <summary>
        /// Fills Items from the inventory service at construction and subscribes to the service's
        /// all-items-changed event, so the list is fetched again whenever that event fires.
        /// </summary>
        public ItemDetailsViewModel()
        {
            Items = ServiceFactory.Inventory.GetAllItems(false);
            ServiceFactory.Inventory.OnAllItemsChanged += new EventHandler<InventoryItemEventArgs>(OnInventoryItemsChanged);
        }

        private ObservableCollection<Items> _Items;
        /// <summary>
        /// Replaced as a whole rather than edited in place; the constructor, LoadAllItems and
        /// OnInventoryItemsChanged each assign a freshly fetched collection here.
        /// </summary>
        public ObservableCollection<Items> Items
        {
            get { return _Items; }
            set { _Items = value; RaisePropertyChanged("Items"); }
        }

        /// <summary>
        /// Parsed from the shared settings value on every read, so a settings change is seen at the
        /// next access. Save reads it to decide whether batch MRP values are overwritten from Rate.
        /// </summary>
        public bool enableMRP
        {
            get
            {
                return InventoryPlus.GeneralSettings.PropertySettings.Instance.Parse_enableMRP(InventoryPlus.GeneralSettings.PropertySettings.Instance.EnableMRP);
            }
        }

        /// <summary>
        /// Returns the shared settings list itself, not a copy, so the removal queued in
        /// LoadPageLoad changes the list every other consumer sees.
        /// </summary>
        public ObservableCollection<Item_groups> ItemsGroups
        {
            get { return InventoryPlus.GeneralSettings.PropertySettings.Instance.ItemsGroups; }
        }

        /// <summary>
        /// Resets per-visit state. Setting PriceInformationsColl and TaxInformationsColl to null
        /// makes their getters fetch again on the next read, and BatchWiseStock starts empty. The
        /// notifications make bindings reread values held in shared settings or master data.
        /// </summary>
        public void onLoad()
        {
            PriceInformationsColl = null;

            // Runs before the notifications below, so any bound list they make the view reread
            // sees what this call loads.
            Utility.Instance.TryLoadMasterData();

            RaisePropertyChanged("ItemsGroups");
            RaisePropertyChanged("UnitType");
            RaisePropertyChanged("UnitMask");
            BatchWiseStock = new ObservableCollection<Purchase_invoice>();
            TaxInformationsColl = null;
            RaisePropertyChanged("LocationsColl");
            RaisePropertyChanged("ItemsCategories");
        }

        /// <summary>
        /// Prepares the lookups that need queries: custom fields for the product reference type and
        /// the full category list. ItemsCategories has a setter that raises nothing, so the
        /// explicit notification after it is what updates the binding.
        /// </summary>
        public void LoadPageLoad()
        {
            // For the Basic membership, groups whose Behavior is 2 or 4 are removed from the
            // shared group list. BeginInvoke queues the removal on the UI dispatcher, so it runs
            // after this method returns. Because the list is shared, the groups stay removed for
            // every screen that reads it.
            if (LicenseManager.GetMembershipType() == Business.Data.Constants.MembershipType.Basic)
            {
                Application.Current.Dispatcher.BeginInvoke(new Action(() =>
                {
                    InventoryPlus.GeneralSettings.PropertySettings.Instance.ItemsGroups.RemoveAll(g => g.Behavior == 2 || g.Behavior == 4);
                }));
            }

            // Assigned to a public field, so no notification is raised here; the SelectedItem
            // setter raises CustomfieldItemsColl later, which refreshes the binding.
            CustomfieldItemsColl = HelperClasses.CommonFunctions.SetCustomFielditems(ServiceFactory.MasterData.GetCustomFieldMaster(false), 1, (int)Constants.Reference_Type.Product, 1);

            ItemsCategories = RepositoryServiceRouter.Instance.GetItem_Category("Select * from Item_Category").ToObservableCollection<Item_Category>();
            RaisePropertyChanged("ItemsCategories");
            RaisePropertyChanged("LocationsColl");
        }

        /// <summary>
        /// Reads and writes the list held in shared settings. AddUnitofmeasures also reads it to
        /// choose a default composite unit.
        /// </summary>
        public List<Unit_type> UnitType
        {
            get { return InventoryPlus.GeneralSettings.PropertySettings.Instance.UnitType; }
            set
            {
                InventoryPlus.GeneralSettings.PropertySettings.Instance.UnitType = value;
                RaisePropertyChanged("UnitType");
            }
        }

        private string _txtUnitMask;
        /// <summary>
        /// The getter rebuilds the text from SelectedItem on every read and overwrites the backing
        /// field. With no item or a UnitId of 0 the result is "Unit"; otherwise it is the unit name
        /// the utility returns for UnitId. RefreshUnitMark raises the notification so that bindings
        /// reread it.
        /// </summary>
        public string UnitMask
        {
            get
            {
                _txtUnitMask = "Unit";
                if (SelectedItem != null && SelectedItem.UnitId > 0)
                {
                    _txtUnitMask = Utility.Instance.GetUnitTypeName(SelectedItem.UnitId);
                }
                return _txtUnitMask;
            }
            set { _txtUnitMask = value; }
        }

        private List<Price_Informations> _PriceInformationsColl;
        /// <summary>
        /// A lazy cache. A read while the field is null fetches price information from master data,
        /// and later reads reuse that list until onLoad or the setter puts null back. The
        /// SelectedItem setter walks this list to build one rate row per price list.
        /// </summary>
        public List<Price_Informations> PriceInformationsColl
        {
            get
            {
                if (_PriceInformationsColl == null)
                {
                    _PriceInformationsColl = ServiceFactory.MasterData.GetPriceInformations(false);
                }
                return _PriceInformationsColl;
            }
            set
            {
                _PriceInformationsColl = value;
                RaisePropertyChanged("PriceInformationsColl");
            }
        }

        private List<Tax_Informations> _TaxInformationsColl;
        /// <summary>
        /// The same lazy cache pattern as PriceInformationsColl, cleared by onLoad so that tax
        /// information is fetched again on the next visit.
        /// </summary>
        public List<Tax_Informations> TaxInformationsColl
        {
            get
            {
                if (_TaxInformationsColl == null)
                {
                    _TaxInformationsColl = ServiceFactory.MasterData.GetTaxInformations(false);
                }
                return _TaxInformationsColl;
            }
            set
            {
                _TaxInformationsColl = value;
                RaisePropertyChanged("TaxInformationsColl");
            }
        }

        private decimal _ClosingQty;
        /// <summary>
        /// Reset to 0 whenever SelectedItem is assigned. It is set later by the background stock
        /// task only when the selected item is saved and its group has Behavior 1.
        /// </summary>
        public decimal ClosingQty
        {
            get { return _ClosingQty; }
            set { _ClosingQty = value; RaisePropertyChanged("ClosingQty"); }
        }

        private ObservableCollection<Item_uom> _Item_uomColl;
        /// <summary>
        /// The setter raises nothing. AddUnitofmeasures and DeleteUnitofmeasures raise Item_uomColl
        /// themselves. Save copies this collection into SelectedItem.Item_uom, so the rows held
        /// here are the ones that get persisted.
        /// </summary>
        public ObservableCollection<Item_uom> Item_uomColl
        {
            get { return _Item_uomColl; }
            set { _Item_uomColl = value; }
        }

        private Items _SelectedItem;
        public Items SelectedItem
        {
            get { return _SelectedItem; }
            set
            {
                // Per-item state is cleared before the new value is stored, so nothing from the
                // previous item remains when the new value is null.
                ClosingQty = 0;

                Item_uomColl = new ObservableCollection<Item_uom>();
                _SelectedItem = value;
                BatchWiseStock = new ObservableCollection<Purchase_invoice>();

                // A disabled rate row with company 1 is created for every price list. For an
                // unsaved item (Id 0) these are the rows the user edits. For a saved item the
                // object is replaced just below, so these rows stay only on the passed-in object.
                if (SelectedItem != null)
                {
                    SelectedItem.Item_rates = new List<Item_rates>();

                    foreach (Price_Informations s in PriceInformationsColl)
                    {
                        Item_rates itm = new Item_rates();
                        itm.PriceId = s.Id;
                        itm.CompanyId = 1;
                        itm.Enable = false;
                        SelectedItem.Item_rates.Add(itm);
                    }
                }

                if (value != null)
                {
                    if (_SelectedItem.Id > 0)
                    {
                        // The item is reloaded by id, so its rates and units come from storage
                        // rather than from the list entry that was clicked. From here on,
                        // SelectedItem and _SelectedItem refer to the reloaded object.
                        _SelectedItem = BranchSqlHelper.Instance.GetItemById(_SelectedItem.Id);

                        if (_SelectedItem.Item_uom != null)
                        {
                            Item_uomColl = _SelectedItem.Item_uom.ToObservableCollection<Item_uom>();
                        }

                        // Adds a disabled rate for each price list id that has no stored rate, so
                        // every price list has at least one row. Example: price lists 1, 2 and 3
                        // with stored rates for 1 and 3 add one row with PriceId 2.
                        foreach (long s in PriceInformationsColl.Select(s => s.Id).Except(SelectedItem.Item_rates.Select(s => s.PriceId)))
                        {
                            Item_rates itm = new Item_rates();
                            itm.PriceId = s;
                            itm.CompanyId = 1;
                            itm.Enable = false;
                            SelectedItem.Item_rates.Add(itm);
                        }

                        // The reloaded object is captured so that the task can tell later whether
                        // the user has selected a different item.
                        Items stockItem = _SelectedItem;
                        // Closing stock is queried on a task started on the default scheduler, so
                        // the selection change does not wait for it. Only groups with Behavior 1
                        // are queried. The result is applied only if the captured object is still
                        // the selected one, by reference comparison, so a slow query for an
                        // earlier item cannot overwrite the figure for the current one.
                        new Task(obj =>
                        {
                            logger.Debug("Loading closing stock");
                            Item_groups stockGroup = ServiceFactory.Inventory.GetItemsGroupById(stockItem.GroupId);
                            if (stockGroup != null && stockGroup.Behavior == 1)
                            {
                                var stockQty = RepositoryServiceRouter.Instance.GetStockByQty(InventoryPlus.GeneralSettings.PropertySettings.Instance.CompanyId, stockItem, "product selection event");
                                if (ReferenceEquals(stockItem, _SelectedItem))
                                {
                                    ClosingQty = stockQty;
                                    RaisePropertyChanged("ClosingQty");
                                }
                            }
                            logger.Debug("Closing stock loaded");
                        }, "ClosingStock").Start();
                    }

                    // The delete button is off by default, unsaved items included. It is turned on
                    // only for a saved item when the current user holds the DeleteItems right.
                    isDeleteBtnEnable = false;

                    if (_SelectedItem.Id > 0)
                    {
                        // Batch rows are loaded only for saved items; an unsaved item keeps the
                        // empty BatchWiseStock created at the top of the setter.
                        GetStockInfo(_SelectedItem);

                        isDeleteBtnEnable = AccessControlService.Instance.IsGranted(Constants.AccessRights.DeleteItems) ? true : false;

                        RaisePropertyChanged("isDeleteBtnEnable");
                    }

                    // Each rate is given the display name of its price list. A PriceId with no
                    // matching price list gets an empty name through DefaultIfEmpty("").
                    if (SelectedItem != null && SelectedItem.Item_rates != null)
                    {
                        foreach (Item_rates itm in SelectedItem.Item_rates)
                        {
                            itm.PriceName = PriceInformationsColl.Where(s => s.Id == itm.PriceId).Select(s => s.PriceName).DefaultIfEmpty("").FirstOrDefault();
                        }
                    }
                }

                // These notifications run on every assignment, null included, so the view rereads
                // the item and its related lists after each change.
                RaisePropertyChanged("LocationsColl");

                RaisePropertyChanged("SelectedItem");
                RaisePropertyChanged("ItemsCategories");
                RaisePropertyChanged("CustomfieldItemsColl");
                RaisePropertyChanged("BatchWiseStock");
            }
        }

        private ObservableCollection<Purchase_invoice> _BatchWiseStock;
        /// <summary>
        /// The rows serve both to show existing batches and as the stock rows that Save writes
        /// back. Replacing the collection, as SelectedItem, onLoad and GetStockInfo do, discards
        /// any edits not yet saved.
        /// </summary>
        public ObservableCollection<Purchase_invoice> BatchWiseStock
        {
            get { return _BatchWiseStock; }
            set
            {
                _BatchWiseStock = value;
                RaisePropertyChanged("BatchWiseStock");
            }
        }

        private int _Errors;
        public int Errors
        {
            get { return _Errors; }
            set
            {
                _Errors = value;
                RaisePropertyChanged("Errors");
            }
        }

        /// <summary>
        /// Fills BatchWiseStock for the given item when its group Behavior is 1, 2 or 3, and leaves
        /// the current collection as it is otherwise. GroupId is read from the _SelectedItem field
        /// while the query uses the parameter. Both callers in this class pass the same object held
        /// in that field.
        /// </summary>
        public void GetStockInfo(Items SelectedItem)
        {
            if (_SelectedItem.GroupId > 0)
            {
                var ProductType = ServiceFactory.Inventory.GetItemsGroupById(SelectedItem.GroupId);
                if (ProductType != null && (ProductType.Behavior == 2 || ProductType.Behavior == 1 || ProductType.Behavior == 3))
                {
                    // Joins reference-number records of the product type to sales invoice rows
                    // through Unique_BatchNo, and to stock rows of the sales-invoice transaction
                    // type for the same company, limited to this company and item. Invoice date,
                    // month and year are selected again under the Exp_ names.
                    BatchWiseStock = RepositoryServiceRouter.Instance.GetPurchase_invoice("Select *,PI.Invoice_Date Exp_Invoice_Date,PI.Month Exp_Month,PI.Year Exp_Year FROM Reference_No_Info as RNI INNER JOIN Sales_invoice" +
                          " as PI ON RNI.Company_Id = PI.Company_Id AND RNI.Id = PI.Unique_BatchNo INNER JOIN Stock_Information as SI ON" +
                           " si.Company_Id = RNI.Company_Id AND si.Reference_Id = PI.Unique_Batchno AND si.Trans_Type = " + (int)Constants.VoucherType.Sales_Invoice + "  where RNI.Ref_Type= " + (int)Constants.Reference_Type.Product + " AND " +
                          " RNI.Company_Id=" + InventoryPlus.GeneralSettings.PropertySettings.Instance.CompanyId + " And SI.Item_Id = " + SelectedItem.Id).ToObservableCollection<Purchase_invoice>();

                    // Total_Qty starts equal to Qty for every loaded row.
                    BatchWiseStock.ForEach(s => { s.Total_Qty = s.Qty; });

                    // Rows stored with a UnitId of 0 take the item's own unit.
                    BatchWiseStock.Where(s => s.UnitId == 0).ForEach(s =>
                   {
                       s.UnitId = SelectedItem.UnitId;
                   });
                }
            }
        }

        /// <summary>
        /// saveType selects the operation: 1 creates the item, 2 updates it and 3 marks it
        /// inactive. Any other value only clears the utility's units-of-measure value at the end.
        /// Each branch collects statement text in sb and audit text in sbAuditTrail and passes both
        /// to SaveItems. The sync entry is queued after the try block, so a failing save throws
        /// before any sync is queued. Nothing is done for a branch when no item is selected.
        /// </summary>
        public void Save(int saveType)
        {
            StringBuilder sb = new StringBuilder();
            StringBuilder sbAuditTrail = new StringBuilder();

            if (saveType == 1)
            {
                if (_SelectedItem != null)
                {
                    try
                    {
                        // ItemInfo is the concatenation of name, code, description and status. It
                        // is rebuilt after the save, in case the save changed any of those fields.
                        _SelectedItem.ItemInfo = _SelectedItem.Name + _SelectedItem.Code + _SelectedItem.Description + _SelectedItem.Status;

                        _SelectedItem.CreatedBy = Utility.Instance.CurrentIdentity.UserId;
                        _SelectedItem.CreatedDate = DateTime.Now;
                        _SelectedItem.ModifiedBy = Utility.Instance.CurrentIdentity.UserId;
                        _SelectedItem.ModifiedDate = DateTime.Now;

                        // With multiple branches enabled, Id is preset to the selected branch id
                        // before the save. In every case, Id is replaced afterwards by the value
                        // SaveItems returns.
                        if (InventoryPlus.GeneralSettings.PropertySettings.Instance.EnableMultipleBranch)
                        {
                            _SelectedItem.Id = Utility.Instance.GetSelectedBranchId();
                        }

                        // Rates and units are stamped with Id as it stands before the save. For a
                        // new item that is the preset branch id or the object's current Id, not
                        // the value SaveItems returns.
                        if (SelectedItem.Item_rates != null && SelectedItem.Item_rates.Count > 0)
                        {
                            foreach (Item_rates itm in SelectedItem.Item_rates)
                            {
                                itm.Item_Id = _SelectedItem.Id;
                            }
                        }

                        // The unit rows edited in Item_uomColl become the item's units. A unit or
                        // composite unit left at 0 defaults to 1.
                        SelectedItem.Item_uom = Item_uomColl.ToList();

                        if (SelectedItem.Item_uom.Count > 0)
                        {
                            foreach (Item_uom itm in SelectedItem.Item_uom)
                            {
                                if (itm.UnitOfMeasureId == 0)
                                {
                                    itm.UnitOfMeasureId = 1;
                                }
                                if (itm.CompositeUnit == 0)
                                {
                                    itm.CompositeUnit = 1;
                                }
                                itm.Item_Id = _SelectedItem.Id;
                            }
                        }

                        // BatchWiseStock is attached only for groups with Behavior 1 or 2. For
                        // other behaviors, or when no group is found, the item is saved without
                        // attaching these rows.
                        Item_groups ItemsGroup = InventoryPlus.Service.ServiceFactory.Inventory.GetItemsGroupById(SelectedItem.GroupId);
                        if (ItemsGroup != null)
                        {
                            // Behavior 2: with enableMRP off, MRP copies Rate on rows whose Rate
                            // is positive. Every row is flagged "I", tied to the item and given
                            // the item's unit where it had none.
                            if (ItemsGroup.Behavior == 2)
                            {
                                if (!enableMRP)
                                {
                                    BatchWiseStock.Where(s => (s.Rate ?? 0) > 0).ToList().ForEach(s => { s.MRP = s.Rate; });
                                }

                                BatchWiseStock.ToList().ForEach(s => { s.Item_Id = SelectedItem.Id; s.Flag = "I"; });

                                BatchWiseStock.ToList().Where(s => s.UnitId == 0).ForEach(s => { s.UnitId = SelectedItem.UnitId; });

                                // A deferred query over BatchWiseStock keeps only rows with Qty
                                // above 0. It is evaluated again each time Stock_Information is
                                // enumerated, but it yields the same row objects, so the changes
                                // made in the loop below persist.
                                _SelectedItem.Stock_Information = BatchWiseStock.Where(s => (s.Qty ?? 0) > 0);

                                foreach (Purchase_invoice s in _SelectedItem.Stock_Information)
                                {
                                    if (s.UnitId == 0)
                                        s.UnitId = 1;
                                    s.CompanyId = InventoryPlus.GeneralSettings.PropertySettings.Instance.CompanyId;
                                    s.BillNo = Utility.Instance.GetSelectedBranchId();
                                    // The hash covers batch, bill number, reference, invoice,
                                    // expiry, net value and unit. It is computed after BillNo and
                                    // UnitId are set, because both feed into it.
                                    s.Bill_Hash = Utility.Instance.ComputeBillHash(s.Batch_No, s.BillNo.ToString(), s.Reference_No, s.Invoice_No, s.Expiry_Date, s.Net_Value ?? 0, s.UnitId);
                                }
                            }

                            // Behavior 1: the same MRP and flag handling applies, but every row is
                            // kept whatever its Qty. BillNo is filled from the branch id only
                            // where it is still 0, and no hash is computed.
                            if (ItemsGroup.Behavior == 1)
                            {
                                if (!enableMRP)
                                {
                                    BatchWiseStock.Where(s => (s.Rate ?? 0) > 0).ToList().ForEach(s => { s.MRP = s.Rate; });
                                }

                                BatchWiseStock.ToList().ForEach(s => { s.Item_Id = SelectedItem.Id; s.Flag = "I"; });

                                BatchWiseStock.ToList().Where(s => s.UnitId == 0).ForEach(s => { s.UnitId = SelectedItem.UnitId; });

                                _SelectedItem.Stock_Information = BatchWiseStock;

                                foreach (Purchase_invoice s in _SelectedItem.Stock_Information)
                                {
                                    s.CompanyId = InventoryPlus.GeneralSettings.PropertySettings.Instance.CompanyId;
                                    if (s.UnitId == 0)
                                        s.UnitId = 1;
                                    if (s.BillNo == 0)
                                        s.BillNo = Utility.Instance.GetSelectedBranchId();
                                }
                            }
                        }

                        // A new item passes false and empty statement text. The returned value
                        // becomes the item's Id, which the sync entry below uses.
                        _SelectedItem.Id = RepositoryServiceRouter.Instance.SaveItems(false, sb.ToString(), _SelectedItem, "");

                        // DisplayName combines name and barcode only when a barcode exists;
                        // otherwise the previous DisplayName is kept.
                        if (!string.IsNullOrEmpty(_SelectedItem.Barcode))
                        {
                            _SelectedItem.DisplayName = _SelectedItem.Name + " - " + _SelectedItem.Barcode;
                        }

                        _SelectedItem.ItemInfo = _SelectedItem.Name + _SelectedItem.Code + _SelectedItem.Description + _SelectedItem.Status;
                        RaisePropertyChanged("SelectedItem");
                    }
                    catch (Exception ex)
                    {
                        throw ex;
                    }

                    SyncService.Instance.QueueSync(_SelectedItem.Id.ToString(), null, Constants.SyncModule.Inventory_Module, Constants.SyncOperations.C, "");
                }
            }

            // An update replaces child rows. The statement text deletes all stored rates and units
            // for the item, and Key is set to 0 on each rate and unit before they are handed to
            // SaveItems.
            if (saveType == 2)
            {
                if (_SelectedItem != null)
                {
                    try
                    {
                        _SelectedItem.ModifiedBy = Utility.Instance.CurrentIdentity.UserId;
                        _SelectedItem.ModifiedDate = DateTime.Now;

                        sb.Append("Delete From Item_rates Where Item_Id=" + SelectedItem.Id.ToString() + ";");
                        sb.Append("Delete From Item_uom Where Item_Id=" + SelectedItem.Id.ToString() + ";");

                        if (SelectedItem.Item_rates != null && SelectedItem.Item_rates.Count > 0)
                        {
                            foreach (Item_rates itm in SelectedItem.Item_rates)
                            {
                                itm.Key = 0;
                                itm.Item_Id = _SelectedItem.Id;
                            }
                        }

                        SelectedItem.Item_uom = Item_uomColl.ToList();

                        if (SelectedItem.Item_uom.Count > 0)
                        {
                            foreach (Item_uom itm in SelectedItem.Item_uom)
                            {
                                if (itm.UnitOfMeasureId == 0)
                                {
                                    itm.UnitOfMeasureId = 1;
                                }
                                if (itm.CompositeUnit == 0)
                                {
                                    itm.CompositeUnit = 1;
                                }
                                itm.Key = 0;
                                itm.Item_Id = _SelectedItem.Id;
                            }
                        }

                        Item_groups ItemsGroup = InventoryPlus.Service.ServiceFactory.Inventory.GetItemsGroupById(SelectedItem.GroupId);
                        if (ItemsGroup != null)
                        {
                            // Existing purchase rows for this company and item are deleted in the
                            // same statement text whenever the group is found, whatever its
                            // Behavior.
                            sb.Append("Delete From Purchase_invoice Where Company_Id=" + InventoryPlus.GeneralSettings.PropertySettings.Instance.CompanyId.ToString() + " And Item_Id=" + SelectedItem.Id.ToString() + ";");

                            // Behavior 2: with enableMRP off, MRP copies Rate on every row,
                            // including rows with no Rate. Rows get Flag "U" and a trimmed
                            // Batch_Key, which is empty for a null Batch_No.
                            if (ItemsGroup.Behavior == 2)
                            {
                                if (!enableMRP)
                                {
                                    BatchWiseStock.ToList().ForEach(s => { s.MRP = s.Rate; });
                                }

                                BatchWiseStock.ToList().ForEach(s =>
                                {
                                    s.CompanyId = InventoryPlus.GeneralSettings.PropertySettings.Instance.CompanyId;
                                    s.Item_Id = SelectedItem.Id;
                                    s.Flag = "U";
                                    s.Batch_Key = s.Batch_No == null ? "" : s.Batch_No.Trim();
                                });

                                BatchWiseStock.ToList().Where(s => s.UnitId == 0).ForEach(s => { s.UnitId = SelectedItem.UnitId; });

                                // Only rows with Qty above 0 are saved. BillNo and the hash are
                                // set only for rows without a BillNo. A row whose Qty does not
                                // exceed Sold_Qty gets Status 0; for example, Qty 5 with Sold_Qty
                                // 5.
                                _SelectedItem.Stock_Information = BatchWiseStock.Where(s => (s.Qty ?? 0) > 0);

                                foreach (Purchase_invoice s in _SelectedItem.Stock_Information)
                                {
                                    s.CompanyId = InventoryPlus.GeneralSettings.PropertySettings.Instance.CompanyId;
                                    if (s.BillNo == 0)
                                    {
                                        s.BillNo = Utility.Instance.GetSelectedBranchId();
                                        s.Bill_Hash = Utility.Instance.ComputeBillHash(s.Batch_No, s.BillNo.ToString(), s.Reference_No, s.Invoice_No, s.Expiry_Date, s.Net_Value ?? 0, s.UnitId);
                                    }
                                    if (s.UnitId == 0)
                                        s.UnitId = 1;
                                    if ((s.Qty ?? 0) <= (s.Sold_Qty ?? 0))
                                        s.Status = 0;
                                }

                                // Reads the item's group as stored before this save. If that group
                                // is missing or does not have Behavior 2, each sales invoice row
                                // of this item for this company and source company has its hash
                                // recomputed. An update statement writing its Unique_BatchNo by
                                // bill number is then appended to the audit text.
                                long previousGroupId = RepositoryServiceRouter.Instance.QueryReturnLongValue("Select Group_Id From Items Where Id=" + _SelectedItem.Id.ToString()).FirstOrDefault();
                                Item_groups previousGroup = ServiceFactory.Inventory.GetItemsGroupById(previousGroupId);

                                if (previousGroup == null || previousGroup.Behavior != 2)
                                {
                                    foreach (Purchase_invoice voucher in RepositoryServiceRouter.Instance.GetPurchase_invoice("Select * From Sales_invoice Where Company_Id=" + InventoryPlus.GeneralSettings.PropertySettings.Instance.CompanyId.ToString() + " And Item_Id=" + SelectedItem.Id.ToString() + " And Source_Company_Id=" + InvPlusDbHelper.Instance.CompanyId + ";"))
                                    {
                                        voucher.Bill_Hash = Utility.Instance.ComputeBillHash(voucher.Batch_No, voucher.BillNo.ToString(), voucher.Reference_No, voucher.Invoice_No, voucher.Expiry_Date, voucher.Net_Value ?? 0, voucher.UnitId);

                                        sbAuditTrail.Append("Update Sales_invoice Set Unique_BatchNo='" + voucher.Unique_BatchNo + "' Where Company_Id=" + InventoryPlus.GeneralSettings.PropertySettings.Instance.CompanyId.ToString() + " And Item_Id=" + SelectedItem.Id.ToString() + " And Bill_No=" + voucher.BillNo.ToString() + ";");
                                    }
                                }
                            }

                            // Behavior 1 and 3: every row is kept and flagged "U" with a trimmed
                            // Batch_Key. With enableMRP off, MRP copies Rate and Cost_Rate copies
                            // Purchase_Rate. Unlike Behavior 2, a UnitId of 0 becomes 1 rather
                            // than the item's unit.
                            if (ItemsGroup.Behavior == 1 || ItemsGroup.Behavior == 3)
                            {
                                BatchWiseStock.ToList().ForEach(s =>
                                {
                                    s.CompanyId = InventoryPlus.GeneralSettings.PropertySettings.Instance.CompanyId;
                                    s.Item_Id = SelectedItem.Id;
                                    s.Flag = "U";
                                    s.Batch_Key = s.Batch_No == null ? "" : s.Batch_No.Trim();
                                });

                                if (!enableMRP)
                                {
                                    BatchWiseStock.ToList().ForEach(s => { s.MRP = s.Rate; s.Cost_Rate = s.Purchase_Rate; });
                                }

                                _SelectedItem.Stock_Information = BatchWiseStock;

                                foreach (Purchase_invoice s in BatchWiseStock)
                                {
                                    s.CompanyId = InventoryPlus.GeneralSettings.PropertySettings.Instance.CompanyId;
                                    if (s.UnitId == 0)
                                        s.UnitId = 1;
                                    // A null Qty compares as false, so such rows keep their
                                    // Conversion_Factor; rows without a BillNo get the branch id.
                                    if (s.Qty > 0)
                                        s.Conversion_Factor = 1;
                                    if (s.BillNo == 0)
                                        s.BillNo = Utility.Instance.GetSelectedBranchId();
                                }
                            }
                        }

                        // With the audit setting on, one Audit_Trail row is appended with module
                        // 11 and action 2. Single quotes in the item name are doubled so that the
                        // text literal stays intact. The action date comes from DateTime.ToString,
                        // so its format follows the current culture.
                        if (InventoryPlus.GeneralSettings.PropertySettings.Instance.EnableAuditTrial)
                        {
                            string systemName = Environment.MachineName;
                            string itemName = _SelectedItem.Name + " - " + _SelectedItem.Barcode;
                            try
                            {
                                sbAuditTrail.Append("Insert Into Audit_Trail (Module_Id, Company_Id, System_Name, Action_Type, Action_Date, User_Id, Description) Values (" + 11 + "," + InventoryPlus.GeneralSettings.PropertySettings.Instance.CompanyId.ToString() + ",'" + systemName + "'," + 2 + ",'" + DateTime.Now.ToString() + "'," + Utility.Instance.CurrentIdentity.UserId.ToString() + ",'" + itemName.Replace("'", "''") + "');");
                            }
                            catch
                            {
                            }
                        }

                        // Passes true with both statement texts. The return value is not assigned,
                        // so Id stays as it was loaded.
                        RepositoryServiceRouter.Instance.SaveItems(true, sb.ToString(), _SelectedItem, sbAuditTrail.ToString());

                        if (!string.IsNullOrEmpty(_SelectedItem.Barcode))
                        {
                            _SelectedItem.DisplayName = _SelectedItem.Name + " - " + _SelectedItem.Barcode;
                        }

                        _SelectedItem.ItemInfo = _SelectedItem.Name + _SelectedItem.Code + _SelectedItem.Description + _SelectedItem.Status;
                        RaisePropertiesChanged("SelectedItem");
                    }
                    catch (Exception ex)
                    {
                        throw ex;
                    }

                    SyncService.Instance.QueueSync(_SelectedItem.Id.ToString(), null, Constants.SyncModule.Inventory_Module, Constants.SyncOperations.U, "");
                    // Batch rows are reloaded after the sync is queued, so the grid shows the
                    // stored rows rather than the edited ones.
                    GetStockInfo(SelectedItem);
                }
            }

            // Deactivation sets Is_Active to 0 in the statement text and IsDeleted on the object,
            // and uses action code 3 in the audit row. The item is not removed from Items by this
            // method.
            if (saveType == 3)
            {
                if (_SelectedItem != null)
                {
                    try
                    {
                        sb.Append("Update Items Set Is_Active=0 Where Id=" + SelectedItem.Id.ToString() + ";");

                        _SelectedItem.IsDeleted = true;
                        _SelectedItem.ModifiedBy = Utility.Instance.CurrentIdentity.UserId;
                        _SelectedItem.ModifiedDate = DateTime.Now;

                        if (InventoryPlus.GeneralSettings.PropertySettings.Instance.EnableAuditTrial)
                        {
                            string systemName = Environment.MachineName;
                            string itemName = _SelectedItem.Name + " - " + _SelectedItem.Barcode;
                            try
                            {
                                sbAuditTrail.Append("Insert Into Audit_Trail (Module_Id, Company_Id, System_Name, Action_Type, Action_Date, User_Id, Description) Values (" + 11 + "," + InventoryPlus.GeneralSettings.PropertySettings.Instance.CompanyId.ToString() + ",'" + systemName + "'," + 3 + ",'" + DateTime.Now.ToString() + "'," + Utility.Instance.CurrentIdentity.UserId.ToString() + ",'" + itemName.Replace("'", "''") + "');");
                            }
                            catch
                            {
                            }
                        }

                        RepositoryServiceRouter.Instance.SaveItems(true, sb.ToString(), SelectedItem, sbAuditTrail.ToString());
                    }
                    catch (Exception ex)
                    {
                        throw ex;
                    }

                    SyncService.Instance.QueueSync(_SelectedItem.Id.ToString(), null, Constants.SyncModule.Inventory_Module, Constants.SyncOperations.D, "");
                }
            }

            // Runs after every call whatever saveType was, including calls that matched no branch.
            Utility.Instance.HasUnitsOfMeasure = null;
        }

        private bool _isDeleteBtnEnable;
        /// <summary>
        /// Set only by the SelectedItem setter in this class: false for unsaved items, and for
        /// saved items true only when the DeleteItems right is granted.
        /// </summary>
        public bool isDeleteBtnEnable
        {
            get
            {
                return _isDeleteBtnEnable;
            }
            set
            {
                _isDeleteBtnEnable = value;
                RaisePropertyChanged("isDeleteBtnEnable");
            }
        }

        /// <summary>
        /// Builds a new collection from master data on every read, so each notification raised for
        /// LocationsColl makes the binding fetch the locations again.
        /// </summary>
        public ObservableCollection<Locations> LocationsColl
        {
            get { return ServiceFactory.MasterData.GetLocations(false).ToObservableCollection<Locations>(); }
        }

        private ObservableCollection<Item_Category> _ItemsCategories;
        /// <summary>
        /// The setter raises nothing; LoadPageLoad and the SelectedItem setter raise
        /// ItemsCategories explicitly.
        /// </summary>
        public ObservableCollection<Item_Category> ItemsCategories
        {
            get
            {
                return _ItemsCategories;
            }
            set
            {
                _ItemsCategories = value;
            }
        }

        /// <summary>
        /// A public field rather than a property, so assigning it raises no notification; the
        /// SelectedItem setter raises its name.
        /// </summary>
        public List<Custom_field_master> CustomfieldItemsColl;

        /// <summary>
        /// Adds a row for the given unit with unit value 1, stock unit 1 and flag "I". The
        /// composite unit defaults to the first unit type whose Id differs from id, or to id itself
        /// when no other unit type exists. For example, unit types 1, 2 and 3 with id 1 give
        /// composite unit 2, and a lone unit type 1 gives 1.
        /// </summary>
        public void AddUnitofmeasures(long id)
        {
            Item_uomColl.Add(new Item_uom { UnitOfMeasureId = id, Flag = "I", UnitValue = 1, StockUnit = 1, CompositeUnit = UnitType.Where(s => s.Id != id).Select(s => s.Id).DefaultIfEmpty(id).FirstOrDefault() });
            RaisePropertyChanged("Item_uomColl");
        }

        /// <summary>
        /// Removes by reference, so the argument must be the same object held in Item_uomColl. The
        /// removal is persisted only when Save copies the collection to the item.
        /// </summary>
        public void DeleteUnitofmeasures(Item_uom SelectedMeasures)
        {
            Item_uomColl.Remove(SelectedMeasures);
            RaisePropertyChanged("Item_uomColl");
        }

        /// <summary>
        /// Fetches the list again, passing true where the constructor and the change handler pass
        /// false.
        /// </summary>
        public void LoadAllItems()
        {
            Items = ServiceFactory.Inventory.GetAllItems(true);
        }

        /// <summary>
        /// Counts rows that reference SelectedItem.Id in purchase invoices, work orders and sales
        /// invoices, and returns the three counts through the out parameters.
        /// </summary>
        public void IsItemExistInInvoice(long Id, out long purchase, out long sales, out long workOrder)
        {
            purchase = RepositoryServiceRouter.Instance.RecordCount("SELECT COUNT(Item_Id) FROM Purchase_invoice " +
                                                     "WHERE Item_Id=" + SelectedItem.Id.ToString() + ";");

            workOrder = RepositoryServiceRouter.Instance.RecordCount("SELECT COUNT(Item_Id) FROM WorkOrder_Info " +
                                                     "WHERE Item_Id=" + SelectedItem.Id.ToString());

            sales = RepositoryServiceRouter.Instance.RecordCount("SELECT COUNT(Item_Id) FROM Sales_invoice " +
                                                     "WHERE Item_Id=" + SelectedItem.Id.ToString());
        }

        /// <summary>
        /// Sets the tax ledger of one item group; both numbers are written into the statement as
        /// text.
        /// </summary>
        public void UpdateTax(long selectedGroup, long vatLedger)
        {
            try
            {
                RepositoryServiceRouter.Instance.Execute("Update Item_groups Set Tax_LedgerId=" + vatLedger.ToString() + " where Id=" + selectedGroup.ToString() + ";");
            }
            catch (Exception ex)
            {
                throw ex;
            }
        }

        /// <summary>
        /// Discount values are formatted with the invariant culture, so the decimal separator is a
        /// point: 12.5 is written as 12.5 even under a culture that writes 12,5.
        /// </summary>
        public void UpdateDiscount(long selectedGroup, double discount_Per, double discount_Amt)
        {
            try
            {
                RepositoryServiceRouter.Instance.Execute("Update Item_groups Set Discount_Amt=" + discount_Amt.ToString(CultureInfo.InvariantCulture) + ", Discount_Per=" + discount_Per.ToString(CultureInfo.InvariantCulture) + " where Id=" + selectedGroup.ToString() + ";");
            }
            catch (Exception ex)
            {
                throw ex;
            }
        }

        /// <summary>
        /// The price is written as a quoted string in the current culture's format, unlike
        /// UpdateDiscount, which uses the invariant culture.
        /// </summary>
        public void UpdateSellingPrice(long selectedGroup, decimal sellingPrice)
        {
            try
            {
                RepositoryServiceRouter.Instance.Execute("Update Item_groups Set [Selling_Price]='" + sellingPrice.ToString() + "'" +
                                                                                            " where Id=" + selectedGroup.ToString() + ";");
            }
            catch (Exception ex)
            {
                throw ex;
            }
        }

        /// <summary>
        /// Applies one selling price at three levels through three separate calls: the group, every
        /// item in the group, and the rates whose Group_Id matches. Price_from_stockLevel is
        /// written as the current PriceFromStockLevel setting converted to an integer.
        /// </summary>
        public void UpdateSellingPriceForWeight(long selectedGroup, decimal sellingPrice)
        {
            try
            {
                RepositoryServiceRouter.Instance.Execute("Update Item_groups Set [Selling_Price]='" + sellingPrice.ToString() + "'," +
                                                                                    " [Price_from_stockLevel]=" + Convert.ToInt32(InventoryPlus.GeneralSettings.PropertySettings.Instance.PriceFromStockLevel).ToString() +
                                                                                    " where Id=" + selectedGroup.ToString() + ";");

                RepositoryServiceRouter.Instance.Execute("Update Items Set [Selling_Price]='" + sellingPrice.ToString() + "'," +
                                                                                    " [Price_from_stockLevel]=" + Convert.ToInt32(InventoryPlus.GeneralSettings.PropertySettings.Instance.PriceFromStockLevel).ToString() +
                                                                                    " where Group_Id=" + selectedGroup.ToString() + ";");

                RepositoryServiceRouter.Instance.Execute("Update Item_rates Set [Rate]='" + sellingPrice.ToString() + "' where Group_Id=" + selectedGroup.ToString());
            }
            catch (Exception ex)
            {
                throw ex;
            }
        }

        /// <summary>
        /// Replaces Items with a fresh fetch whenever the inventory service raises its change
        /// event; sender and args are not read.
        /// </summary>
        private void OnInventoryItemsChanged(object sender, InventoryItemEventArgs args)
        {
            Items = ServiceFactory.Inventory.GetAllItems(false);
            RaisePropertyChanged("Items");
        }

        #region Products Bundle

        private ObservableCollection<Branch_Info> _AllBranches;
        /// <summary>
        /// The setter raises nothing; LoadProductsBundle raises AllBranches after filling the list.
        /// </summary>
        public ObservableCollection<Branch_Info> AllBranches
        {
            get { return _AllBranches; }
            set { _AllBranches = value; }
        }

        /// <summary>
        /// Loads the branches and inserts an "All" entry at index 0 with its Id left at the
        /// default. It then reloads the bundles and resets SelectedBundle to a new bundle, which
        /// skips the detail query because its Id is 0.
        /// </summary>
        public void LoadProductsBundle()
        {
            AllBranches = RepositoryServiceRouter.Instance.GetBranch_Info("Select * from Branch_Info").ToObservableCollection<Branch_Info>();

            AllBranches.Insert(0, new Branch_Info() { Name = "All" });
            ItemBundleCollection = ServiceFactory.Inventory.GetItemBundleCollection(false).ToObservableCollection<Item_Bundle>();
            SelectedBundle = new Item_Bundle();
            RaisePropertyChanged("AllBranches");
        }

        private Item_Bundle _SelectedBundle;
        /// <summary>
        /// For a saved bundle, the details are loaded with each item's name, one rate row (top 1
        /// with no ordering), the unit name, and closing stock from the database function converted
        /// to decimal(17,3). A null or unsaved bundle keeps whatever details it already holds.
        /// </summary>
        public Item_Bundle SelectedBundle
        {
            get { return _SelectedBundle; }
            set
            {
                _SelectedBundle = value;

                if (_SelectedBundle != null)
                {
                    if (_SelectedBundle.Id > 0)
                    {
                        _SelectedBundle.Item_Bundle_Details = RepositoryServiceRouter.Instance.GetItem_Bundle_Details("Select *" +
                                                            ",(Select Name from Items where Id=Item_Id) as Item_Name " +
                                                            ",(Select top 1 Rate from Item_rates where Item_Id=Item_Bundle_Details.Item_Id) as Rate " +
                                                            ",(Select UOM_Name from Item_uom where item_uom_Id=Item_Bundle_Details.Item_Uom_Id) as unitOfMeasure " +
                                                            ",CONVERT(decimal(17,3), (dbo.GetStockByQty(Item_Bundle_Details.Company_Id, Item_Bundle_Details.Item_Id, " +
                           " 'loading Bundle Information'))) as Closing_Stock From Item_Bundle_Details Where Item_Bundle_Id=" + _SelectedBundle.Id.ToString()).ToList();
                    }
                }

                RaisePropertyChanged("SelectedBundle");
            }
        }

        private ObservableCollection<Item_Bundle> _ItemBundleCollection;
        public ObservableCollection<Item_Bundle> ItemBundleCollection
        {
            get { return _ItemBundleCollection; }
            set
            {
                _ItemBundleCollection = value;
                RaisePropertyChanged("ItemBundleCollection");
            }
        }

        /// <summary>
        /// Follows the same 1, 2 and 3 create, update and soft-delete pattern as Save, applied to
        /// SelectedBundle, with sync entries under the services module. LoadProductsBundle runs at
        /// the end of any call that does not throw, which replaces SelectedBundle with a fresh
        /// bundle.
        /// </summary>
        public void SaveBundleInfo(int saveType)
        {
            StringBuilder sb = new StringBuilder();

            if (saveType == 1)
            {
                if (SelectedBundle != null)
                {
                    try
                    {
                        SelectedBundle.CreatedBy = Utility.Instance.CurrentIdentity.UserId;
                        SelectedBundle.CreatedDate = DateTime.Now;
                        SelectedBundle.ModifiedBy = Utility.Instance.CurrentIdentity.UserId;
                        SelectedBundle.ModifiedDate = DateTime.Now;

                        // Bill_Sequence is the branch id when multiple branches are enabled.
                        // Otherwise it is the record count for this company's bundles plus one;
                        // for example, 4 existing bundles give 5.
                        if (InventoryPlus.GeneralSettings.PropertySettings.Instance.EnableMultipleBranch)
                        {
                            SelectedBundle.Bill_Sequence = Utility.Instance.GetSelectedBranchId();
                        }
                        else
                        {
                            SelectedBundle.Bill_Sequence = RepositoryServiceRouter.Instance.RecordCount("Select * From Item_Bundle Where Company_Id=" + InvPlusDbHelper.Instance.CompanyId + "") + 1;
                        }

                        // Only detail rows that carry an item get the bundle id, taken from
                        // SelectedBundle.Id as it stands before the save.
                        foreach (Item_Bundle_Details itm in SelectedBundle.Item_Bundle_Details)
                        {
                            if (itm.Item_Id > 0)
                            {
                                itm.Item_Bundle_Id = SelectedBundle.Id;
                            }
                        }

                        RepositoryServiceRouter.Instance.SaveNewItemBundle(SelectedBundle, "");
                    }
                    catch (Exception ex)
                    {
                        throw ex;
                    }

                    // Uses SelectedBundle.Id as it stands after SaveNewItemBundle has run.
                    SyncService.Instance.QueueSync(SelectedBundle.Id.ToString(), null, Constants.SyncModule.Services_Module, Constants.SyncOperations.C, "");
                }
            }

            if (saveType == 2)
            {
                if (SelectedBundle != null)
                {
                    try
                    {
                        SelectedBundle.ModifiedBy = Utility.Instance.CurrentIdentity.UserId;
                        SelectedBundle.ModifiedDate = DateTime.Now;

                        // The stored details are deleted through the statement text, and every
                        // detail in the list is stamped with the bundle id, so the edited list
                        // replaces them.
                        sb.Append("Delete From Item_Bundle_Details Where Item_Bundle_Id=" + SelectedBundle.Id.ToString() + ";");

                        foreach (Item_Bundle_Details itm in SelectedBundle.Item_Bundle_Details)
                        {
                            itm.Item_Bundle_Id = SelectedBundle.Id;
                        }

                        RepositoryServiceRouter.Instance.UpdateItemBundle(sb.ToString(), SelectedBundle, "");
                    }
                    catch (Exception ex)
                    {
                        throw ex;
                    }

                    SyncService.Instance.QueueSync(SelectedBundle.Id.ToString(), null, Constants.SyncModule.Services_Module, Constants.SyncOperations.U, "");
                }
            }

            if (saveType == 3)
            {
                if (SelectedBundle != null)
                {
                    try
                    {
                        SelectedBundle.ModifiedBy = Utility.Instance.CurrentIdentity.UserId;
                        SelectedBundle.ModifiedDate = DateTime.Now;

                        // Soft delete: only IsDeleted is set, and empty statement text is passed.
                        SelectedBundle.IsDeleted = true;

                        RepositoryServiceRouter.Instance.UpdateItemBundle("", SelectedBundle, "");
                    }
                    catch (Exception ex)
                    {
                        throw ex;
                    }

                    SyncService.Instance.QueueSync(SelectedBundle.Id.ToString(), null, Constants.SyncModule.Services_Module, Constants.SyncOperations.D, "");
                }
            }
            LoadProductsBundle();
        }
        #endregion

        /// <summary>
        /// The id, unique batch number and extra condition are passed to string.Format in that
        /// order, so the helper's query template receives them as placeholders 0, 1 and 2.
        /// </summary>
        public List<Purchase_invoice> GetAllTransactions(long Id, string uniqueBatchNo, string whereCondition)
        {
            return RepositoryServiceRouter.Instance.GetPurchase_invoice(string.Format(BranchSqlHelper.Instance.ItemTransactionsQuery, Id, uniqueBatchNo, whereCondition)).ToList();
        }

        /// <summary>
        /// Imports items over one open connection. An item is updated when an existing item matches
        /// it and inserted otherwise. New ids continue from the highest bill_sequence plus one: a
        /// maximum of 120 makes the first new item 121 and the next one 122. Progress is reported
        /// before each row as "row / total".
        /// </summary>
        public void BulkImportItem(List<Items> objItemsToImport, bool ImportOB, IProgress<string> progress)
        {
            using (IDbConnection conn = InvPlusDbHelper.Instance.GetSqlConnection())
            {
                conn.Open();

                long row = 0;

                // Max over an empty table yields null, which is read as long?, so the sequence
                // starts at 1.
                var lastItem = conn.Query<long?>("select max(bill_sequence) from Items").FirstOrDefault() ?? 0;

                long item_bill_Sequence = lastItem + 1;

                System.DateTime entryDate = DateTime.Now;

                foreach (Items itmImport in objItemsToImport)
                {
                    try
                    {
                        row = row + 1;
                        progress.Report(row.ToString() + " / " + objItemsToImport.Count().ToString());

                        // Defaults are applied before matching: unit 1 when the item has none,
                        // factor 1 for a positive opening quantity or reorder level, and the item
                        // marked active.
                        if (itmImport.UnitId == 0)
                        {
                            itmImport.UnitId = 1;
                        }
                        if ((itmImport.Opening_Qty ?? 0) > 0)
                        {
                            itmImport.Opening_Factor = 1;
                        }
                        if ((itmImport.Reorder_Level ?? 0) > 0)
                        {
                            itmImport.Reorder_Factor = 1;
                        }
                        itmImport.Is_Active = 1;

                        itmImport.ModifiedBy = Utility.Instance.CurrentIdentity.UserId;
                        itmImport.ModifiedDate = entryDate;

                        // The normalised name is used only for matching, which ignores case under
                        // the current culture; the stored Name is left unchanged.
                        string itemName = CommonData.Replace(itmImport.Name);
                        // An item of the same name is this item, unless both carry barcodes that differ.
                        Func<Items, bool> isSameItem = s => s.Name.Equals(itemName, StringComparison.CurrentCultureIgnoreCase) && (string.IsNullOrEmpty(s.Barcode) || string.IsNullOrEmpty(itmImport.Barcode) || s.Barcode.Equals(itmImport.Barcode, StringComparison.CurrentCultureIgnoreCase));

                        // Matching runs against the inventory service's item list, which is
                        // fetched once for the test and once more to read the id.
                        if (ServiceFactory.Inventory.GetAllItems(false).Where(isSameItem).Count() > 0)
                        {
                            itmImport.Id = ServiceFactory.Inventory.GetAllItems(false).Where(isSameItem).Select(s => s.Id).FirstOrDefault();

                            var itmExisting = BranchSqlHelper.Instance.GetItemById(itmImport.Id);

                            // Creation fields are copied from the stored item, so an update keeps
                            // the original creator and date while ModifiedBy and ModifiedDate take
                            // the import's values.
                            itmImport.CreatedBy = itmExisting.CreatedBy;
                            itmImport.CreatedDate = itmExisting.CreatedDate;

                            conn.Update(itmImport);
                        }
                        else
                        {
                            // A new item takes the next sequence value as its Id. The counter
                            // advances only on insert, so updated items use up no numbers.
                            itmImport.Id = item_bill_Sequence;
                            itmImport.CreatedBy = Utility.Instance.CurrentIdentity.UserId;
                            itmImport.CreatedDate = entryDate;
                            conn.Insert<long, Items>(itmImport);

                            item_bill_Sequence = item_bill_Sequence + 1;
                        }

                        // With ImportOB set, the purchase rows for this company and item are
                        // deleted first. Every stock row gets the company, item id, flag "I" and a
                        // trimmed Batch_Key, but only rows with Qty above 0 are inserted.
                        if (ImportOB)
                        {
                            conn.Execute("Delete From Purchase_invoice Where Company_Id=" + InventoryPlus.GeneralSettings.PropertySettings.Instance.CompanyId.ToString() + " And Item_Id=" + itmImport.Id.ToString() + ";");

                            itmImport.Stock_Information.ForEach(s =>
                            {
                                s.CompanyId = InventoryPlus.GeneralSettings.PropertySettings.Instance.CompanyId;
                                s.Item_Id = itmImport.Id;
                                s.Flag = "I";
                                s.Batch_Key = s.Batch_No == null ? "" : s.Batch_No.Trim();
                            });

                            itmImport.Stock_Information.Where(s => s.UnitId == 0).ForEach(s => { s.UnitId = itmImport.UnitId; });

                            foreach (Purchase_invoice voucher in itmImport.Stock_Information.Where(s => (s.Qty ?? 0) > 0))
                            {
                                // BillNo becomes the branch id with one random digit from 1 to 8
                                // appended, because the upper bound of Random.Next is exclusive.
                                // For example, branch 3 with digit 7 gives 37. A new Random is
                                // created for each row.
                                voucher.BillNo = Utility.Instance.GetSelectedBranchId();
                                Random random = new Random();
                                voucher.BillNo = Convert.ToInt64(voucher.BillNo.ToString() + random.Next(1, 9).ToString());
                                voucher.Bill_Hash = Utility.Instance.ComputeBillHash(voucher.Batch_No, voucher.BillNo.ToString(), voucher.Reference_No, voucher.Invoice_No, voucher.Expiry_Date, voucher.Net_Value ?? 0, voucher.UnitId);

                                conn.Insert<long, Purchase_invoice>(voucher);
                            }
                        }

                        // Rates and units are deleted and reinserted for every imported item,
                        // whether it was matched or new.
                        conn.Execute("Delete From Item_rates Where Item_Id=" + itmImport.Id.ToString() + ";");
                        conn.Execute("Delete From Item_uom Where Item_Id=" + itmImport.Id.ToString() + ";");

                        foreach (Item_rates itm in itmImport.Item_rates)
                        {
                            itm.Item_Id = itmImport.Id;
                            conn.Insert(itm);
                        }

                        if (itmImport.Item_uom != null && itmImport.Item_uom.Count > 0)
                        {
                            foreach (Item_uom itm in itmImport.Item_uom)
                            {
                                itm.Item_Id = itmImport.Id;
                                itm.Flag = "I";
                                conn.Insert(itm);
                            }
                        }
                    }
                    catch (Exception ex)
                    {
                        throw ex;
                    }
                }
            }

            // Runs once after the connection is disposed. If any row throws, the rethrow skips
            // this line, and rows written before the failure remain, since no transaction is
            // opened here.
            Utility.Instance.ItemUoms = null;
        }

        /// <summary>
        /// Lets the view make UnitMask recompute after the unit changes, without assigning
        /// SelectedItem again.
        /// </summary>
        public void RefreshUnitMark()
        {
            RaisePropertyChanged("UnitMask");
        }

        /// <summary>
        /// items is inserted as-is into an SQL IN clause, so it must already be a comma-separated
        /// list of quoted names. The matching items are marked inactive with one timestamp. Their
        /// ids are then found by that same timestamp text and used to deactivate their sales
        /// invoice rows. Any failure is logged and reported as false instead of being thrown.
        /// </summary>
        public bool BulkItemDelete(string items)
        {
            try
            {
                System.DateTime entryDate = DateTime.Now;

                RepositoryServiceRouter.Instance.Execute("Update Items Set [last_modified_by]=" + Utility.Instance.CurrentIdentity.UserId.ToString() + ",Is_Active="
                                            + InvPlusDbHelper.Instance.InactiveFlag + ",last_modified_date='" + entryDate.ToString()
                                            + "' where Name In (" + items + ")");

                var itemIds = string.Join(",", RepositoryServiceRouter.Instance.QueryLong("Select Id" +
                                          " From Items Where Is_Active=" + InvPlusDbHelper.Instance.InactiveFlag + " and last_modified_date='" + entryDate.ToString() + "'")
                                           .ToArray());

                RepositoryServiceRouter.Instance.Execute("Update Sales_invoice Set [Is_Active]=0 where Item_Id In (" + itemIds + ")");

                return true;
            }
            catch (Exception ex)
            {
                logger.Debug(ex);
                return false;
            }
        }

        #region"Traders Name show in dropdown"
        /// <summary>
        /// Trader list for the dropdown; the setter raises TranderColl, and GetAllTraders fills it.
        /// </summary>
        public ObservableCollection<Heads> TranderColl
        {
            get
            { return _traderColl; }
            set
            {
                _traderColl = value;
                this.RaisePropertyChanged("TranderColl");
            }
        }
        ObservableCollection<Heads> _traderColl;

        /// <summary>
        /// Loads the traders and inserts an entry with Id 0 and an empty name at index 0, so the
        /// first choice in the list is blank.
        /// </summary>
        public void GetAllTraders()
        {
            TranderColl = ServiceFactory.Accounting.GetTraders(false);
            TranderColl.Insert(0, new Heads() { Id = 0, Name = "" });
            RaisePropertyChanged("TranderColl");
        }
        #endregion
    }
}
