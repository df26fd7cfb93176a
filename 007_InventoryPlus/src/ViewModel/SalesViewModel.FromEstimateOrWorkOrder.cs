/*
 * Fills the sales document being edited from an estimate or a work order. ImportEstimation copies
 * the estimate header (customer, cash account, location, header custom fields) onto
 * SelectedSalesHeader. It then turns each estimate detail into a sales line through addItem, sets
 * quantity, rate and tax, recalculates the line and attaches a matching service schedule.
 * ImportWorkOrder builds lines the same way from the work order's stock register lines, but keeps
 * only lines whose batch name matches the import type. Both methods run CalcualteTotalAmount after
 * all lines are added, and SelectCashAccount recomputes totals after the cash account is
 * configured.
 */
using Business.Data;
using DevExpress.Mvvm;
using InventoryPlus.GeneralSettings;
using InventoryPlus.Library;
using InventoryPlus.Service;
using static InventoryPlus.Service.ServiceFactory;
using Newtonsoft.Json;
using NLog;
using NLog.LayoutRenderers;
using System;
using System.Collections.Generic;
using System.Data.SqlTypes;
using System.Linq;
using System.Text;
using System.Windows;
#nullable enable

namespace InventoryPlus.ViewModel
{
    public partial class SalesViewModel : BindableBase, IDisposable
    {
        #region Methods

        #region Import

        /// <summary>
        /// Returns the estimate detail list itself, possibly empty, rather than a success flag, so
        /// callers can tell whether anything was imported.
        /// </summary>
        public List<Estimation_details>? ImportEstimation(string estimateNo)
        {
            List<Estimation_details>? estDetailsColl = RepositoryServiceRouter.Instance.GetEstimation_details(EstimationNumber: estimateNo).ToList();
            List<Custom_field_master>? customfieldmstColl = null;
            // Starts as a blank header and is replaced only when details exist; the lookup can
            // also make it null, which the null-conditional access in the schedule query allows
            // for.
            Estimation_header? estHeader = new Estimation_header();
            if (estDetailsColl != null && estDetailsColl.Count > 0)
            {
                estHeader = RepositoryServiceRouter.Instance.GetEstimation_header(EstimationNumber: estimateNo).FirstOrDefault();
                if (estHeader != null)
                {
                    SelectedSalesHeader.RefHeadID = estHeader.RefHeadID;
                    if (estHeader.RefHeadID > 0)
                    {
                        // With a head ID the customer is chosen from the customer view model's
                        // list; a cash account on the estimate then overrides that choice.
                        SelectedCustomer = ViewModelFactory.GetCustomerMasterViewModel().CustomerColl.Where(s => s.ID == estHeader.RefHeadID).FirstOrDefault();
                        if (estHeader.RefCashAccountID != null && estHeader.RefCashAccountID > 0)
                        {
                            var custmst = InventoryPlus.Service.ServiceFactory.BusinessData.GetCustomerMasters(false).Where(s => s.ID == estHeader.RefCashAccountID).FirstOrDefault();
                            if (custmst != null)
                            {
                                // The cash customer record takes the estimate's RefHeadID before
                                // ToHead, so the selected head keeps the estimate's head ID but
                                // carries the cash customer's other details.
                                custmst.ID = estHeader.RefHeadID;
                                SelectedCustomer = custmst.ToHead();
                            }
                        }
                    }
                    selectedLocation = estHeader.RefLocationID;
                    // Doc type 1 selects header-level custom field definitions; the estimate
                    // header is the source and the sales header the target.
                    customfieldmstColl = InventoryPlus.Service.ServiceFactory.MasterData.GetCustomFieldMaster(false).CustomQuerySingle("Ref_module_key=2 and Ref_doc_type = 1");
                    SelectedSalesHeader.RefCashAccountID = estHeader.RefCashAccountID;
                    // RefWO holds the estimate number, which ties the sale back to its estimate.
                    SelectedSalesHeader.RefWO = estimateNo;
                    Library.Utility.Instance.CopyMatchingFieldValues(customfieldmstColl, CustomfieldSalesHeaderColl, estHeader, SelectedSalesHeader);
                }
            }

            // Blocks on the async call with Result; it runs even when there are no details, in
            // which case it gets the blank or null header's estimate number.
            var lstServiceSchedule = RepositoryServiceRouter.Instance.GetServiceScheduleAsync(ServiceType: 4, ItemID: GeneralSettings.PropertySettings.Instance.RefItemId, EstimateNo: estHeader?.EstimateNo).Result.ToList();
            if (estDetailsColl != null && estDetailsColl.Count > 0)
            {
                StringBuilder? unavailableBatch = new StringBuilder();
                foreach (var itm in estDetailsColl)
                {
                    Items itemobj = RepositoryServiceRouter.Instance.GetItemById(itm.RefItemID);
                    if (itemobj != null)
                    {
                        // The stock check applies only when non-stock invoicing is off, only to
                        // Spare and FixedAsset items, and only when QuantityDecimalPlaces is not
                        // one of the three listed values.
                        if (POSSetting.Instance.AllowNonStockInvoice == false)
                        {

                            if (itemobj.ItemType == (int)Item_Type.Spare || itemobj.ItemType == (int)Item_Type.FixedAsset)
                            {
                                if (GeneralSettings.PropertySettings.Instance.QuantityDecimalPlaces != 10
                                    && GeneralSettings.PropertySettings.Instance.QuantityDecimalPlaces != 6
                                    && GeneralSettings.PropertySettings.Instance.QuantityDecimalPlaces != 5)
                                {
                                    decimal Stock = RepositoryServiceRouter.Instance.GetStockByQty(PropertySettings.Instance.RefLocationID, itemobj, "");
                                    // A null quantity counts as 0, so zero stock still skips the
                                    // item; for example stock 3 against quantity 5 skips it and
                                    // records its name.
                                    if (Stock == 0 || Stock < (itm.Quantity ?? 0))
                                    {
                                        unavailableBatch.Append(itemobj.ItemName);
                                        continue;
                                    }
                                }

                            }
                        }
                        // addItem supplies the new sales line, and its item-derived fields are
                        // then overwritten from the estimate detail.
                        Sales_Ledger billItm = addItem(itemobj);

                        //setting Item Information 
                        billItm.RefItemTypeID = itemobj.ItemType;
                        //setting Quantitiy Information
                        billItm.Quantity = itm.Quantity ?? 0;
                        billItm.Rate = itm.Rate ?? 0;
                        billItm.ItemDescription = itm.ItemDescription;
                        //setting Amount Calculation Information-- Amount, Tax amount, etc.
                        billItm.RefTaxId = itm.RefTaxID;
                        billItm.TaxPerc = itm.TaxPerc;
                        billItm.RefBatchID = itm.RefBatchID;

                        // Runs after quantity, rate and tax are set so that the line amounts use
                        // the estimate's values.
                        CalculateItemAmount(billItm);

                        if (itemobj.ItemType == (int)Item_Type.Service)
                        {
                            if (lstServiceSchedule != null && lstServiceSchedule.Count() > 0)
                            {
                                // Each matched schedule is removed from the list, so two detail
                                // lines for the same service item with two schedules get one
                                // schedule each instead of sharing the first.
                                var serviceItm = lstServiceSchedule.FirstOrDefault(s => s.RefItemID == itm.RefItemID);
                                if (serviceItm != null)
                                {
                                    billItm.SetServiceSchedule(serviceItm);
                                    lstServiceSchedule.Remove(serviceItm);
                                }
                            }
                        }

                        // Doc type 2 selects detail-level custom field definitions, copied from
                        // the estimate detail to the new line.
                        customfieldmstColl = InventoryPlus.Service.ServiceFactory.MasterData.GetCustomFieldMaster(false).CustomQuerySingle("Ref_module_key=2 and Ref_doc_type = 2");
                        Library.Utility.Instance.CopyMatchingFieldValues(customfieldmstColl, CustomfieldSalesDetailsColl, itm, billItm);
                    }

                }
                // Totals are computed once, after all lines are added.
                CalcualteTotalAmount();

                // Reports, in one message, the names of the items skipped for lack of stock.
                if (unavailableBatch.Length > 0)
                    CWMessageBox.Instance.Show(Strings.NonstockAvailability + System.Environment.NewLine + unavailableBatch, "", MessageBoxButton.OK, MessageBoxImage.Information);
            }
            return estDetailsColl;
        }
        /// <summary>
        /// Returns false only when no work order header matches; it returns true even when the work
        /// order has no lines.
        /// </summary>
        public bool ImportWorkOrder(string workorderNo, int ImportType)
        {
            string takenBatchName = "";
            // ImportType 1 takes lines whose batch name equals the CashSales resource string, and
            // any other value takes lines named "Cash".
            if (ImportType == 1)
            {
                takenBatchName = Strings.CashSales;
            }
            else
            {
                takenBatchName = "Cash";
            }
            string strWONote = "";
            var workorderobj = RepositoryServiceRouter.Instance.GetWorkOrder_header(WONumber: workorderNo).FirstOrDefault();
            if (workorderobj == null)
                return false;
            // Lines are the stock register entries whose service ID is the work order's ID,
            // filtered to the service type.
            var workOrderLines = RepositoryServiceRouter.Instance.GetStock_register(ServiceID: workorderobj.ID, ServiceType: (int)Item_Type.Service).ToList();
            if (workOrderLines != null && workOrderLines.Count() > 0)
            {
                SelectedSalesHeader.RefHeadID = workorderobj.RefHeadID;
                // A work order without a head falls back to the first cash ledger.
                if (SelectedSalesHeader.RefHeadID == 0)
                    SelectedSalesHeader.RefHeadID = InventoryPlus.Service.ServiceFactory.Accounting.GetCashLedgers(false).FirstOrDefault().ID;
                SelectedSalesHeader.RefCashAccountID = workorderobj.RefCashAccountID;
                var customfieldmstColl = InventoryPlus.Service.ServiceFactory.MasterData.GetCustomFieldMaster(false).CustomQuerySingle("Ref_module_key=2 and Ref_doc_type = 1");
                Library.Utility.Instance.CopyMatchingFieldValues(customfieldmstColl, CustomfieldSalesHeaderColl, workorderobj, SelectedSalesHeader);
                // Only schedules in Scheduled status for this work order number are candidates for
                // attachment.
                var lstServiceSchedule = RepositoryServiceRouter.Instance.GetServiceScheduleAsync(ServiceType: 4, ItemID: GeneralSettings.PropertySettings.Instance.RefItemId, WONumber: workorderobj.WONumber, Status: (int)ServiceSchedule_Status.Scheduled).Result.ToList();
                foreach (var itm in workOrderLines)
                {
                    Items itemobj = RepositoryServiceRouter.Instance.GetItemById(itm.RefProductID);
                    if (itemobj != null)
                    {
                        if (itm.SerialBatchName == takenBatchName)
                        {
                            Sales_Ledger billItm = addItem(itemobj);
                            //setting Item Information 
                            billItm.RefUOMID = itm.RefUOMID;
                            billItm.RefItemTypeID = itemobj.ItemType;
                            //setting Quantitiy Information
                            billItm.Quantity = itm.Qty ?? 0;
                            billItm.Rate = itm.SalesRate ?? 0;
                            //setting Amount Calculation Information-- Amount, Tax amount, etc.
                            billItm.RefTaxId = itm.Ref_Tax_ID;
                            billItm.TaxPerc = itm.TaxPerc;
                            // Amount and TaxAmount are copied from the register line first, and
                            // CalculateItemAmount then runs with these values already in place.
                            billItm.TaxAmount = itm.TaxAmount;
                            billItm.Amount = itm.Amount;
                            billItm.Uom_string = itm.UOM;
                            billItm.ItemDescription = itm.ItemDescription;
                            CalculateItemAmount(billItm);

                            // Schedules are attached only to lines under the CashSales batch name,
                            // so an import with any other ImportType never attaches them.
                            if (itm.SerialBatchName == Strings.CashSales && lstServiceSchedule != null && lstServiceSchedule.Count() > 0)
                            {
                                if (lstServiceSchedule != null && lstServiceSchedule.Count() > 0)
                                {
                                    if (itemobj.ItemType == (int)Item_Type.Service)
                                    {
                                        var serviceItm = lstServiceSchedule.Where(s => s.RefItemID == itemobj.ID).FirstOrDefault();
                                        if (serviceItm != null)
                                        {
                                            billItm.SetServiceSchedule(serviceItm);
                                            lstServiceSchedule.Remove(serviceItm);
                                        }
                                    }
                                }
                            }
                            customfieldmstColl = InventoryPlus.Service.ServiceFactory.MasterData.GetCustomFieldMaster(false).CustomQuerySingle("Ref_module_key=2 and Ref_doc_type = 2");
                            Library.Utility.Instance.CopyMatchingFieldValues(customfieldmstColl, CustomfieldSalesDetailsColl, itm, billItm);
                        }
                        else if (takenBatchName == Strings.CashSales && itm.SerialBatchName == "Cash")
                        {
                            // Placeholders in the configured format are replaced per line; for
                            // example "{WOQty} x {WORate}" with quantity 2 and rate 50 becomes "2
                            // x 50", and {WONum} takes the item's Details.
                            string? strnarration = GeneralSettings.PropertySettings.Instance.WOSalesImportNoteFormat;
                            if (strnarration.Length > 0)
                            {
                                strnarration = strnarration.Replace("{WONum}", itemobj.Details);
                                strnarration = strnarration.Replace("{WOQty}", (itm.Qty ?? 0).ToString());
                                strnarration = strnarration.Replace("{WORate}", (itm.SalesRate ?? 0).ToString());
                                strnarration = strnarration.Replace("{WODesc}", itm.ItemDescription);
                            }
                            // Texts from successive lines are joined with no separator between
                            // them.
                            strWONote = strWONote + strnarration;

                        }
                    }
                }
                CalcualteTotalAmount();
                // The collected text is appended after any existing narration and followed by a
                // newline.
                if (strWONote.Length > 0)
                    SelectedSalesHeader.Narration = SelectedSalesHeader.Narration + strWONote + System.Environment.NewLine;
            }
            return true;
        }

        /// <summary>
        /// Configures the cash account and then recomputes totals, so the totals reflect the new
        /// account.
        /// </summary>
        public void SelectCashAccount()
        {
            ConfigCashAccount(true);
            CalcualteTotalAmount();
        }
        #endregion

        #endregion
    }
}
