/*
 * Turns the rows of an uploaded Excel sheet into purchase invoice lines for this view model. The
 * sheet is read into a DataTable and split into per-cell upload records by the chosen template.
 * Those records are grouped by row number, and each row's cells are applied in column order to a
 * new Purchase_invoice through a chain of column-number checks. Problems go to ImportExceptionLogs
 * instead of being thrown, and a row is kept only when its inner loop reaches every one of its
 * cells. Some cells also write to SelectedPurchaseHeader and to a freshly reset
 * OldSelectedPurchaseHeader, so a later row overwrites header values set by an earlier one.
 */
using System;
using System.Collections.Generic;
using System.Data;
using System.Linq;
using System.Threading.Tasks;
using Business.Data;
using DevExpress.Mvvm;
using InventoryPlus.Library;
using InventoryPlus.Service;
using Constants = Business.Data.Constants;

namespace InventoryPlus.ViewModel
{
    public partial class PurchaseViewModel : BindableBase
    {
        #region Import Invoice Data

        /// <summary>
        /// Returns one invoice line per accepted sheet row, in the order the row numbers first
        /// appear in the upload records. An empty sheet, or a template that produces no records,
        /// gives an empty list after the item cache has been loaded. Rows that fail validation are
        /// left out of the result and explained through the import log. Whether a given failure
        /// drops the row is decided per column below.
        /// </summary>
        public async Task<List<Purchase_invoice>> ImportInvoiceDataFromExcel(byte selectedTemplateId, string filePath)
        {
            // Clears the error state from any earlier import, so only this run's messages are
            // collected.
            ImportException = null;
            UiHelper.BeginBusyCheck();

            // Get upload records data from excel
            DataTable excelRecords = FileUploadUtil.Instance.GetUploadRecordsFromExcel(filePath);
            // Produces one record per cell. Each record carries its sheet row number, template
            // column number, column name, mandatory flag and raw text, and every later step works
            // only on these records.
            List<UploadDataContract> uploadRecords = FileUploadUtil.Instance.PopulateDataIntoEntities(selectedTemplateId, excelRecords);
            List<Purchase_invoice> invoices = new List<Purchase_invoice>();
            // The header snapshot is replaced on each import, so it only holds the consignment
            // values copied in by the rows of this sheet.
            OldSelectedPurchaseHeader = new Purchase_header();
            // The counter is bumped before each row is handled, so the first row is reported as 2,
            // the second as 3, and so on. It tracks the row's position among the distinct row
            // numbers, not the RowNo value itself.
            int reportedRowNo = 1;

            // The item cache must be filled before the loop, because the item-code column looks
            // items up in it synchronously through GetAllItems(false).
            await ServiceFactory.Inventory.LoadAllItemsAsync(false);

            if (uploadRecords.Count > 0)
            {
                // Each distinct row number becomes at most one invoice line. All of that row's
                // cells are gathered again by the Where filter below.
                foreach (long recordRowNo in uploadRecords.Select(x => x.RowNo).Distinct())
                {
                    int rowNo = (int)recordRowNo;
                    reportedRowNo += 1;
                    Purchase_invoice invoice = new Purchase_invoice();
                    invoice.Company_id = Session.Current.Company_id;
                    // Counts the cells visited for this row. The counter only falls short of the
                    // row's cell count when the loop exits early through break, and the check
                    // after the loop uses that to drop the row.
                    int columnIndex = 0;
                    // Holds the item matched by the item-code cell. Later cells in the same row
                    // read it for their unit and price fallbacks.
                    Items itemDetail = null;

                    // Cells are handled in ascending column number. Fallbacks that read
                    // itemDetail, and the location set by the item cell, therefore depend on the
                    // item-code column coming before those columns.
                    foreach (var itemRecord in uploadRecords.Where(x => x.RowNo == rowNo).OrderBy(x => x.ExcelColumnNo))
                    {
                        columnIndex += 1;

                        // A blank mandatory cell is logged as an error and skipped. Because
                        // continue still counts the cell, the row is kept without that value
                        // rather than dropped.
                        if (itemRecord.IsMandatory && string.IsNullOrWhiteSpace(itemRecord.ColumnValue))
                        {
                            ImportExceptionLogs(itemRecord.ColumnName + " is required at Row No: " + reportedRowNo, Constants.ImportLog.Error);
                            continue;
                        }

                        if (itemRecord.ExcelColumnNo == InvoiceItemNo)
                        {
                            if (itemRecord.ColumnValue == null) continue;
                            // Matches the cell text exactly against ItemCode in the cached item
                            // list. A null value is skipped just above, but text that is only
                            // whitespace still reaches this lookup.
                            itemDetail = ServiceFactory.Inventory.GetAllItems(false).Where(x => x.ItemCode == itemRecord.ColumnValue).FirstOrDefault();

                            if (itemDetail == null)
                            {
                                ImportExceptionLogs("Product Id not matched at Row No: " + reportedRowNo, Constants.ImportLog.Error);
                                // An unknown item code stops the row with break. The visited-cell
                                // count then falls short of the row's cell count, so no invoice is
                                // added for this row.
                                break;
                            }

                            // RefreshPurchaseInvoiceItem receives the invoice being built and
                            // returns the Items record whose id, unit and name are copied onto the
                            // line below.
                            itemDetail = this.RefreshPurchaseInvoiceItem(invoice, itemDetail.Item_id, true, true);

                            invoice.Item_id = itemDetail.Item_id;
                            invoice.ItemUnit_idOwnerDocId = itemDetail.Unit_id;
                            // Resets the line's location to 1. A location cell only overrides this
                            // when its column number is higher than the item-code column.
                            invoice.LocationsOwnerDocId = 1;
                            invoice.ItemName = itemDetail.Name;
                        }
                        else if (itemRecord.ExcelColumnNo == InvoiceItemUnit) // unit
                        {
                            // With no unit text, the line takes the matched item's default unit.
                            // If no item has been matched yet, the unit is left unchanged.
                            if (itemRecord.ColumnValue == null)
                            {
                                if (itemDetail != null)
                                    invoice.ItemUnit_idOwnerDocId = itemDetail.Unit_id;
                            }
                            else
                            {
                                // Looks the unit up by exact name. If no unit type has that name,
                                // DefaultIfEmpty keeps whatever unit the line already has, such as
                                // the item's default unit.
                                invoice.ItemUnit_idOwnerDocId = ServiceFactory.Inventory.GetUnitType(false).Where(x => x.Name == itemRecord.ColumnValue).Select(x => x.Unit_id).DefaultIfEmpty(invoice.ItemUnit_idOwnerDocId).First();
                            }
                        }
                        else if (itemRecord.ExcelColumnNo == PONo) // PO No
                        {
                            if (string.IsNullOrWhiteSpace(itemRecord.ColumnValue)) continue;
                            invoice.PO_Number = itemRecord.ColumnValue;
                        }
                        else if (itemRecord.ExcelColumnNo == ManuDate) // manufacturing date
                        {
                            if (string.IsNullOrWhiteSpace(itemRecord.ColumnValue)) continue;
                            // A date that cannot be parsed becomes null here, and unlike the
                            // consignment date no warning is logged for it.
                            invoice.Manu_Date = ToNullableDate(itemRecord.ColumnValue);
                        }
                        else if (itemRecord.ExcelColumnNo == ExpDate) // expiry date
                        {
                            if (string.IsNullOrWhiteSpace(itemRecord.ColumnValue)) continue;
                            invoice.Exp_Date = ToNullableDate(itemRecord.ColumnValue);
                        }
                        else if (itemRecord.ExcelColumnNo == InvoiceItemRate) //rate
                        {
                            if (string.IsNullOrWhiteSpace(itemRecord.ColumnValue)) continue;
                            decimal rate;
                            // decimal.TryParse uses the current culture. A value such as "12,50"
                            // therefore parses as 12.50 only when the culture uses a comma as its
                            // decimal separator.
                            if (decimal.TryParse(itemRecord.ColumnValue, out rate))
                            {
                                invoice.Rate = rate;
                                // An explicit 0 is replaced by the item's purchase rate, or 0 if
                                // the item has none, when Batch_No converts to an empty string.
                                // For example, a cell of "0" for an item with Purchase_Rate 45
                                // yields Rate 45. This reads itemDetail, which is set by the
                                // item-code cell handled earlier in this row.
                                if (invoice.Rate == 0 && Convert.ToString(invoice.Batch_No) == "")
                                    invoice.Rate = itemDetail.Purchase_Rate.GetValueOrDefault(0);
                            }
                            else
                            {
                                ImportExceptionLogs("Rate was not Converted at Row No: " + reportedRowNo, Constants.ImportLog.Warning);
                            }
                        }
                        else if (itemRecord.ExcelColumnNo == MRP) // MRP
                        {
                            if (string.IsNullOrWhiteSpace(itemRecord.ColumnValue)) continue;
                            decimal mrpRate;
                            if (decimal.TryParse(itemRecord.ColumnValue, out mrpRate))
                            {
                                invoice.MRPRate = mrpRate;
                                // Same zero fallback as the rate, using the item's MRP instead of
                                // its purchase rate.
                                if (invoice.MRPRate == 0 && Convert.ToString(invoice.Batch_No) == "")
                                    invoice.MRPRate = itemDetail.MRP.GetValueOrDefault(0);
                            }
                            else
                            {
                                ImportExceptionLogs("MRP was not Converted at Row No: " + reportedRowNo, Constants.ImportLog.Warning);
                            }
                        }
                        else if (itemRecord.ExcelColumnNo == WithOutVatCost) // without vat cost
                        {
                            if (string.IsNullOrWhiteSpace(itemRecord.ColumnValue)) continue;
                            decimal withoutVat;
                            if (decimal.TryParse(itemRecord.ColumnValue, out withoutVat))
                            {
                                invoice.WithoutVAT_Cost = withoutVat;
                                // A zero without-VAT cost falls back to the item's Cost_Price
                                // under the same empty-batch condition.
                                if (invoice.WithoutVAT_Cost == 0 && Convert.ToString(invoice.Batch_No) == "")
                                    invoice.WithoutVAT_Cost = itemDetail.Cost_Price.GetValueOrDefault(0);
                            }
                            else
                            {
                                ImportExceptionLogs("Without Vat Cost was not Converted at Row No: " + reportedRowNo, Constants.ImportLog.Warning);
                            }
                        }
                        else if (itemRecord.ExcelColumnNo == NetWithoutVatCost) // net without vat cost
                        {
                            if (string.IsNullOrWhiteSpace(itemRecord.ColumnValue)) continue;
                            decimal net;
                            if (decimal.TryParse(itemRecord.ColumnValue, out net))
                            {
                                invoice.Net_WithoutVAT_Cost = net;
                                // The net without-VAT cost also falls back to the item's
                                // Cost_Price when it is zero and the batch is empty.
                                if (invoice.Net_WithoutVAT_Cost == 0 && Convert.ToString(invoice.Batch_No) == "")
                                    invoice.Net_WithoutVAT_Cost = itemDetail.Cost_Price.GetValueOrDefault(0);
                            }
                            else
                            {
                                ImportExceptionLogs("Without Vat Cost was not Converted at Row No: " + reportedRowNo, Constants.ImportLog.Warning);
                            }
                        }
                        else if (itemRecord.ExcelColumnNo == InvoiceItemQty) // quantity
                        {
                            if (string.IsNullOrWhiteSpace(itemRecord.ColumnValue)) continue;
                            decimal qty;
                            // This and the quantity, discount and charge columns that follow store
                            // the parsed number as it is, with no fallback. A value that cannot be
                            // parsed only logs a warning, and the field keeps its default.
                            if (decimal.TryParse(itemRecord.ColumnValue, out qty))
                            {
                                invoice.Qty = qty;
                            }
                            else
                            {
                                ImportExceptionLogs("Quantity was not Converted at Row No: " + reportedRowNo, Constants.ImportLog.Warning);
                            }
                        }
                        else if (itemRecord.ExcelColumnNo == VAT_Rate) // vat rate
                        {
                            if (string.IsNullOrWhiteSpace(itemRecord.ColumnValue)) continue;
                            decimal vat_Rate;
                            if (decimal.TryParse(itemRecord.ColumnValue, out vat_Rate))
                            {
                                invoice.VATRate = vat_Rate;
                            }
                            else
                            {
                                ImportExceptionLogs("VAT Rate was not converted at Row No: " + reportedRowNo, Constants.ImportLog.Warning);
                            }
                        }
                        else if (itemRecord.ExcelColumnNo == FreeQty) // free qty
                        {
                            if (string.IsNullOrWhiteSpace(itemRecord.ColumnValue)) continue;
                            decimal freeQty;
                            if (decimal.TryParse(itemRecord.ColumnValue, out freeQty))
                            {
                                invoice.FreeQty = freeQty;
                            }
                            else
                            {
                                ImportExceptionLogs("Free Qty was not Converted at Row No: " + reportedRowNo, Constants.ImportLog.Warning);
                            }
                        }
                        else if (itemRecord.ExcelColumnNo == DamageQty) // damage qty
                        {
                            if (string.IsNullOrWhiteSpace(itemRecord.ColumnValue)) continue;
                            decimal damageQty;
                            if (decimal.TryParse(itemRecord.ColumnValue, out damageQty))
                            {
                                invoice.DamageQty = damageQty;
                            }
                            else
                            {
                                ImportExceptionLogs("Damage Qty was not Converted at Row No: " + reportedRowNo, Constants.ImportLog.Warning);
                            }
                        }
                        else if (itemRecord.ExcelColumnNo == ReceivedQty) // received qty
                        {
                            if (string.IsNullOrWhiteSpace(itemRecord.ColumnValue)) continue;
                            decimal receivedQty;
                            if (decimal.TryParse(itemRecord.ColumnValue, out receivedQty))
                            {
                                invoice.ReceivedQty = receivedQty;
                            }
                            else
                            {
                                ImportExceptionLogs("Received Qty was not Converted at Row No: " + reportedRowNo, Constants.ImportLog.Warning);
                            }
                        }
                        else if (itemRecord.ExcelColumnNo == LossOrExcessQty) // loss or excess qty
                        {
                            if (string.IsNullOrWhiteSpace(itemRecord.ColumnValue)) continue;
                            decimal lossExcessQty;
                            if (decimal.TryParse(itemRecord.ColumnValue, out lossExcessQty))
                            {
                                invoice.LossExcessQty = lossExcessQty;
                            }
                            else
                            {
                                ImportExceptionLogs("Loss or Excess Qty was not Converted at Row No: " + reportedRowNo, Constants.ImportLog.Warning);
                            }
                        }
                        else if (itemRecord.ExcelColumnNo == TableDiscountRate) // table discount rate
                        {
                            if (string.IsNullOrWhiteSpace(itemRecord.ColumnValue)) continue;
                            decimal tableDiscRate;
                            if (decimal.TryParse(itemRecord.ColumnValue, out tableDiscRate))
                            {
                                invoice.TableDiscRate = tableDiscRate;
                            }
                            else
                            {
                                ImportExceptionLogs("Table Discount Rate was not Converted at Row No: " + reportedRowNo, Constants.ImportLog.Warning);
                            }
                        }
                        else if (itemRecord.ExcelColumnNo == ItemDiscountRate) // item discount rate
                        {
                            if (string.IsNullOrWhiteSpace(itemRecord.ColumnValue)) continue;
                            decimal itemDiscRate;
                            if (decimal.TryParse(itemRecord.ColumnValue, out itemDiscRate))
                            {
                                invoice.ItemDiscRate = itemDiscRate;
                            }
                            else
                            {
                                ImportExceptionLogs("Item Discount Rate was not Converted at Row No: " + reportedRowNo, Constants.ImportLog.Warning);
                            }
                        }
                        else if (itemRecord.ExcelColumnNo == OfferDiscountRate) // offer discount rate
                        {
                            if (string.IsNullOrWhiteSpace(itemRecord.ColumnValue)) continue;
                            decimal value;
                            if (decimal.TryParse(itemRecord.ColumnValue, out value))
                            {
                                invoice.OfferDiscountRate = value;
                            }
                            else
                            {
                                ImportExceptionLogs("Offer Discount Rate was not Converted at Row No: " + reportedRowNo, Constants.ImportLog.Warning);
                            }
                        }
                        else if (itemRecord.ExcelColumnNo == WholeDiscountRate) // whole discount rate
                        {
                            if (string.IsNullOrWhiteSpace(itemRecord.ColumnValue)) continue;
                            decimal wholeDiscRate;
                            if (decimal.TryParse(itemRecord.ColumnValue, out wholeDiscRate))
                            {
                                invoice.WholeDiscRate = wholeDiscRate;
                            }
                            else
                            {
                                ImportExceptionLogs("Whole Discount Rate was not Converted at Row No: " + reportedRowNo, Constants.ImportLog.Warning);
                            }
                        }
                        else if (itemRecord.ExcelColumnNo == AddChargeesRate) // add chargees rate
                        {
                            if (string.IsNullOrWhiteSpace(itemRecord.ColumnValue)) continue;
                            decimal addCharges;
                            if (decimal.TryParse(itemRecord.ColumnValue, out addCharges))
                            {
                                invoice.AddChargesOthersRate = addCharges;
                            }
                            else
                            {
                                ImportExceptionLogs("Add Chargees Rate was not Converted at Row No: " + reportedRowNo, Constants.ImportLog.Warning);
                            }
                        }
                        else if (itemRecord.ExcelColumnNo == EmployeeDiscountRate) // employee discount rate
                        {
                            if (string.IsNullOrWhiteSpace(itemRecord.ColumnValue)) continue;
                            decimal employeeDiscRate;
                            if (decimal.TryParse(itemRecord.ColumnValue, out employeeDiscRate))
                            {
                                invoice.EmployeeDiscRate = employeeDiscRate;
                            }
                            else
                            {
                                ImportExceptionLogs("Employee Discount Rate was not Converted at Row No: " + reportedRowNo, Constants.ImportLog.Warning);
                            }
                        }
                        else if (itemRecord.ExcelColumnNo == TotalDiscountAmount) // total discount amount
                        {
                            if (string.IsNullOrWhiteSpace(itemRecord.ColumnValue)) continue;
                            decimal totalAmount;
                            if (decimal.TryParse(itemRecord.ColumnValue, out totalAmount))
                            {
                                invoice.TotalDiscAmount = totalAmount;
                            }
                            else
                            {
                                ImportExceptionLogs("Total Discount Amount was not Converted at Row No: " + reportedRowNo, Constants.ImportLog.Warning);
                            }
                        }
                        else if (itemRecord.ExcelColumnNo == ConsignmentType) //consignment type
                        {
                            if (string.IsNullOrWhiteSpace(itemRecord.ColumnValue)) continue;
                            // The loading type is copied onto both the current header and the
                            // reset snapshot, so after the import both hold the value from the
                            // last row that had one.
                            invoice.LoadingType = itemRecord.ColumnValue.Trim();
                            SelectedPurchaseHeader.LoadingType = invoice.LoadingType;
                            OldSelectedPurchaseHeader.LoadingType = SelectedPurchaseHeader.LoadingType;
                        }
                        else if (itemRecord.ExcelColumnNo == ConsignmentStatus1) // consignment date
                        {
                            if (string.IsNullOrWhiteSpace(itemRecord.ColumnValue)) continue;
                            // The whitespace check above means a null result here can only come
                            // from text that is not a valid date, which is then logged as a
                            // warning.
                            DateTime? consignmentDate = ToNullableDate(itemRecord.ColumnValue);
                            if (consignmentDate.HasValue)
                            {
                                invoice.Consignment_Date = consignmentDate;
                                // Like the loading type, the consignment date is written to both
                                // headers, and the last row with a valid date wins.
                                SelectedPurchaseHeader.Consignment_Date = consignmentDate.Value;
                                OldSelectedPurchaseHeader.Consignment_Date = SelectedPurchaseHeader.Consignment_Date;
                            }
                            else
                            {
                                ImportExceptionLogs("Consignment Date was not converted into DateTime at Row No: " + reportedRowNo, Constants.ImportLog.Warning);
                            }
                        }
                        else if (itemRecord.ExcelColumnNo == TranderId) //trader
                        {
                            if (string.IsNullOrWhiteSpace(itemRecord.ColumnValue)) continue;
                            // Matches the trader by exact name. With no match, the line falls back
                            // to the first trader in TranderColl. Only SelectedPurchaseHeader
                            // takes the value here; the snapshot is not updated.
                            invoice.HeadsOwnerDocId = TranderColl.Where(x => x.Name == itemRecord.ColumnValue).Select(x => x.ObjLkUId).DefaultIfEmpty(TranderColl.FirstOrDefault().ObjLkUId).FirstOrDefault();
                            SelectedPurchaseHeader.HeadsOwnerDocId = invoice.HeadsOwnerDocId;
                        }
                        else if (itemRecord.ExcelColumnNo == LocationId) //location
                        {
                            if (string.IsNullOrWhiteSpace(itemRecord.ColumnValue)) continue;
                            // Matches the location by exact name and falls back to location id 1
                            // when no name matches.
                            invoice.LocationsOwnerDocId = LocationsColl.Where(x => x.Name == itemRecord.ColumnValue).Select(x => x.ObjId).DefaultIfEmpty(1).FirstOrDefault();
                        }
                        else if (itemRecord.ExcelColumnNo == DocNo2) // doc no 2
                        {
                            if (string.IsNullOrWhiteSpace(itemRecord.ColumnValue)) continue;
                            invoice.Purchase_DocNo2 = itemRecord.ColumnValue.Trim();
                        }
                        else if (itemRecord.ExcelColumnNo == TransferNo) //transfer no
                        {
                            if (string.IsNullOrWhiteSpace(itemRecord.ColumnValue)) continue;
                            invoice.Purchase_TransferNo = itemRecord.ColumnValue.Trim();
                        }
                        else if (itemRecord.ExcelColumnNo == GateNO) // gate no
                        {
                            if (string.IsNullOrWhiteSpace(itemRecord.ColumnValue)) continue;
                            invoice.Purchase_GateNo = itemRecord.ColumnValue.Trim();
                        }
                        else if (itemRecord.ExcelColumnNo == PalletNo) // pallet no
                        {
                            if (string.IsNullOrWhiteSpace(itemRecord.ColumnValue)) continue;
                            invoice.Purchase_PartNo = itemRecord.ColumnValue.Trim();
                        }
                        else if (itemRecord.ExcelColumnNo == Transporter) //trasporter
                        {
                            if (string.IsNullOrWhiteSpace(itemRecord.ColumnValue)) continue;
                            invoice.Purchase_Transporter = itemRecord.ColumnValue.Trim();
                        }
                        else if (itemRecord.ExcelColumnNo == PaymentType) //payment type
                        {
                            if (string.IsNullOrWhiteSpace(itemRecord.ColumnValue)) continue;
                            // The text is trimmed and upper-cased so the comparison with the
                            // resource strings ignores surrounding spaces and letter case.
                            string paymentMode = itemRecord.ColumnValue.Trim().ToUpper();
                            // The value is normalised to one of two resource strings: either of
                            // the first two matching values maps to the second, and anything else
                            // maps to the third. The normalised text is written back into the
                            // upload record itself.
                            if (paymentMode == ResourceTable.GetString(164914) || paymentMode == ResourceTable.GetString(164921))
                                itemRecord.ColumnValue = ResourceTable.GetString(164921);
                            else
                                itemRecord.ColumnValue = ResourceTable.GetString(164927);

                            // Each row with a payment type overwrites the header's payment mode,
                            // so the last such row decides it.
                            invoice.PaymentMode = itemRecord.ColumnValue.Trim();
                            SelectedPurchaseHeader.PaymentMode = invoice.PaymentMode;
                        }
                    }

                    // Compares the cells visited with the row's total cell count. They differ only
                    // after the unknown-item break, so that case drops the row. A row that only
                    // hit warnings or missing mandatory values is still totalled by
                    // CalculateItemAmount and added.
                    if (uploadRecords.Count(x => x.RowNo == rowNo) == columnIndex)
                    {
                        CalculateItemAmount(invoice);
                        invoices.Add(invoice);
                    }
                }
            }

            return invoices;
        }

        /// <summary>
        /// Converts cell text to a date, returning null instead of throwing when the text is null
        /// or not a valid date.
        /// </summary>
        private static DateTime? ToNullableDate(string value)
        {
            DateTime date;
            // DateTime.TryParse follows the current culture, so a value such as "03/04/2024" is
            // read as day-first or month-first depending on the machine's settings.
            if (DateTime.TryParse(value, out date))
                return date;
            return null;
        }

        #endregion
    }
}
