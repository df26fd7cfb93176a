/*
 * Turns a CSV file into purchase invoice rows, and turns the current purchase lines into printable
 * bill rows. ImportPurchase reads the file, shows a message and returns null when no rows come
 * back, loads the chosen template's column details, then casts the rows it read. getBillDetails
 * walks PurchaseInvoice and looks up each line's item, unit type and trader. It copies header,
 * line, item and trader values into one PrintSales_Bill per line. It reads SelectedPurchaseHeader,
 * TranderColl and LocationsColl, so these must be set before it runs.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using Business.Data;
using InventoryPlus.Service;
using System.Threading.Tasks;
using DevExpress.Mvvm;

namespace InventoryPlus.ViewModel
{
    public partial class PurchaseViewModel : BindableBase
    {
        /// <summary>
        /// Returns null rather than an empty list when the file yields no rows, so callers must
        /// check for null before using the result.
        /// </summary>
        public async Task<List<Purchase_invoice>> ImportPurchase(string filePath, long selectedTemplateId)
        {
            CsvFileHelper fileHelper = new CsvFileHelper();
            // The separator is passed as a comma, so the file must use commas between its fields.
            List<PurchaseInvoiceImport> purchaseInvoiceImports = await fileHelper.ReadCsvFile<PurchaseInvoiceImport>(filePath, ",");
            if (purchaseInvoiceImports.Count == 0)
            {
#pragma warning disable CS0618 // Type or member is obsolete
                FlexiMessageBox.ShowMessageBoxOk(string.Format(LocalResources.Constant.FileBrowserFormatErrorWithExcelCsvMessage, filePath), LocalResources.Constant.FileIcon);
#pragma warning restore CS0618 // Type or member is obsolete
                return null;
            }
            // The template id is joined straight into the Where text, and the ordering by S_No
            // returns the details in template column order.
            List<FileTemplateDetails> FileTempDetailsFullColl = ServiceFactory.CommonService.GetFileTemplateDetails("Where FileTemplateId=" + selectedTemplateId + " Order By S_No Asc");
            List<FileTemplateDetails> FileTempDetailsColl = new List<FileTemplateDetails>();

            foreach (var item in FileTempDetailsFullColl)
            {
                // Drops the Id and IsEditable template columns, so FileTempDetailsColl holds only
                // the other columns, still in S_No order.
                if (item.columnName != "Id" && item.columnName != "IsEditable")
                    FileTempDetailsColl.Add(item);
            }

            // The returned list has the same count and order as the rows read from the file.
            return purchaseInvoiceImports.Cast<Purchase_invoice>().ToList();

        }

        /// <summary>
        /// Filters on Id rather than FileTemplateId, then sorts by s_No in memory; OrderBy is
        /// stable, so rows with equal s_No keep their fetched order.
        /// </summary>
        public List<FileTemplateDetails> GetFileTemplateDetailsById(long Id)
        {
            var fileTempDetailsFullColl = RepositoryServiceRouter.Instance.GetFileTemplateDetails("Where Id=" + Id);
            return fileTempDetailsFullColl.OrderBy(s => s.s_No).ToList();
        }

        public List<PrintSales_Bill> getBillDetails()
        {
            var pharmacyMasterItems = BuildTaxReport();

            List<PrintSales_Bill> printSales_Bills = new List<PrintSales_Bill>();
            // One bill row is built per purchase line, in PurchaseInvoice order; an empty
            // collection gives an empty list.
            foreach (var line in PurchaseInvoice)
            {
                long ItemId = line.Item_code;

                // The row uses item.Name, item.Unit and other members without a null check, so
                // every Item_code must resolve to an item.
                Items item = ServiceFactory.Inventory.GetItemById(line.Item_code);


                // UOMConv stays 0 and UnitType stays empty when no unit type matches item.Unit.
                float UOMConv = 0;
                string UnitType = "";
                // Free quantity is shown only when the pharmacy setting is on and the line has a
                // non-empty value; otherwise it is the empty string. For example, with
                // PharmacyStart true and Free_quantity "2" it is "2", and with PharmacyStart false
                // it is "".
                String FreeQuantity = PharmacyStore.PharmacySetting.PharmacyStart ? string.IsNullOrEmpty(line.Free_quantity) ? "" : line.Free_quantity : "";
                // A unit type matches if either its name or its Id equals item.Unit; the first
                // match wins.
                Unit_type unitType = ServiceFactory.Inventory.GetUnitType(false).Where(R => (R.Unit_Type == item.Unit || R.Id == item.Unit)).FirstOrDefault();
                if (unitType != null)
                {
                    UnitType = unitType.Unit_Type.ToString();
                    UOMConv = (float)unitType.Unit_Con;
                }


                // The same header TradeId is looked up again for every line. Trader_Name, Mobile,
                // Address and TIN are read below without a null check, so that TradeId must exist
                // in TranderColl.
                Heads trader = TranderColl.Where(R => R.Id == SelectedPurchaseHeader.TradeId
                ).FirstOrDefault();

                // Item_code fills ItemCode, ItemCode2 and Narration, and item.Name fills both
                // ItemName and AddressLat11. LocationName falls back to an empty string when no
                // location matches, while the category, brand and group lookups are dereferenced
                // directly. Barcode treats a null item barcode as "0" and truncates the converted
                // value, so a converted 12345.6 becomes 12345.
                printSales_Bills.Add(new PrintSales_Bill()
                {
                    InvoiceNo = SelectedPurchaseHeader.InvoiceNo,
                    InvoiceDate = SelectedPurchaseHeader.InvoiceDate,
                    TranName = SelectedPurchaseHeader.TranName,
                    ItemName = item.Name,
                    ItemCode = ItemId.ToString(),
                    Quantity = line.Quantity,
                    FreeQuantity = FreeQuantity,
                    UOMConvF = UOMConv,
                    UOMConv = UnitType,
                    Narration = line.Item_code.ToString(),
                    Mrp = line.Mrp,

                    SalesCost = line.SaleCost,
                    ExpiryDate = line.ExpiryDate,
                    AddressLat1 = item.Company,
                    AddressLat2 = item.ItemTypes1,
                    AddressLat3 = line.Category,
                    AddressLat4 = item.ModelNo,
                    AddressLat5 = item.Brand.ToString(),
                    AddressLat6 = CommonMethodService.GetItemIdByItemCode(line.Item_code),
                    Addresslat7 = (decimal)item.Tax,
                    Addresslat8 = line.ItemCostQTytax,
                    Addresslat9 = item.Cess,
                    SalesValue = line.ItemCostQTy,
                    Local_Sales = 0,
                    GlobalSales = line.ItemCostQty,
                    Tax = 0,
                    VAT = 0,
                    KERALA_FLOOD_CESS = 0,
                    Tax1 = item.Tax1,
                    Less_Dis_Percentage = line.Less_Dis_Percentage,
                    Colors = "",
                    SIZE = "",
                    siZe = "",
                    StandardPrice = line.StandardPrice,
                    AddressLat10 = trader.Trader_Name,
                    Amount = SelectedPurchaseHeader.Total_amt,
                    KST = item.KST,
                    Discount = SelectedPurchaseHeader.Discount,
                    CompanyPhno = trader.Mobile,
                    Address1 = trader.Address,
                    PimEmail = SelectedPurchaseHeader.Email,
                    Compphone = SelectedPurchaseHeader.PhoneNumber,
                    AddressLat11 = item.Name,
                    CompanyEmail = "",
                    NetAmount = line.NetAmount,
                    batchName = line.batch,
                    LocationName = LocationsColl.Where(R => R.Id == item.locationid_).Select(P => P.Name).DefaultIfEmpty("").FirstOrDefault(),
                    CategoryName = ServiceFactory.Inventory.GetItemCategoryById(item.Category).Item_Category,
                    BrandName = ServiceFactory.Inventory.GetItemBrandById(item.Brand).Item_Brand,
                    ItemType = item.ItemType,
                    Category = item.Category,
                    ItemGroup = ServiceFactory.Inventory.GetItemsGroupById(item.ItemsGroupId).GroupName,
                    Section = item.Section,
                    BrandId = item.Brand,
                    SupplierInvNo = SelectedPurchaseHeader?.SupplierInvNo,
                    ItemCode2 = ItemId.ToString(),

                    AddCess = line.AddCess,
                    Amt_withOut_Tax = line.Amt_withOut_Tax,
                    Barcode = Math.Truncate((item.Barcode ?? "0").ToDecimal()),
                    CurrentTime = CommonMethodService.GetTime(),
                    DispQuantity = line.Quantity,
                    HSNCode = item.HsnCode,
                    ItemRemark = item.Remarks,
                    ItemStockId = line.ItemStockId,
                    tin = trader.TIN,
                    of_Dis_Amount = line.of_Dis_Amount,
                    CompanyRegno = trader.TIN,
                    MinStockQty = item.MinimumStock,
                    MachineName = CommonMethodService.GetItemRacks(ItemId)
                });

            }
            return printSales_Bills;
        }
    }
}
