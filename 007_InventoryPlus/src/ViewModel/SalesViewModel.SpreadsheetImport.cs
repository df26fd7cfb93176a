/*
 * Reads an uploaded spreadsheet for the selected import template and turns it into sales ledger
 * lines for the sales view model. FileUploadUtil returns one record per cell, each tagged with a
 * spreadsheet row and a template column id. The method groups these records by row and walks each
 * row's cells in ColumnId order. It copies each value onto a Sales_Ledger according to the cell's
 * template column id. The item-name cell builds the line from a catalogue item, and later cells
 * can fall back to that item's values, so column order matters. Problems are written through
 * ImportExceptionLogs rather than thrown, and SalesInvoice is replaced with a new Sales_Invoice
 * when conversion ends.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Windows;
using DevExpress.Mvvm;
using Business.Data;
using System.Threading.Tasks;
using System.Data;
using System.Dynamic;
using LocalResources;
using InventoryPlus;
using InventoryPlusPlugIn;
using InventoryPlus.ViewModel;
using DevExpress.Xpo;
using CsvHelper;
using CsvHelper.Configuration;
using InventoryPlus.Library;
using System.Web.Script.Serialization;
using Dapper;
using System.Data.SqlClient;
using InventoryPlus.Service;
using DevExpress.Xpf.Core.FilteringUI;
using DevExpress.Mvvm.Native;
using DevExpress.Mvvm.UI.Interactivity;

namespace InventoryPlus.ViewModel
{
    public partial class SalesViewModel : BindableBase, IDisposable
    {
        /// <summary>
        /// Builds one Sales_Ledger per distinct spreadsheet row in filePath, using
        /// selectedTemplateId to map cells to ledger fields. A row is returned only if every one of
        /// its cells was visited. Bad or missing values are logged and left out, and the row is
        /// still kept. The only case that drops a row is an unknown item name, which stops the cell
        /// loop early. Null or empty input gives an empty list.
        /// </summary>
        private async Task<List<Sales_Ledger>> ConvertDataTableToSaleLedger(String filePath)
        {
            // The item cache must be loaded before GetAllItems below reads it, so this await has
            // to stay ahead of that call.
            await ServiceFactory.Inventory.LoadAllItemsAsync(false);
            // Each returned record is one cell. It carries RowNo, ColumnId, TemplateColumnId, the
            // column header, a mandatory flag and the raw text in ExcelColumnValue.
            List<UploadDataContract> records = FileUploadUtil.Instance.PopulateDataIntoEntities(selectedTemplateId, FileUploadUtil.Instance.GetUploadRecordsFromExcel(filePath));
            List<Sales_Ledger> importedLines = new List<Sales_Ledger>();
            // Counts the rows processed, only for log messages. It is raised before each row, so
            // the first row is reported as 2, the second as 3, and so on. It does not use the
            // record's own RowNo.
            int rowNo = 1;
            // Taken once, so every row's item-name lookup searches the same in-memory list instead
            // of calling the service again.
            List<Items> allItems = ServiceFactory.Inventory.GetAllItems(false).ToList();
            // If records is null, the null-conditional turns the comparison false. An empty list
            // also fails it. Either way the loop is skipped and an empty list is returned, but
            // SalesInvoice is still reset below.
            if (records?.Count > 0)
            {
                // Each distinct RowNo becomes exactly one candidate ledger line, however many
                // cells that row has.
                foreach (long uniqueRowNo in records.Select(x => x.RowNo).Distinct())
                {
                    // This instance is only a placeholder. If the row has a known item name, it is
                    // replaced with the ledger returned by addItem, so values set by cells read
                    // before the item cell are lost.
                    Sales_Ledger sl = new Sales_Ledger();
                    // Remains null until the item-name cell is matched. Fallbacks such as the unit
                    // type, exchange rate and subsidy values read it, so those cells depend on the
                    // item cell coming first in ColumnId order.
                    Items item = null;
                    rowNo = rowNo + 1;
                    // Counts every cell visited in this row, whether it was used, skipped by
                    // continue, or failed into the catch. After the loop it is compared with the
                    // row's total cell count.
                    int uploadedCol = 0;
                    // ColumnId order decides which cell wins when two template columns write the
                    // same field, such as HeadId from 135 and 124. It also decides whether the
                    // item is known when dependent cells run.
                    foreach (var columnSelected in records.Where(x => x.RowNo == uniqueRowNo).OrderBy(x => x.ColumnId))
                    {
                        // Raised before the try, so a cell that throws or hits continue is still
                        // counted. Only the break on an unknown item leaves cells uncounted.
                        uploadedCol = uploadedCol + 1;
                        try
                        {
                            // A mandatory cell with no value is logged as an error and skipped.
                            // The row is not rejected, so the line can still be returned without
                            // that field.
                            if (columnSelected.IsMandatory && string.IsNullOrEmpty(columnSelected.ExcelColumnValue))
                            {
                                ImportExceptionLogs($"{columnSelected.ColumnHeader} Template Column Id columns is not mapped {rowNo}", Constants.ImportLog.Error);
                                continue;
                            }
                            // Template column 31 holds the item's English name and is the only
                            // cell that creates the ledger line from a catalogue item.
                            if (columnSelected.TemplateColumnId == 31)
                            {
                                // A blank item name does not reject the row. The placeholder
                                // ledger stays in place and the remaining cells are still applied
                                // to it.
                                if (string.IsNullOrEmpty(columnSelected.ExcelColumnValue))
                                {
                                    continue;// if no item name is not provided then not required to add row in grid
                                }
                                // Matching ignores case and surrounding spaces, and the first
                                // match wins. For example, " widget " and "WIDGET" both match an
                                // item named "Widget".
                                item = allItems.Where(x => x.ItemEnglishName.ToUpper().Trim() == columnSelected.ExcelColumnValue.ToUpper().Trim()).FirstOrDefault();
                                if (item != null)
                                {
                                    // The list entry is used only to find the id. The item passed
                                    // to addItem is fetched again through RepositoryServiceRouter.
                                    item = RepositoryServiceRouter.Instance.GetItemById(item.Item_Id);
                                    // From here sl is the ledger built by addItem. The name, id
                                    // and unit type are then copied from the item, and the
                                    // location starts at 1 until a location cell (125) overrides
                                    // it.
                                    sl = addItem(item);
                                    sl.ItemEnglishName = item.ItemEnglishName;
                                    sl.Item_Id = item.Item_Id;
                                    sl.UnitType_Id = item.UnitType_Id;
                                    sl.Loc_Id = 1;
                                }
                                else
                                {
                                    // An unknown item name is logged and the break skips the row's
                                    // remaining cells. uploadedCol then falls short of the row's
                                    // cell count, and the row is left out. The exception is when
                                    // this was the row's last cell.
                                    ImportExceptionLogs($"{ExceptionMessages.ItemDoesNotExists} {rowNo}", Constants.ImportLog.Error);
                                    break;
                                }
                            }
                            // Template column 100 is the unit type. A null cell takes the item's
                            // unit type, which needs the item cell to have run already in this
                            // row.
                            if (columnSelected.TemplateColumnId == 100)
                            {
                                if (columnSelected.ExcelColumnValue == null)
                                {
                                    sl.UnitType_Id = item.UnitType_Id;
                                }
                                else
                                {
                                    // Looks up the unit type by English name, ignoring case and
                                    // surrounding spaces. DefaultIfEmpty keeps the current
                                    // UnitType_Id when no unit type matches, so an unknown name
                                    // leaves the item's unit type in place.
                                    sl.UnitType_Id = ServiceFactory.Inventory.GetUnitType(false).Where(x => x.UnitType_English.ToUpper().Trim().ToString() == columnSelected.ExcelColumnValue.ToUpper().Trim()).Select(x => x.UnitType_Id).DefaultIfEmpty(sl.UnitType_Id).First();
                                }
                            }
                            // The row number is stored as the raw text from the sheet, without
                            // parsing.
                            if (columnSelected.TemplateColumnId == 32) //Row No
                            {
                                if (string.IsNullOrEmpty(columnSelected.ExcelColumnValue))
                                {
                                    continue;
                                }
                                else
                                {
                                    sl.RowNo = columnSelected.ExcelColumnValue;
                                }
                            }
                            // IsSrQty and IsFreeItem (34 below) store whatever
                            // FileUploadUtil.StringSplit returns for the cell text.
                            if (columnSelected.TemplateColumnId == 33) //IsSrQty
                            {
                                if (string.IsNullOrEmpty(columnSelected.ExcelColumnValue))
                                {
                                    continue;
                                }
                                else
                                {
                                    sl.IsSrQty = FileUploadUtil.Instance.StringSplit(columnSelected.ExcelColumnValue);
                                }
                            }
                            if (columnSelected.TemplateColumnId == 34) //IsFreeItem
                            {
                                if (string.IsNullOrEmpty(columnSelected.ExcelColumnValue))
                                {
                                    continue;
                                }
                                else
                                {
                                    sl.IsFreeItem = FileUploadUtil.Instance.StringSplit(columnSelected.ExcelColumnValue);
                                }
                            }
                            // Exchange rate. If the cell parses to 0, the item's own rate is used
                            // instead, and a null item rate gives 0. For example, "0" with an item
                            // rate of 3.5 stores 3.5, while "2.75" stores 2.75. Text that does not
                            // parse is logged and ExRate is left as it was.
                            if (columnSelected.TemplateColumnId == 35) // Ex rate
                            {
                                if (string.IsNullOrEmpty(columnSelected.ExcelColumnValue))
                                {
                                    continue;
                                }
                                else
                                {
                                    decimal parsedValue;
                                    // decimal.TryParse uses the current culture, so the accepted
                                    // decimal and group separators follow the machine's settings.
                                    if (decimal.TryParse(columnSelected.ExcelColumnValue, out parsedValue))
                                    {
                                        sl.ExRate = parsedValue;
                                        if (sl.ExRate == 0M)
                                        {
                                            sl.ExRate = item.ExRate ?? 0M;
                                        }
                                    }
                                    else
                                    {
                                        ImportExceptionLogs($"Ex Rate is Not in Correct Format Grid {rowNo}", Constants.ImportLog.NotValid);
                                    }
                                }
                            }
                            // Template column 36 goes to Exp3. A parsed 0 falls back to the item's
                            // GovtSubsidyPerc, and a null GovtSubsidyPerc gives 0.
                            if (columnSelected.TemplateColumnId == 36)
                            {
                                if (string.IsNullOrEmpty(columnSelected.ExcelColumnValue))
                                {
                                    continue;
                                }
                                else
                                {
                                    decimal parsedValue;
                                    if (decimal.TryParse(columnSelected.ExcelColumnValue, out parsedValue))
                                    {
                                        sl.Exp3 = parsedValue;
                                        if (sl.Exp3 == 0M)
                                        {
                                            sl.Exp3 = item.GovtSubsidyPerc ?? 0M;
                                        }
                                    }
                                    else
                                    {
                                        ImportExceptionLogs($"Govt Subsidy Per % is Not in Correct Format Grid {rowNo}", Constants.ImportLog.NotValid);
                                    }
                                }
                            }
                            // Template column 148 goes to Exp4. A parsed 0 falls back to the
                            // item's GovtSubsidy in the same way, and text that fails to parse is
                            // logged and ignored.
                            if (columnSelected.TemplateColumnId == 148) // Gov value
                            {
                                if (string.IsNullOrEmpty(columnSelected.ExcelColumnValue))
                                {
                                    continue;
                                }
                                else
                                {
                                    decimal parsedValue;
                                    if (decimal.TryParse(columnSelected.ExcelColumnValue, out parsedValue))
                                    {
                                        sl.Exp4 = parsedValue;
                                        if (sl.Exp4 == 0M)
                                        {
                                            sl.Exp4 = item.GovtSubsidy ?? 0M;
                                        }
                                    }
                                    else
                                    {
                                        ImportExceptionLogs($"Govt Subsidy is Not in Correct Format Grid {rowNo}", Constants.ImportLog.NotValid);
                                    }
                                }
                            }
                            // From here through template column 56, each cell is parsed as a
                            // decimal and stored on one field, with no fallback. 20 goes to Exp9,
                            // 57 to StickerPrice, 60 to FED, 71 to DiscountValue, 70 to
                            // CashDiscount, 112 to SalesTax, 55 to VATPerc, 137 to TaxCharges and
                            // 56 to AdditionalTaxPerc.
                            if (columnSelected.TemplateColumnId == 20)
                            {
                                if (string.IsNullOrEmpty(columnSelected.ExcelColumnValue))
                                {
                                    continue;
                                }
                                else
                                {
                                    decimal parsedValue;
                                    if (decimal.TryParse(columnSelected.ExcelColumnValue, out parsedValue))
                                    {
                                        sl.Exp9 = parsedValue;
                                    }
                                    else
                                    {
                                        // A value that fails to parse is logged as NotValid and
                                        // the field keeps its current value. The row is still
                                        // returned.
                                        ImportExceptionLogs($"{ExceptionMessages.ExcelColumnExpenceDoesNotExists} Grid {rowNo}", Constants.ImportLog.NotValid);
                                    }
                                }
                            }
                            if (columnSelected.TemplateColumnId == 57)
                            {
                                if (string.IsNullOrEmpty(columnSelected.ExcelColumnValue))
                                {
                                    continue;
                                }
                                else
                                {
                                    decimal parsedValue;
                                    if (decimal.TryParse(columnSelected.ExcelColumnValue, out parsedValue))
                                    {
                                        sl.StickerPrice = parsedValue;
                                    }
                                    else
                                    {
                                        ImportExceptionLogs($"{ExceptionMessages.ExcelColumnExpenceDoesNotExists} Grid {rowNo}", Constants.ImportLog.NotValid);
                                    }
                                }
                            }
                            if (columnSelected.TemplateColumnId == 60)
                            {
                                if (string.IsNullOrEmpty(columnSelected.ExcelColumnValue))
                                {
                                    continue;
                                }
                                else
                                {
                                    decimal parsedValue;
                                    if (decimal.TryParse(columnSelected.ExcelColumnValue, out parsedValue))
                                    {
                                        sl.FED = parsedValue;
                                    }
                                    else
                                    {
                                        ImportExceptionLogs($"{ExceptionMessages.ExcelColumnExpenceDoesNotExists} Grid {rowNo}", Constants.ImportLog.NotValid);
                                    }
                                }
                            }
                            if (columnSelected.TemplateColumnId == 71)
                            {
                                if (string.IsNullOrEmpty(columnSelected.ExcelColumnValue))
                                {
                                    continue;
                                }
                                else
                                {
                                    decimal parsedValue;
                                    if (decimal.TryParse(columnSelected.ExcelColumnValue, out parsedValue))
                                    {
                                        sl.DiscountValue = parsedValue;
                                    }
                                    else
                                    {
                                        ImportExceptionLogs($"{ExceptionMessages.ExcelColumnExpenceDoesNotExists} Grid {rowNo}", Constants.ImportLog.NotValid);
                                    }
                                }
                            }
                            if (columnSelected.TemplateColumnId == 70)
                            {
                                if (string.IsNullOrEmpty(columnSelected.ExcelColumnValue))
                                {
                                    continue;
                                }
                                else
                                {
                                    decimal parsedValue;
                                    if (decimal.TryParse(columnSelected.ExcelColumnValue, out parsedValue))
                                    {
                                        sl.CashDiscount = parsedValue;
                                    }
                                    else
                                    {
                                        ImportExceptionLogs($"{ExceptionMessages.ExcelColumnExpenceDoesNotExists} Grid {rowNo}", Constants.ImportLog.NotValid);
                                    }
                                }
                            }
                            if (columnSelected.TemplateColumnId == 112)
                            {
                                if (string.IsNullOrEmpty(columnSelected.ExcelColumnValue))
                                {
                                    continue;
                                }
                                else
                                {
                                    decimal parsedValue;
                                    if (decimal.TryParse(columnSelected.ExcelColumnValue, out parsedValue))
                                    {
                                        sl.SalesTax = parsedValue;
                                    }
                                    else
                                    {
                                        ImportExceptionLogs($"{ExceptionMessages.ExcelColumnExpenceDoesNotExists} Grid {rowNo}", Constants.ImportLog.NotValid);
                                    }
                                }
                            }
                            if (columnSelected.TemplateColumnId == 55)
                            {
                                if (string.IsNullOrEmpty(columnSelected.ExcelColumnValue))
                                {
                                    continue;
                                }
                                else
                                {
                                    decimal parsedValue;
                                    if (decimal.TryParse(columnSelected.ExcelColumnValue, out parsedValue))
                                    {
                                        sl.VATPerc = parsedValue;
                                    }
                                    else
                                    {
                                        ImportExceptionLogs($"{ExceptionMessages.ExcelColumnExpenceDoesNotExists} Grid {rowNo}", Constants.ImportLog.NotValid);
                                    }
                                }
                            }
                            if (columnSelected.TemplateColumnId == 137)
                            {
                                if (string.IsNullOrEmpty(columnSelected.ExcelColumnValue))
                                {
                                    continue;
                                }
                                else
                                {
                                    decimal parsedValue;
                                    if (decimal.TryParse(columnSelected.ExcelColumnValue, out parsedValue))
                                    {
                                        sl.TaxCharges = parsedValue;
                                    }
                                    else
                                    {
                                        ImportExceptionLogs($"{ExceptionMessages.ExcelColumnExpenceDoesNotExists} Grid {rowNo}", Constants.ImportLog.NotValid);
                                    }
                                }
                            }
                            if (columnSelected.TemplateColumnId == 56)
                            {
                                if (string.IsNullOrEmpty(columnSelected.ExcelColumnValue))
                                {
                                    continue;
                                }
                                else
                                {
                                    decimal parsedValue;
                                    if (decimal.TryParse(columnSelected.ExcelColumnValue, out parsedValue))
                                    {
                                        sl.AdditionalTaxPerc = parsedValue;
                                    }
                                    else
                                    {
                                        ImportExceptionLogs($"{ExceptionMessages.ExcelColumnExpenceDoesNotExists} Grid {rowNo}", Constants.ImportLog.NotValid);
                                    }
                                }
                            }
                            // MaxDisc, MinDisc (139), DepositRate (50) and FolioNo (53) end with
                            // continue in both branches. Since a cell matches only one template
                            // id, this only skips the checks that follow for this cell.
                            if (columnSelected.TemplateColumnId == 102)
                            {
                                if (string.IsNullOrEmpty(columnSelected.ExcelColumnValue))
                                {
                                    continue;
                                }
                                else
                                {
                                    decimal parsedValue;
                                    if (decimal.TryParse(columnSelected.ExcelColumnValue, out parsedValue))
                                    {
                                        sl.MaxDisc = parsedValue;
                                        continue;
                                    }
                                    ImportExceptionLogs($"{ExceptionMessages.ExcelColumnExpenceDoesNotExists} Grid {rowNo}", Constants.ImportLog.NotValid);
                                    continue;
                                }
                            }
                            if (columnSelected.TemplateColumnId == 139)
                            {
                                if (string.IsNullOrEmpty(columnSelected.ExcelColumnValue))
                                {
                                    continue;
                                }
                                else
                                {
                                    decimal parsedValue;
                                    if (decimal.TryParse(columnSelected.ExcelColumnValue, out parsedValue))
                                    {
                                        sl.MinDisc = parsedValue;
                                        continue;
                                    }
                                    ImportExceptionLogs($"{ExceptionMessages.ExcelColumnExpenceDoesNotExists} Grid {rowNo}", Constants.ImportLog.NotValid);
                                    continue;
                                }
                            }
                            if (columnSelected.TemplateColumnId == 50)
                            {
                                if (string.IsNullOrEmpty(columnSelected.ExcelColumnValue))
                                {
                                    continue;
                                }
                                else
                                {
                                    decimal parsedValue;
                                    if (decimal.TryParse(columnSelected.ExcelColumnValue, out parsedValue))
                                    {
                                        sl.DepositRate = parsedValue;
                                        continue;
                                    }
                                    ImportExceptionLogs($"{ExceptionMessages.ExcelColumnDoesNotExists} Grid {rowNo}", Constants.ImportLog.NotValid);
                                    continue;
                                }
                            }
                            if (columnSelected.TemplateColumnId == 53)
                            {
                                if (string.IsNullOrEmpty(columnSelected.ExcelColumnValue))
                                {
                                    continue;
                                }
                                else
                                {
                                    decimal parsedValue;
                                    if (decimal.TryParse(columnSelected.ExcelColumnValue, out parsedValue))
                                    {
                                        sl.FolioNo = parsedValue;
                                        continue;
                                    }
                                    ImportExceptionLogs($"{ExceptionMessages.ExcelColumnDoesNotExists} Grid {rowNo}", Constants.ImportLog.NotValid);
                                    continue;
                                }
                            }
                            // Template column 135 sets HeadId from a whole number. Text that does
                            // not parse as a long is ignored without a log entry.
                            if (columnSelected.TemplateColumnId == 135)
                            {
                                if (string.IsNullOrEmpty(columnSelected.ExcelColumnValue))
                                {
                                    continue;
                                }
                                else
                                {
                                    long parsedId;
                                    if (long.TryParse(columnSelected.ExcelColumnValue.ToUpper().Trim(), out parsedId))
                                    {
                                        sl.HeadId = parsedId;
                                    }
                                }
                            }
                            // Template column 58 is the expiry date. The ToDateTime extension
                            // returns null when it cannot convert the text, and that case is
                            // logged as NotValid.
                            if (columnSelected.TemplateColumnId == 58)
                            {
                                if (string.IsNullOrEmpty(columnSelected.ExcelColumnValue))
                                {
                                    continue;
                                }
                                else
                                {
                                    DateTime? parsedDate = columnSelected.ExcelColumnValue.ToDateTime();
                                    if (parsedDate.HasValue)
                                    {
                                        sl.ExpiryDate = parsedDate;
                                    }
                                    else
                                    {
                                        ImportExceptionLogs($"{ExceptionMessages.ExcelColumnDoesNotExists} Grid {rowNo}", Constants.ImportLog.NotValid);
                                    }
                                }
                            }
                            // Template column 124 also sets HeadId, but by customer name. When
                            // several customers match, the first Id in CustomerColl is taken. An
                            // unmatched name gives 1. If both 124 and 135 are present, the one
                            // with the higher ColumnId wins.
                            if (columnSelected.TemplateColumnId == 124)
                            {
                                if (string.IsNullOrEmpty(columnSelected.ExcelColumnValue))
                                {
                                    continue;
                                }
                                else
                                {
                                    // CustomerColl is read from the customer master view model
                                    // that ViewModelFactory returns. Matching ignores case and
                                    // surrounding spaces.
                                    sl.HeadId = (from itm in ViewModelFactory.GetCustomerMasterViewModel().CustomerColl where itm.Name.ToUpper().Trim() == columnSelected.ExcelColumnValue.ToUpper().Trim() select itm.Id).DefaultIfEmpty(1).FirstOrDefault();
                                }
                            }
                            if (columnSelected.TemplateColumnId == 125)
                            {
                                if (string.IsNullOrEmpty(columnSelected.ExcelColumnValue))
                                {
                                    continue;
                                }
                                else
                                {
                                    // Location is looked up by display name in this view model's
                                    // LocationsColl. An unmatched name gives LocId 1, the same
                                    // default set when the item cell was read.
                                    sl.Loc_Id = (from itm in this.LocationsColl where itm.DisplayName.ToUpper().Trim() == columnSelected.ExcelColumnValue.ToUpper().Trim() select itm.LocId).DefaultIfEmpty(1).FirstOrDefault();
                                }
                            }
                            // Template columns 111, 54, 103, 46 and 90 go through the ToDecimal
                            // extension into stock reserve, hold, reorder level, settlement
                            // quantity and settlement amount. Nothing is logged here, so any
                            // conversion problem is left to that extension or to the catch below.
                            if (columnSelected.TemplateColumnId == 111)
                            {
                                if (string.IsNullOrEmpty(columnSelected.ExcelColumnValue))
                                {
                                    continue;
                                }
                                else
                                {
                                    sl.Stk_Reserve = columnSelected.ExcelColumnValue.ToDecimal();
                                }
                            }
                            if (columnSelected.TemplateColumnId == 54)
                            {
                                if (string.IsNullOrEmpty(columnSelected.ExcelColumnValue))
                                {
                                    continue;
                                }
                                else
                                {
                                    sl.Stk_Hold = columnSelected.ExcelColumnValue.ToDecimal();
                                }
                            }
                            if (columnSelected.TemplateColumnId == 103)
                            {
                                if (string.IsNullOrEmpty(columnSelected.ExcelColumnValue))
                                {
                                    continue;
                                }
                                else
                                {
                                    sl.ReOrderLvl = columnSelected.ExcelColumnValue.ToDecimal();
                                }
                            }
                            if (columnSelected.TemplateColumnId == 46)
                            {
                                if (string.IsNullOrEmpty(columnSelected.ExcelColumnValue))
                                {
                                    continue;
                                }
                                else
                                {
                                    sl.Sett_Qty = columnSelected.ExcelColumnValue.ToDecimal();
                                }
                            }
                            if (columnSelected.TemplateColumnId == 90)
                            {
                                if (string.IsNullOrEmpty(columnSelected.ExcelColumnValue))
                                {
                                    continue;
                                }
                                else
                                {
                                    sl.Sett_Amt = columnSelected.ExcelColumnValue.ToDecimal();
                                }
                            }
                            // Template column 136 is the article number. The cell is converted to
                            // a number and written back as text, and the cleaned text replaces
                            // ExcelColumnValue on the shared record before being copied to
                            // ArticalNo.
                            if (columnSelected.TemplateColumnId == 136)
                            {
                                if (string.IsNullOrEmpty(columnSelected.ExcelColumnValue))
                                {
                                    continue;
                                }
                                else
                                {
                                    // When the general "G" format of the converted number contains
                                    // an exponent marker, only the text before "E+" is kept. For
                                    // example, a formatted "1.2345E+15" becomes "1.2345".
                                    if (columnSelected.ExcelColumnValue.ToDecimal().ToString("G").Contains("E+"))
                                    {
                                        int index = columnSelected.ExcelColumnValue.ToDecimal().ToString("G").IndexOf("E+");
                                        if (index >= 0)
                                        {
                                            columnSelected.ExcelColumnValue = columnSelected.ExcelColumnValue.ToDecimal().ToString("G").Substring(0, index);
                                        }
                                        else
                                        {
                                            columnSelected.ExcelColumnValue = columnSelected.ExcelColumnValue.ToDecimal().ToString("G").Substring(0, 12);
                                        }
                                    }
                                    else
                                    {
                                        // Otherwise "F0" writes the number with no decimal places.
                                        // Any fraction is rounded away, and any leading zeros in
                                        // the original text are not kept.
                                        columnSelected.ExcelColumnValue = columnSelected.ExcelColumnValue.ToDecimal().ToString("F0");
                                    }
                                    sl.ArticalNo = columnSelected.ExcelColumnValue;
                                }
                            }
                        }
                        catch (Exception ex)
                        {
                            // Any exception in a single cell is written both to the import log and
                            // to the application logger. The loop then moves on to the next cell,
                            // and that cell still counts toward uploadedCol.
                            ImportExceptionLogs($"{ExceptionMessages.ExceptionOccurred} {ex.ToSerializedString()}", Constants.ImportLog.Error);
                            logger.Error(ex, $"{ExceptionMessages.ExceptionOccurred} {ex.ToSerializedString()}");
                        }
                    }
                    // Compares the cells visited with the row's total cell count. They differ only
                    // when the unknown-item break cut the loop short, so this is what drops rows
                    // whose item name was not found.
                    if (records.Count(x => x.RowNo == uniqueRowNo) == uploadedCol)
                    {
                        importedLines.Add(sl);
                    }
                }
            }
            // The view model's current invoice is replaced with a new Sales_Invoice on every call,
            // even when no rows were imported.
            SalesInvoice = new Sales_Invoice();
            return importedLines;
        }
    }
}
