/*
 * Backs a discount-coupon editing screen. onLoad fills the choice lists and the coupon list, then
 * sets a blank template as SelectedItem. Setting SelectedItem keeps a copy of the coupon, decides
 * whether delete is enabled, makes sure the coupon's month values exist in ValidTimes, and loads
 * its linked items, whose ids go into DiscountItemId. Save turns DiscountItemId back into
 * Discount_Items rows for promotion and take-away redeem coupons, stamps the user and time, and
 * passes the coupon to the business service. It then updates the cache, queues a sync and calls
 * onLoad, which resets the screen.
 */
using Business;
using Business.Data;
using static Business.Data.Constants;
using System.Collections.Generic;
using System.Linq;
using System.Collections.ObjectModel;
using System.Text;
using System.Xml.Linq;
using DevExpress.Mvvm;
using System.ComponentModel;
using NLog;
using System;
using InventoryPlus.GeneralSettings;
using Common.Utilities;
using InventoryPlus.Service;

namespace InventoryPlus.ViewModel
{
    /// <summary>
    /// Every property setter raises its change notification through BindableBase right after
    /// assigning, so bound controls refresh on each set.
    /// </summary>
    public class DiscountViewModel : BindableBase
    {
        #region Properties
        /// <summary>
        /// Used only by the two catch blocks in Save, which log the exception before rethrowing it.
        /// </summary>
        private static Logger Logger = LogManager.GetCurrentClassLogger();

        private int _Errors;
        /// <summary>
        /// No method in this class reads or writes this value.
        /// </summary>
        public int Errors
        {
            get { return _Errors; }
            set { _Errors = value; RaisePropertyChanged("Errors"); }
        }

        private bool _isDeleteBtnEnable;
        /// <summary>
        /// True only while SelectedItem is a coupon with a positive Discount_Coupon_ID, and false
        /// after a null selection.
        /// </summary>
        public bool isDeleteBtnEnable
        {
            get { return _isDeleteBtnEnable; }
            set { _isDeleteBtnEnable = value; RaisePropertyChanged("isDeleteBtnEnable"); }
        }

        private List<Discount_Coupon> _DiscountCouponColl;
        public List<Discount_Coupon> DiscountCouponColl
        {
            get { return _DiscountCouponColl; }
            set { _DiscountCouponColl = value; RaisePropertyChanged("DiscountCouponColl"); }
        }

        private List<object> _DiscountItemId;
        /// <summary>
        /// Item ids of the selected coupon's linked items, stored as object; Save turns each back
        /// into a long with Convert.ToInt64, so every entry must convert to one.
        /// </summary>
        public List<object> DiscountItemId
        {
            get { return _DiscountItemId; }
            set { _DiscountItemId = value; RaisePropertyChanged("DiscountItemId"); }
        }

        private List<Discount_Items> _DiscountItemsColl;
        /// <summary>
        /// Rows loaded for the selected coupon; Save builds fresh rows from DiscountItemId and does
        /// not read this list.
        /// </summary>
        public List<Discount_Items> DiscountItemsColl
        {
            get { return _DiscountItemsColl; }
            set { _DiscountItemsColl = value; RaisePropertyChanged("DiscountItemsColl"); }
        }

        private Discount_Coupon _SelectedItem;
        public Discount_Coupon SelectedItem
        {
            get { return _SelectedItem; }
            // Stores the result of DeepClone rather than the passed instance, and every later step
            // reads that stored copy through SelectedItem.
            set
            {
                if (value != null)
                {
                    _SelectedItem = value.DeepClone();
                    // A positive id marks a coupon that has been saved; the new-coupon template
                    // from onLoad has none, which keeps delete disabled.
                    if (SelectedItem.Discount_Coupon_ID > 0)
                        isDeleteBtnEnable = true;
                    else
                        isDeleteBtnEnable = false;

                    // ValidTimes stays null until onLoad has run, so a coupon set earlier skips
                    // these additions. For example, a coupon with CHP_Applicable_Months 6, set
                    // while the list holds only -1 and 1, adds an entry with ID 6 and Value "6" so
                    // the bound list can show it.
                    if (ValidTimes != null)
                    {
                        if (SelectedItem.CHP_Applicable_Months > 0)
                        {
                            if (ValidTimes.Count(s => s.ID == SelectedItem.CHP_Applicable_Months) == 0)
                            {
                                ValidTimes.Add(new ChoiceList() { ID = SelectedItem.CHP_Applicable_Months, Value = SelectedItem.CHP_Applicable_Months.ToString() });
                            }
                        }
                    }

                    // Expires_In_Months gets the same treatment; -1 (Unlimited) is never added
                    // here because only values above zero qualify. Added entries remain until
                    // onLoad creates a new collection.
                    if (ValidTimes != null)
                    {
                        if (SelectedItem.Expires_In_Months > 0)
                        {
                            if (ValidTimes.Count(s => s.ID == SelectedItem.Expires_In_Months) == 0)
                            {
                                ValidTimes.Add(new ChoiceList() { ID = SelectedItem.Expires_In_Months, Value = SelectedItem.Expires_In_Months.ToString() });
                            }
                        }
                    }
                    // Linked items are loaded by the coupon's id, so for the unsaved template this
                    // query returns nothing and the item list starts empty.
                    DiscountItemsColl = Service.ServiceFactory.BusinessData.GetDiscount_Items("Discount_Coupon_ID = {0}".FormatString(SelectedItem.Discount_Coupon_ID)).ToList();
                    // With no linked rows, an empty list is used, so Save's Count() call never
                    // meets null.
                    if (DiscountItemsColl.Count > 0)
                    {
                        DiscountItemId = DiscountItemsColl.Select(s => (object)s.Item_Id).ToList();
                    }
                    else
                    {
                        DiscountItemId = new List<object>();
                    }

                    RaisePropertyChanged("DiscountItemsColl");
                }
                else
                {
                    // Clearing the selection empties the item ids and disables delete, but
                    // DiscountItemsColl keeps the rows of the previous coupon.
                    _SelectedItem = value;
                    DiscountItemId = new List<object>();
                    isDeleteBtnEnable = false;
                }

                // Raised once every field is updated, so bindings read the final state, with
                // SelectedItem notified last.
                RaisePropertyChanged("DiscountItemId");

                RaisePropertyChanged("SelectedItem");
            }
        }
               
        private List<ChoiceList> _CouponType;
        /// <summary>
        /// Built by onLoad from the Coupon_Type enum: each ID is the enum's integer value and each
        /// Value is its description.
        /// </summary>
        public List<ChoiceList> CouponType
        {
            get { return _CouponType; }
            set { _CouponType = value; RaisePropertyChanged("CouponType"); }
        }

        private List<ChoiceList> _DiscountOn;
        public List<ChoiceList> DiscountOn
        {
            get { return _DiscountOn; }
            set { _DiscountOn = value; RaisePropertyChanged("DiscountOn"); }
        }

        private ObservableCollection<ChoiceList> _ValidTimes;
        /// <summary>
        /// Starts with the fixed entries -1 "Unlimited" and 1 "One Time", and the SelectedItem
        /// setter appends other month counts as coupons need them.
        /// </summary>
        public ObservableCollection<ChoiceList> ValidTimes
        {
            get { return _ValidTimes; }
            set { _ValidTimes = value; RaisePropertyChanged("ValidTimes"); }
        }

        private List<ChoiceList> _LoyaltyPrograms;
        public List<ChoiceList> LoyaltyPrograms
        {
            get { return _LoyaltyPrograms; }
            set { _LoyaltyPrograms = value; RaisePropertyChanged("LoyaltyPrograms"); }
        }


        private List<Heads> _ExpenseLedger;
        /// <summary>
        /// Heads whose Parent_Id equals the Expense head constant, sorted by Text.
        /// </summary>
        public List<Heads> ExpenseLedger
        {
            get { return _ExpenseLedger; }
            set { _ExpenseLedger = value; RaisePropertyChanged("ExpenseLedger"); }
        }


        #endregion Properties

        /// <summary>
        /// DiscountItemId and ValidTimes are created before SelectedItem is assigned, so the
        /// setter's checks find them in place.
        /// </summary>
        public void onLoad()
        {
            DiscountItemId = new List<object>();
            ValidTimes = new ObservableCollection<ChoiceList>();
            ValidTimes.Add(new ChoiceList() { ID = -1, Value = "Unlimited" });
            ValidTimes.Add(new ChoiceList() { ID = 1, Value = "One Time" });
            DiscountCouponColl = ServiceFactory.BusinessData.GetDiscountCouponsCollection(false).ToList();

            // Each of these three lists pairs an enum member's integer value with its description.
            CouponType = Enum.GetValues(typeof(Coupon_Type)).Cast<Coupon_Type>().Select(_Discount_Type => new ChoiceList { ID = (Int32)_Discount_Type, Value = (Enumerations.GetEnumDescription(_Discount_Type)) }).ToList();
            DiscountOn = Enum.GetValues(typeof(Discount_On)).Cast<Discount_On>().Select(_Discount_One => new ChoiceList { ID = (Int32)_Discount_One, Value = (Enumerations.GetEnumDescription(_Discount_One)) }).ToList();
            LoyaltyPrograms = Enum.GetValues(typeof(Loyalty_Programs)).Cast<Loyalty_Programs>().Select(_LoyaltyPrograms => new ChoiceList { ID = (Int32)_LoyaltyPrograms, Value = (Enumerations.GetEnumDescription(_LoyaltyPrograms)) }).ToList();
            ExpenseLedger = ServiceFactory.Accounting.GetAllHeads(false).Where(s => s.Parent_Id == Convert.ToInt64(Head_Constants.Expense)).OrderBy(s => s.Text).ToList();

            // The template's Expires_In_Months of -1 and CHP_Applicable_Months of 1 match the two
            // fixed ValidTimes entries, so the setter adds nothing to the list.
            SelectedItem = new Discount_Coupon()
            {
                Customer_Id = -1,
                DiscountOn = 0,
                Coupon_Type = (int)Coupon_Type.PercentageType,
                Post_Status = false,
                Expires_In_Months = -1,
                Temporary_Customer = false,
                CHP_Applicable_Months = 1,
                Loyalty_Programs = false,
            };

            // The setter has already set this to false for the template, since it has no positive
            // id.
            isDeleteBtnEnable = false;
        }

        /// <summary>
        /// Counts Sales_Invoice rows whose Transfer_To equals Id and returns the count through
        /// sales, where zero means none. The id is written into the SQL text as a number. No other
        /// method in this class calls it.
        /// </summary>
        public void IsTraderExistInInvoice(long Id, out long sales)
        {
            sales = RepositoryServiceRouter.Instance.RecordCount("Select Count(*) From Sales_Invoice Where Transfer_To=" + Id);

        }

        /// <summary>
        /// If saveType matches neither SaveType.New nor SaveType.Update, or SelectedItem is null,
        /// nothing is saved, but onLoad still reloads the lists and replaces the selection with a
        /// new template. A thrown exception skips onLoad and leaves the edits in place.
        /// </summary>
        public void Save(int saveType)
        {
            if (saveType == (int)SaveType.New)
            {
                if (SelectedItem != null)
                {
                    try
                    {
                        // On create, the current login becomes both creator and last editor, and
                        // each timestamp comes from its own DateTime.Now call.
                        SelectedItem.Created_By_UserID = InventoryPlus.Library.Utility.Instance.CurrentIdentity.LoginUserId;

                        SelectedItem.Post_Date_Time = DateTime.Now;

                        SelectedItem.LastEdit_By_UserID = InventoryPlus.Library.Utility.Instance.CurrentIdentity.LoginUserId;

                        SelectedItem.LastEdit_Date_Time = DateTime.Now;

                        // Location_Id is set only when multiple branches are enabled; otherwise it
                        // keeps the value the coupon already had.
                        if (PropertySettings.Instance.EnableMultipleBranch == true)
                            SelectedItem.Location_Id = InventoryPlus.Library.Utility.Instance.GetSelectedBranchId();

                        // Rows are rebuilt only when ids were chosen and the coupon is a promotion
                        // or take-away redeem coupon. A PercentageType coupon with three chosen
                        // ids saves none of them. Each row copies the coupon's Customer_Id.
                        if (DiscountItemId.Count() > 0)
                        {
                            if (SelectedItem.CouponType == Coupon_Type.PromotionCoupon || SelectedItem.CouponType == Coupon_Type.RedeemOnTakeAway)
                            {
                                SelectedItem.Discount_Items = new Discount_ItemsCollection();
                                foreach (var item in DiscountItemId)
                                {
                                    var _Discount_Items = new Discount_Items();
                                    _Discount_Items.Customer_Id = SelectedItem.Customer_Id;
                                    _Discount_Items.Item_Id = Convert.ToInt64(item);
                                    SelectedItem.Discount_Items.Add(_Discount_Items);
                                }
                            }
                        }

                        // The value returned by the service is stored in Customer_Id, and that
                        // value becomes the record key passed to QueueSync below.
                        SelectedItem.Customer_Id = ServiceFactory.BusinessData.SaveDiscountCoupon(false, "", SelectedItem, "");

                        // The cache is updated only after the save call returns without throwing.
                        ServiceFactory.BusinessData.AddDiscountCouponToCache(SelectedItem);

                    }
                    catch (Exception ex)
                    {
                        // The exception is logged and rethrown, so QueueSync and onLoad do not
                        // run.
                        Logger.Error(ex, ex.Message);
                        throw ex;
                    }

                    // Synchronization Operations
                    SyncService.Instance.QueueSync(SelectedItem.Customer_Id.ToString(), null, SyncModule.Purchase_Debit_Credit_Note, SyncOperations.Create, "");

                }
            }
            else if (saveType == (int)SaveType.Update)
            {
                if (SelectedItem != null)
                {
                    try
                    {

                        var deleteItemsSql = new StringBuilder();
                        // SaveDiscountCoupon runs this first and then writes the coupon's linked
                        // items again, so the ones stored for it are removed here.
                        deleteItemsSql.AppendLine("Delete From Discount_Items Where Discount_Coupon_ID = {0}".FormatString(SelectedItem.Discount_Coupon_ID));

                        SelectedItem.LastEdit_By_UserID = InventoryPlus.Library.Utility.Instance.CurrentIdentity.LoginUserId;

                        SelectedItem.LastEdit_Date_Time = DateTime.Now;

                        // Same rule as on create. With no ids, or any other coupon type,
                        // Discount_Items is not rebuilt here.
                        if (DiscountItemId.Count() > 0)
                        {
                            if (SelectedItem.CouponType == Coupon_Type.PromotionCoupon || SelectedItem.CouponType == Coupon_Type.RedeemOnTakeAway)
                            {
                                SelectedItem.Discount_Items = new Discount_ItemsCollection();
                                foreach (var item in DiscountItemId)
                                {
                                    var _Discount_Items = new Discount_Items();
                                    _Discount_Items.Customer_Id = SelectedItem.Customer_Id;
                                    _Discount_Items.Item_Id = Convert.ToInt64(item);
                                    SelectedItem.Discount_Items.Add(_Discount_Items);
                                }
                            }
                        }

                        // Stays empty unless the audit-trail setting is on, and in that case the
                        // service receives empty trace text.
                        StringBuilder oldValues = new StringBuilder();
                        if (PropertySettings.Instance.EnableAuditTrial == true)
                        {
                            // The Description is read from the edited coupon and fills both
                            // RecordID and PreviousValue.
                            string dbvalues = SelectedItem.Description;
                            // Any exception while building the trace is swallowed, and nothing is
                            // appended because AppendLine runs only after the element is complete,
                            // so the save goes on without trace text.
                            try
                            {
                                // Action id 2 records an edit, and 3 is used when the coupon's
                                // DeleteStatus is set.
                                var TaxTraceId = 2;

                                if (SelectedItem.DeleteStatus)
                                {
                                    TaxTraceId = 3;
                                }
                                // The trace is written as a single unformatted XML element that
                                // carries the package, control, branch, user and current date.
                                oldValues.AppendLine(new XElement(FetchXML_Constants.Trace,
                                    new XElement(FetchXML_Constants.TraceId, FetchXML_Constants.NotAssigned),
                                    new XElement(FetchXML_Constants.PackageId, Packages.InventoryMisc),
                                    new XElement(FetchXML_Constants.ControlId, Controls.DiscountCoupon),
                                    new XElement(FetchXML_Constants.TransactionId, FetchXML_Constants.NotAssigned),
                                    new XElement(FetchXML_Constants.ConditionId, FetchXML_Constants.NotAssigned),
                                    new XElement(FetchXML_Constants.ActionID, TaxTraceId),//(2)Modification
                                    new XElement(FetchXML_Constants.SAPCode, null),
                                    new XElement(FetchXML_Constants.RecordID, SelectedItem.Description),
                                    new XElement(FetchXML_Constants.PreviousValue, dbvalues),
                                    new XElement(FetchXML_Constants.LocationID, InventoryPlus.Library.Utility.Instance.GetSelectedBranchId()),
                                    new XElement(FetchXML_Constants.UserId, InventoryPlus.Library.Utility.Instance.CurrentIdentity.LoginUserId),
                                    new XElement(FetchXML_Constants.Date, DateTime.Now.ToDMYDateString()),
                                   new XElement(FetchXML_Constants.IsMobile, false)
                                   ).ToString(SaveOptions.DisableFormatting));
                            }
                            catch
                            {
                            }
                        }

                        // One call passes the update flag, the delete statement, the coupon and
                        // the trace text to the service.
                        ServiceFactory.BusinessData.SaveDiscountCoupon(true, deleteItemsSql.ConvertToString(), SelectedItem, oldValues.ConvertToString());

                        // Runs only after the update call returns without throwing.
                        ServiceFactory.BusinessData.UpdateDiscountCouponInCache(SelectedItem);

                    }
                    catch (Exception ex)
                    {
                        Logger.Error(ex, ex.Message);
                        throw ex;
                    }

                    // Synchronization Operations
                    SyncService.Instance.QueueSync(SelectedItem.Customer_Id.ToString(), null, SyncModule.Purchase_Debit_Credit_Note, SyncOperations.Edit, "");

                }

            }
            // Reached only when neither branch threw. It reloads the coupon list and the choice
            // lists and replaces SelectedItem with a new template.
            onLoad();
        }

    }
}
