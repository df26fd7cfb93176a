/*
 * Fills and prices purchase invoice grid lines from item master data, builds batch labels, checks
 * batch numbers against the grid and the Batch table, and saves the voucher.
 * RefreshPurchaseInvoiceItem copies an item's name, unit, tax rates, prices and conversion factor
 * onto a line, and may call AutoGenerateBatchNo to set the line's brn_no. ValidateBatchNumberItem
 * later works out landing cost and marate from the srate, cnv_fctr and fk_rate set there.
 * ProfitOnLC is member state shared across calls, read and written by RefreshPurchaseInvoiceItem
 * when transfers between companies are on. Save checks session, lock period and connectivity,
 * prepares the header by voucher type, then hands SelectedPurchaseHeader and the PurchaseInvoice
 * lines to the item service.
 */
using CsvHelper;
using DevExpress.Data;
using DevExpress.Data.Filtering;
using DevExpress.Data.Linq;
using DevExpress.Mvvm;
using Business.Data;
using System;
using System.Collections.Generic;
using System.Data;
using System.Linq;
using System.Threading.Tasks;
using System.Windows;
using NLog;
using Dapper;
using InventoryPlus.Service;
using System.Web;

using DevExpress.Printing;

using DevExpress.Xpf.Printing;

namespace InventoryPlus.ViewModel
{
    public partial class PurchaseViewModel : BindableBase
    {
        /// <summary>
        /// Loads item Id and writes its data onto selectedInv in place, returning the item. If the
        /// item is not found or selectedInv is null, nothing is changed and the item (possibly
        /// null) is returned. forceRefresh resets fk_rate and qty even when they already hold
        /// values, and autoGenerateBarcode allows brn_no to be filled from AutoGenerateBatchNo.
        /// </summary>
        public Items RefreshPurchaseInvoiceItem(Purchase_invoice selectedInv, long Id, Boolean forceRefresh = false, bool autoGenerateBarcode = true)
        {
            logger.Info("Selected item-end");

            Items selectedItem = ServiceFactory.Inventory.GetItemById(Id);
            if (selectedItem != null && selectedInv != null)
            {
                // item_id must be set before the average-cost, tax-category and issue-unit lookups
                // below, because all of them key on selectedInv.item_id and not on Id.
                selectedInv.item_id = selectedItem.id;
            }
            if (selectedInv != null && selectedItem != null)
            {
                selectedInv.item = selectedItem.name;
                selectedInv.printing_name = selectedItem.printing_name;
                selectedInv.u_id = selectedItem.u_id;
                // u_id was copied from the item just above, so the item's base unit is used when
                // they match. The fallback chain looks in Item_units for the line's unit, then
                // checks whether that unit row has a child unit, and in that case prefers the unit
                // with u_type true over the one with u_type false.
                if ((long)selectedInv.u_id == selectedItem.u_id)
                {
                    selectedInv.unit = selectedItem.unit;
                }
                else
                {
                    var data = selectedItem.Item_units.Where(y => y.u_id == selectedInv.u_id).FirstOrDefault();
                    if (data != null && data.u_id > 0)
                    {
                        selectedInv.unit = data.unit;
                    }
                    else
                    {
                        var itemUnitChildCol = ServiceFactory.Inventory.GetUnitRow((long)selectedInv.u_id).u_child;
                        if (itemUnitChildCol != null && itemUnitChildCol > 0)
                        {
                            var directFactor = selectedItem.Item_units.Where(z => z.u_id == selectedInv.u_id && z.u_type == true).FirstOrDefault();
                            if (directFactor != null && directFactor.u_id > 0)
                            {
                                selectedInv.unit = directFactor.unit;
                            }
                            else
                            {
                                var indirectFactor = selectedItem.Item_units.Where(z => z.u_id == selectedInv.u_id && z.u_type == false).FirstOrDefault();
                                if (indirectFactor != null && indirectFactor.u_id > 0)
                                {
                                    selectedInv.unit = indirectFactor.unit;
                                }
                            }
                        }
                    }
                }


                // Picks the rate row for the line's unit. When no row matches, discount, tax
                // rates, fk_rate, rate and srate keep whatever the line already held.
                Item_rates itemRate = selectedItem.Item_rates.Where(x => x.u_id == selectedInv.u_id).FirstOrDefault();
                // Averages the item's transactions in its base unit up to the transaction date,
                // honouring tax inclusion and the item's tax category. The result carries a total
                // mrp and qty.
                var mrpVal = ServiceFactory.Inventory.GetAverageItemTransactions(selectedInv.item_id, (long)selectedItem.u_id, Is_tax_inclusive, 1, 0, getTaxCategory(selectedInv.item_id), supplier_date: GETTransactionDate());

                // The average cost is total mrp over total qty, with zero quantity giving zero
                // cost instead of a division. For example, mrp 500 over qty 4 gives an avg_cost of
                // 125.
                selectedInv.avg_cost = mrpVal.qty == 0 ? 0 : mrpVal.mrp / mrpVal.qty;


                // Nullable decimal arithmetic yields null if any operand is null, so each GST rate
                // and amount field, for both the normal and the _tp set, is forced to a number
                // before the line is priced.
                if (selectedInv.sgst == null)
                {
                    selectedInv.sgst = 0;
                }
                if (selectedInv.cgst == null)
                {
                    selectedInv.cgst = 0;
                }
                if (selectedInv.igst == null)
                {
                    selectedInv.igst = 0;
                }
                if (selectedInv.sgst_amt == null || selectedInv.sgst_amt == 0)
                {
                    selectedInv.sgst_amt = 0;
                }
                if (selectedInv.cgst_amt == null || selectedInv.cgst_amt == 0)
                {
                    selectedInv.cgst_amt = 0;
                }
                if (selectedInv.igst_amt == null || selectedInv.igst_amt == 0)
                {
                    selectedInv.igst_amt = 0;
                }
                if (selectedInv.sgst_tp == null)
                {
                    selectedInv.sgst_tp = 0;
                }
                if (selectedInv.cgst_tp == null)
                {
                    selectedInv.cgst_tp = 0;
                }
                if (selectedInv.igst_tp == null)
                {
                    selectedInv.igst_tp = 0;
                }
                if (selectedInv.sgst_amt_tp == null || selectedInv.sgst_amt_tp == 0)
                {
                    selectedInv.sgst_amt_tp = 0;
                }
                if (selectedInv.cgst_amt_tp == null || selectedInv.cgst_amt_tp == 0)
                {
                    selectedInv.cgst_amt_tp = 0;
                }
                if (selectedInv.igst_amt_tp == null || selectedInv.igst_amt_tp == 0)
                {
                    selectedInv.igst_amt_tp = 0;
                }



                if (itemRate != null)
                {
                    selectedInv.discount = itemRate.Pdis;
                    // Tax rates come from the tax category referenced by the rate row. If no
                    // category matches t_id, the zeroed GST values set above are kept.
                    var taxAtt = TaxInformationsColl.Where(x => x.t_id == itemRate.t_id).FirstOrDefault();
                    if (taxAtt != null)
                    {
                        selectedInv.gst_per = (decimal?)taxAtt.t_rate;
                        selectedInv.sgst = (decimal?)taxAtt.sgst;
                        selectedInv.igst = (decimal?)taxAtt.igst;
                        selectedInv.cgst = (decimal?)taxAtt.cgst;
                    }
                    selectedInv.fk_rate = itemRate.prate;
                    // Only in tax-inclusive mode are the wholesale rate and selling rate carried
                    // over. Otherwise rate and srate are cleared, and trate is cleared in both
                    // modes.
                    if (DefaultSettings.Is_tax_inclusive)
                    {
                        selectedInv.rate = itemRate.Whsrate;
                        selectedInv.srate = itemRate.srate;
                        selectedInv.trate = 0;
                    }
                    else
                    {

                        selectedInv.rate = 0;
                        selectedInv.srate = 0;
                        selectedInv.trate = 0;
                    }
                }

                // An empty fk_rate, or a forced refresh, takes the header's conversion rate. With
                // transfers between companies it takes ProfitOnLC instead, and if ProfitOnLC is
                // null or zero it is left untouched.
                if (selectedInv.fk_rate == 0 || forceRefresh == true)
                {
                    if (!DefaultSettings.Tranfers_btwn_companies)
                    {
                        selectedInv.fk_rate = Convert.ToDecimal(selectedInv.Purchase_header.conv_rate);
                    }
                    else
                    {
                        if (ProfitOnLC == null || ProfitOnLC == 0)
                        {
                        }
                        else
                        {
                            selectedInv.fk_rate = ProfitOnLC;
                        }
                    }
                }
                else
                {
                    // With an existing fk_rate under transfers, that value becomes ProfitOnLC
                    // (zero becomes 1), and fk_rate is replaced by conv_rate divided by it. For
                    // example, conv_rate 3.5 and fk_rate 1.75 set ProfitOnLC to 1.75 and fk_rate
                    // to 2.
                    if (DefaultSettings.Tranfers_btwn_companies)
                    {
                        ProfitOnLC = (decimal)selectedInv.fk_rate;
                        if (ProfitOnLC == null || ProfitOnLC == 0)
                        {
                            ProfitOnLC = 1;
                        }
                        selectedInv.fk_rate = (decimal)(selectedInv.Purchase_header.conv_rate / ProfitOnLC);
                    }
                }
                if (selectedInv.igst_tp == null)
                {
                    selectedInv.igst_tp = 0;
                }
                if (selectedInv.cgst_tp == null)
                {
                    selectedInv.cgst_tp = 0;
                }
                if (selectedInv.sgst_tp == null)
                {
                    selectedInv.sgst_tp = 0;
                }
                if (selectedInv.gst_per_tp == null)
                {
                    selectedInv.gst_per_tp = 0;
                }
                // item_disc1 starts from item_disc, or zero when it is null.
                if (selectedInv.item_disc != null)
                {
                    selectedInv.item_disc1 = selectedInv.item_disc;
                }
                else
                {
                    selectedInv.item_disc1 = 0;
                }
                // When freight is charged by percentage, the header's fright_amt divided by
                // fright_per is added to the discount. For example, 200 over 4 adds 50.
                if (selectedInv.Is_item_fright_per)
                {
                    selectedInv.item_disc1 = selectedInv.item_disc1 + (selectedInv.Purchase_header.fright_amt / selectedInv.Purchase_header.fright_per);
                }
                if (itemRate != null)
                {
                    // Rounds ProfitOnLC to DefaultSettings.RoundOfUpTo places, with halves moving
                    // away from zero. At 2 places, 1.2345 gives 1.23 and 1.235 gives 1.24.
                    selectedInv.rodper = Convert.ToDecimal(Math.Round(Convert.ToDecimal(ProfitOnLC), DefaultSettings.RoundOfUpTo, MidpointRounding.AwayFromZero));

                }
                // Equals conv_rate divided by fk_rate, so 3.5 over 1.75 gives 2. The issue-unit
                // lookup runs only when this ratio is non-zero.
                var covFctr = (1 / selectedInv.fk_rate) * (Convert.ToDecimal(selectedInv.Purchase_header.conv_rate));
                if (covFctr < 0 || covFctr > 0)
                {
                    // The issue-unit record is fetched first for unit 1 and, failing that, for the
                    // line's own unit. Its cnv_fctr is later used as the divisor of srate in the
                    // landing-cost formulas.
                    stUnits issueUnit = System.Linq.Enumerable.FirstOrDefault<stUnits>(ServiceFactory.Transaction.GetIssueVoucher_issue(selectedInv.item_id, selectedInv.Purchase_header.fy_id, selectedInv.Purchase_header.u_id, 1, 0));
                    if (issueUnit == null)
                    {
                        issueUnit = System.Linq.Enumerable.FirstOrDefault<stUnits>(ServiceFactory.Transaction.GetIssueVoucher_issue(selectedInv.item_id, selectedInv.Purchase_header.fy_id, selectedInv.Purchase_header.u_id, (int)selectedInv.u_id, 0));
                    }
                    if (issueUnit != null)
                    {
                        selectedInv.cnv_fctr = issueUnit.cnv_fctr;
                    }

                }
                // A new line, a forced refresh, or a missing or zero quantity starts at 1 so the
                // line has a usable quantity.
                if (selectedInv.qty == 0 || forceRefresh == true || selectedInv.qty == null)
                {
                    selectedInv.qty = 1;
                }
                // act_qty only keeps a value for loose-quantity items, and act_qty1 mirrors
                // whatever act_qty ends up as.
                if (selectedInv.Is_item_loose_qty == false)
                {
                    selectedInv.act_qty = 0;
                }
                selectedInv.act_qty1 = selectedInv.act_qty;
            }

            if (autoGenerateBarcode && selectedItem != null && selectedInv != null)
            {
                if (selectedItem.additional_barcodegeneration == true)
                {
                    // A barcode is generated only for items flagged for extra barcode generation,
                    // and only when the batch lookup for the line's current brn_no returns zero.
                    // An existing batch number is kept.
                    if (Service.ServiceFactory.Batch.Getbrn_no(selectedInv.brn_no) == 0)
                    {
                        selectedInv.brn_no = AutoGenerateBatchNo(selectedInv);
                    }

                }
            }
            return selectedItem;
        }
        /// <summary>
        /// Returns a new label, or the line's current brn_no when no label can be built. The label
        /// is built only if the batch lookup for brn_no returns zero or forceOverwrite is set, the
        /// line's item_id matches an entry in ItemsGroups by id, and that entry has a brn_prefix.
        /// </summary>
        public string AutoGenerateBatchNo(Purchase_invoice selectedInv, bool forceOverwrite = false)
        {
            logger.Info("start");
            decimal batchno = 0;
            string shortcuttender = "";
            if (Service.ServiceFactory.Batch.Getbrn_no(selectedInv.brn_no) == 0 || forceOverwrite)
            {
                var selectedItem = ItemsGroups.Where(x => x.id == selectedInv.item_id).FirstOrDefault();
                if (selectedItem != null && selectedItem.id > 0)
                {
                    if (selectedItem.brn_prefix != null)
                    {
                        // Headers with a positive genseries use no supplier part in the label.
                        // Otherwise the supplier trader's shortcut is used, or its h_desc when
                        // shortcut is null.
                        if (SelectedPurchaseHeader.genseries > 0)
                        {
                            shortcuttender = "";
                        }
                        else
                        {
                            var tender = ServiceFactory.Accounting.GetTraders(false).Where(t => t.h_id == selectedInv.Purchase_header.in_sup).FirstOrDefault();

                            shortcuttender = tender.shortcut ?? tender.h_desc;
                        }
                        if (selectedItem.brn_prefix != null)
                        {
                            // brn_prefix must be at least five characters long, and its fifth
                            // character chooses the value encoded into the label: B takes
                            // batch_no, D takes expiry, P takes mfg_date and R takes rack. Any
                            // other letter, or a zero result, falls back to batch_no.
                            var header = selectedItem.brn_prefix[4].ToString();
                            if (header == "B")
                            {
                                batchno = (decimal)selectedInv.batch_no;
                            }
                            else if (header == "D")
                            {
                                batchno = (decimal)selectedInv.expiry;
                            }
                            else if (header == "P")
                            {
                                batchno = (decimal)selectedInv.mfg_date;
                            }
                            else if (header == "R")
                            {
                                batchno = (decimal)selectedInv.rack;
                            }
                            if (batchno == null || batchno == 0)
                            {
                                batchno = (decimal)selectedInv.batch_no;
                            }
                            return Library.Utility.Instance.BuildItemLabel(selectedItem, selectedInv.printing_name, shortcuttender, batchno);
                        }
                    }
                }
                return selectedInv.brn_no;
            }
            return selectedInv.brn_no;
        }
        /// <summary>
        /// When a barcode is entered by the user, this method checks whether such a barcode exists in the inventory.
        /// </summary>
        public bool ValidateBatchNumberItem()
        {
            // Works on the grid line at SelectedIndex and returns false only when there is none.
            // Otherwise it returns true, after either updating a matching line or recomputing the
            // selected line's costs.
            logger.Info("start");
            Purchase_invoice selectedLine = PurchaseInvoice.GetItemAt(SelectedIndex);
            if (selectedLine != null)
            {
                // The first line, in grid order, whose brn_no equals the selected line's brn_no is
                // passed to UpdatePurchase_invoice.
                var matcheditem = PurchaseInvoice.Where(x => x.brn_no == selectedLine.brn_no).FirstOrDefault();
                if (matcheditem != null)
                {
                    purchaseInvoiceViewModel.UpdatePurchase_invoice(matcheditem);
                }
                else
                {
                    long brn_no = (long)InventoryPlus.Service.ServiceFactory.Batch.Getbrn_no(selectedLine.brn_no);
                    // Resolves the item's group by matching the item's IG_id against ItemsGroups,
                    // then reads that group's invoice attributes.
                    Item_group_properties itemProp = DataGenerator.ReferInvoiceAttributes(Library.LocalDataCollection.Instance.ItemsGroups.Where(x => x.IG_id == System.Linq.Enumerable.FirstOrDefault<decimal>(Library.LocalDataCollection.Instance.items.Where(y => y.id == selectedLine.item_id).Select(y => (decimal)y.IG_id))).FirstOrDefault());
                    if (itemProp != null)
                    {
                        // Applies only when the selected party has Is_itmwse_sls_exp set to false.
                        // Then landing cost and freight are zeroed and add nothing to lcost below.
                        if (System.Linq.Enumerable.FirstOrDefault<Heads>(TranderColl.Where((Heads s) => s.h_id == SelectedPurchaseHeader.party_id))?.Is_itmwse_sls_exp == false)
                        {
                            selectedLine.item_lcost = 0;
                            selectedLine.item_fr = 0;
                            if (itemProp.IP_prompt)
                            {
                                selectedLine.item_lcost = 0;
                                selectedLine.item_fr = 0;
                            }
                        }
                    }
                    // lcost is srate divided by cnv_fctr (zero treated as 1), times fk_rate, times
                    // item_lcost plus item_fr, with nulls counted as zero. For example, srate 100,
                    // cnv_fctr 0, fk_rate 2 and 0.05 + 0.01 give 12, which is then rounded to
                    // YPrecision places.
                    selectedLine.lcost = (((selectedLine.srate / ((selectedLine.cnv_fctr == 0 ? 1 : selectedLine.cnv_fctr)))) * (selectedLine.fk_rate)) * ((selectedLine.item_lcost == null ? 0 : (decimal)selectedLine.item_lcost) + (selectedLine.item_fr == null ? 0 : (decimal)selectedLine.item_fr));
                    selectedLine.lcost = Math.Round((decimal)selectedLine.lcost, (int)InventoryPlus.Library.Utility.YPrecision, MidpointRounding.AwayFromZero);
                    // marate is srate divided by cnv_fctr, times fk_rate, times the header's
                    // conv_rate, rounded first to 3 places and then to YPrecision. For example,
                    // 100 / 4 × 2 × 3.5 gives 175.
                    selectedLine.marate = (decimal)Math.Round((((selectedLine.srate / ((selectedLine.cnv_fctr == 0 ? 1 : selectedLine.cnv_fctr))) * (selectedLine.fk_rate)) * Convert.ToDecimal(selectedLine.Purchase_header.conv_rate)).GetValueOrDefault(), 3, MidpointRounding.AwayFromZero);
                    selectedLine.marate = Math.Round((decimal)selectedLine.marate, (int)InventoryPlus.Library.Utility.YPrecision, MidpointRounding.AwayFromZero);
                    RefreshMasterData();
                }
                // Raises change notification for the whole collection so that bindings showing the
                // recomputed line values refresh.
                OnPropertyChanged("PurchaseInvoice");
            }
            else
            {
                return false;
            }
            logger.Info("end");
            return true;
        }
        /// <summary>
        /// Returns at most 25 undelivered lines (delv_flg null or 0) for one item and supplier in
        /// the current company. type is parsed as the voucher type, and text that is not a number
        /// gives 0. The values are concatenated into the WHERE text handed to GetPurchase_invoice.
        /// </summary>
        public List<Purchase_invoice> getItemPartyTransactions(long Id, long supplierId, string type)
        {
            long vocType;
            long.TryParse(type, out vocType);
            return RepositoryServiceRouter.Instance.GetPurchase_invoice("WHERE company_id = " + Convert.ToInt64(AppDomain.CurrentDomain.GetData(Library.Utility.COMPID)) + "  AND item_id = " + Id + "  AND PH.party_id = " + supplierId + "  AND PH.voc_type = " + vocType + "  AND IFNULL(delv_flg,0) = 0").Take(25).ToList();
        }

        /// <summary>
        /// whereCondition is appended after AND in a count over the Batch table for the current
        /// company, so it must be a complete SQL predicate on Batch columns. The result is true
        /// when at least one row matches. Master data is refreshed either way.
        /// </summary>
        public bool ValidateBatchNumberExists(string whereCondition)
        {
            logger.Info("start");

            var exists = ServiceFactory.Inventory.RecordCount("SELECT COUNT(Id) FROM Batch WHERE company_id = " + Convert.ToInt64(AppDomain.CurrentDomain.GetData(Library.Utility.COMPID)) + " AND " + whereCondition) > 0;
            RefreshMasterData();
            logger.Info("end");
            return exists;
        }


        public async Task Save(int saveType)
        {
            try
            {
                // A failed session check and an exception thrown by the check both stop the save
                // with the same login prompt, before anything is written.
                if (ServiceFactory.Sales.Continue_session() == false)
                {
                    DevExpress.Xpf.Core.DXMessageBox.Show("Session expired. Please login again", "Login", MessageBoxButton.OK, MessageBoxImage.Information);
                    return;
                }
            }
            catch (Exception ex)
            {
                DevExpress.Xpf.Core.DXMessageBox.Show("Session expired. Please login again", "Login", MessageBoxButton.OK, MessageBoxImage.Information);
                return;
            }
            // The transaction-lock test applies only to saveType 1 and uses the header's voc_date.
            if (saveType == 1 && ServiceFactory.Inventory.IsAccountLocked(SelectedPurchaseHeader.voc_date))
            {
                DevExpress.Xpf.Core.DXMessageBox.Show("Transaction period outside transaction lock period", "Elvino", MessageBoxButton.OK, MessageBoxImage.Information);
                return;
            }
            // The connectivity probe runs only when the view's Internet Connectivity flag is set,
            // and a failed probe stops the save.
            if ((ViewDataCollection["Internet Connectivity"]))
            {
                if (await Library.Utility.Instance.CheckForInternetConnection(1000))
                {
                }
                else
                {
                    DevExpress.Xpf.Core.DXMessageBox.Show("No Internet", "Elvino", MessageBoxButton.OK, MessageBoxImage.Information);
                    return;
                }
            }
            logger.Info("start");
            try
            {
                #region
                // The preparation in this region runs only for saveType 1, and the voucher-type
                // steps only for vouchers other than purchase invoices and credit notes.
                if (saveType == 1)
                {
                    if (SelectedPurchaseHeader.voc_type == global_var.Purchase_Invoice || SelectedPurchaseHeader.voc_type == global_var.Credit_Note)
                    { }
                    else
                    {
                        // Loads the header referenced by tax_on_pinv. When its in_pur is 0, a
                        // voucher series is chosen by voucher type: the delivery-challan issue
                        // series for sales invoices and delivery challans, the debit-note series
                        // for debit notes, and 0 otherwise. A positive series with a blank
                        // party_inv_dt_txt triggers automatic invoice numbering and shows the new
                        // number.
                        Purchase_header PHItem = InventoryPlus.Service.ServiceFactory.Inventory.GetPurchaseInvoiceHeaderAdditional((long)SelectedPurchaseHeader.tax_on_pinv);
                        if (PHItem != null && PHItem.in_pur == 0)
                        {
                            long toid = (SelectedPurchaseHeader.voc_type == global_var.Sales_Invoice || SelectedPurchaseHeader.voc_type == global_var.DeliveryChallan ? (long)InventoryPlus.VocSeries.VocSeriesCollection.Instance.GetValMaster("VT_delchanissue") : (SelectedPurchaseHeader.voc_type == global_var.Credit_Note ? (long)InventoryPlus.VocSeries.VocSeriesCollection.Instance.GetValMaster("VT_crnote") : (SelectedPurchaseHeader.voc_type == global_var.Debit_Note ? (long)InventoryPlus.VocSeries.VocSeriesCollection.Instance.GetValMaster("VT_dbnote") : 0)));
                            if (string.IsNullOrWhiteSpace(SelectedPurchaseHeader.party_inv_dt_txt) == true && toid > 0)
                            {
                                InventoryPlus.DAL.ProprtyProvider.Instance.ItemProcRequirement(SelectedPurchaseHeader, "autogenerate invoice no");
                                DevExpress.Xpf.Core.DXMessageBox.Show("Invoice No: " + SelectedPurchaseHeader.party_inv_dt_txt, "Elvino", MessageBoxButton.OK, MessageBoxImage.Information);
                            }
                        }
                        // A sales invoice without a gate outward number rechecks the session,
                        // draws voucher number 51 for the warehouse and current financial year,
                        // and stores it as gate_outward_no against the header's h_id.
                        if ((SelectedPurchaseHeader.voc_type == global_var.Sales_Invoice) && (SelectedPurchaseHeader.gate_outward_no == null || SelectedPurchaseHeader.gate_outward_no == 0))
                        {
                            if (ServiceFactory.Sales.Continue_session() == false)
                            {
                                DevExpress.Xpf.Core.DXMessageBox.Show("Session expired. Please login again", "Login", MessageBoxButton.OK, MessageBoxImage.Information);
                                return;
                            }
                            var InvoiceRefNo = ServiceFactory.Core.GetVoucherNo(51, DefaultSettings.W_id, FinancialYear.CurrentFinancialYear.Id);
                            InventoryPlus.DAL.ProprtyProvider.Instance.ProcRequirement(InvoiceRefNo, "gate_outward_no", SelectedPurchaseHeader.h_id.ToString());
                        }
                        // For an unsaved header, the stored header matched by tdate, voc_type and
                        // veh_no receives the party invoice number, date and remarks, copied onto
                        // that loaded object.
                        if (SelectedPurchaseHeader.h_id == 0)
                        {
                            Purchase_header selectedPH = ServiceFactory.Inventory.GetPurchaseInvoiceHeader(SelectedPurchaseHeader.tdate, SelectedPurchaseHeader.voc_type, SelectedPurchaseHeader.veh_no);
                            if (selectedPH != null)
                            {
                                selectedPH.party_inv_no = SelectedPurchaseHeader.party_inv_no;
                                selectedPH.party_inv_dt = SelectedPurchaseHeader.party_inv_dt;
                                selectedPH.remarks = SelectedPurchaseHeader.remarks;
                            }
                        }

                    }
                    // Reads PurchaseInvoice[0], so this path expects at least one line in the
                    // grid.
                    var selectedItemGrp = Library.LocalDataCollection.Instance.items.Where(x => x.id == PurchaseInvoice[0].item_id).Select(y => y.IG_id).FirstOrDefault();
                    if (Library.LocalDataCollection.Instance.ItemsGroups.Where(x => x.id == selectedItemGrp).FirstOrDefault() != null)
                    {
                        Item_group_properties itemProp = DataGenerator.ReferInvoiceAttributes(Library.LocalDataCollection.Instance.ItemsGroups.Where(x => x.id == selectedItemGrp).FirstOrDefault());
                        if (itemProp != null && itemProp.IP_prompt == true)
                        {
                        }
                    }
                }
                #endregion
                // Saves the header and all lines. Item1 of the result tells whether the save
                // succeeded, and only then is a message shown and master data refreshed.
                var retVal = await ServiceFactory.ItemServices.insertOrUpdatePurchaseTransactions(SelectedPurchaseHeader, PurchaseInvoice, saveType, false);
                if (retVal.Item1)
                {
                    if (SelectedPurchaseHeader.voc_type == 2)
                    {
                        DevExpress.Xpf.Core.DXMessageBox.Show("Invoice returned Successfully", "Save", MessageBoxButton.OK, MessageBoxImage.Information);
                    }
                    else if (SelectedPurchaseHeader.voc_type == 3 || SelectedPurchaseHeader.voc_type == 6)
                    {
                        if (InventoryPlus.Library.Utility.Instance.CheckPharmaFlow())
                        {
                            // In the pharma flow, the merge key is the first line's item_id and
                            // u_id joined by an underscore. Not_Exists ends the save without a
                            // message or a refresh, and any status other than success or pending
                            // shows no message.
                            var mergeResult = Merge(PurchaseInvoice[0].item_id + "_" + PurchaseInvoice[0].u_id);
                            if (mergeResult.status == global_var.Not_Exists)
                            {
                                return;
                            }
                            else if (mergeResult.status == global_var.success || mergeResult.status == global_var.pending)
                            {
                                var storePath = PurchaseInvoice[0].item_id + "_" + PurchaseInvoice[0].u_id;
                                // Both success and pending upload the merged document under that
                                // key. Only success records the uploaded path against the merge
                                // result's Id.
                                string filePath = await UploadImageDocs(DefaultSettings.image_folder_path, mergeResult.message, storePath);
                                if (mergeResult.status == global_var.success)
                                {
                                    ServiceFactory.Sales.updateImageFile(mergeResult.Id, filePath);
                                }
                                if (SelectedPurchaseHeader.voc_type == 3)
                                {
                                    DevExpress.Xpf.Core.DXMessageBox.Show("Invoice saved Successfully", "Save");
                                }
                                else
                                {
                                    DevExpress.Xpf.Core.DXMessageBox.Show("Invoice created Successfully", "Save");
                                }
                            }
                        }
                        else
                        {
                            if (SelectedPurchaseHeader.voc_type == 3)
                            {
                                DevExpress.Xpf.Core.DXMessageBox.Show("Invoice saved Successfully", "Save");
                            }
                            else
                            {
                                DevExpress.Xpf.Core.DXMessageBox.Show("Invoice created Successfully", "Save");
                            }
                        }

                    }
                    else if ((int)SelectedPurchaseHeader.voc_type == (int)VocSeries.VocSeriesCollection.Instance.GetValMaster("VT_dbnote") || SelectedPurchaseHeader.voc_type == 12 || SelectedPurchaseHeader.voc_type == 13)
                    {
                        DevExpress.Xpf.Core.DXMessageBox.Show("Debit Note created Successfully", "Save");
                    }
                    else if (SelectedPurchaseHeader.voc_type == 0)
                    {
                        DevExpress.Xpf.Core.DXMessageBox.Show("Returned Successfully", "Save");
                    }
                    else
                    {
                        DevExpress.Xpf.Core.DXMessageBox.Show("saved Successfully", "Save");
                    }
                    // Master data is refreshed and the method returns, so the end log entry below
                    // is written only after an exception or an unsuccessful save.
                    RefreshMasterData();
                    return;
                }

            }
            catch (Exception ex)
            {
                // Exceptions from preparation or saving are only logged. They are not rethrown and
                // no message is shown to the user.
                logger.Error(Library.Utility.LogMessage(ex, "Save"));
            }
            logger.Info("end");
        }
    }
}
