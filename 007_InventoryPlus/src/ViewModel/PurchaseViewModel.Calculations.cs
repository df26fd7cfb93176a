/*
 * Works out tax, cess and MRP for each purchase invoice line, then rolls the lines up into invoice
 * totals, and also carries helpers for discounts, renaming a purchase number, invoice search and
 * import logging. CalculateItemAmount clears a line's tax amounts, builds a taxable base from cost
 * plus optional free-quantity value, backs tax out of that base for tax-inclusive lines, and then
 * fills four tax slabs and a cess, each rounded to the company's decimal places.
 * UpdateDiscountPercentage pushes a header discount onto lines, recomputes every line and then
 * calls CalculateTotalAmount. These methods share view-model state: PurchaseInvoice,
 * SelectedPurchaseHeader and TranderColl.
 */
using System;
using DevExpress.Mvvm;
using Business.Data;
using System.Windows;
using System.Linq;
using System.Data;
using System.Collections.Generic;
using System.Threading.Tasks;
using InventoryPlus.Service;
using InventoryPlus.Library;


namespace InventoryPlus.ViewModel
{
    public partial class PurchaseViewModel : BindableBase
    {
        #region Methods

        public void ResetTaxAmount(Purchase_invoice selectedItm)
        {
            selectedItm.Tax_Amount_1 = selectedItm.Tax_Amount_2 = selectedItm.Tax_Amount_3 = selectedItm.Tax_Amount_4 = selectedItm.CESS_Amount = 0;
        }

        public void CalculateItemAmount(Purchase_invoice selectedItm)
        {
            // The amounts must be cleared first because each slab below is assigned only when its
            // rate is positive, so a rate changed to zero would otherwise leave its old amount
            // behind.
            ResetTaxAmount(selectedItm);

            decimal freeValue = 0M;
            // Free goods add to the taxable base only when Tax_On_Free_Qty is set; for example,
            // Free 2 at Rate 50 adds 100.
            if (Tax_On_Free_Qty)
                freeValue = (selectedItm.Free ?? 0) * (selectedItm.Rate ?? 0);

            // The trader is matched by the selected header's Head_Id, so SelectedPurchaseHeader
            // must be set; if no trader matches, tax 3 is treated as not applicable.
            var trader = TranderColl.Where(s => s.Head_Id == SelectedPurchaseHeader.Head_Id).FirstOrDefault();

            decimal taxPer = 0M;
            decimal taxableBase = (selectedItm.Cost ?? 0) + freeValue;

            #region Tax inclusive
            if (selectedItm.Is_Tax_Inclusive)
            {
                if ((selectedItm.Tax_1 ?? 0) > 0)
                    taxPer = selectedItm.Tax_1 ?? 0;

                if ((selectedItm.Tax_2 ?? 0) > 0)
                    taxPer = taxPer + (selectedItm.Tax_2 ?? 0);

                if (trader != null && trader.Is_Tax_3_Applicable)
                {
                    // When tax 3 applies and is not compounded, and taxes 1 and 2 are equal, the
                    // percentage gathered so far is dropped, so only tax 3 and tax 4 are backed
                    // out of the price.
                    if (!selectedItm.Is_Tax_3_On_Tax && (selectedItm.Tax_1 ?? 0) == (selectedItm.Tax_2 ?? 0))
                        taxPer = 0M;
                    taxPer = taxPer + (selectedItm.Tax_3 ?? 0);
                }

                if ((selectedItm.Tax_4 ?? 0) > 0)
                    taxPer = taxPer + (selectedItm.Tax_4 ?? 0);

                // Removes tax from an inclusive price: a base of 118 with taxPer 18 gives 118 /
                // 118 * 100 = 100, and with taxPer 0 the base stays the same.
                taxableBase = (taxableBase / (100 + taxPer)) * 100;
            }
            #endregion

            #region Assign Tax Amount
            if ((selectedItm.Tax_1 ?? 0) > 0)
            {
                // AwayFromZero rounds midpoints up in size, so 2.345 at 2 places becomes 2.35.
                selectedItm.Tax_Amount_1 = Math.Round(taxableBase * (selectedItm.Tax_1 ?? 0) / 100, SessionProvider.Current.Company.Decimal_Places, MidpointRounding.AwayFromZero);
            }

            if ((selectedItm.Tax_2 ?? 0) > 0)
            {
                decimal taxable = taxableBase;
                // With compounding, tax 2 is charged on the base plus tax amount 1: a base of 100
                // with tax 1 at 10% gives 10, and tax 2 at 5% is then charged on 110, giving 5.50.
                if (selectedItm.Is_Tax_2_On_Tax)
                    taxable = taxable + (selectedItm.Tax_Amount_1 ?? 0);
                selectedItm.Tax_Amount_2 = Math.Round(taxable * (selectedItm.Tax_2 ?? 0) / 100, SessionProvider.Current.Company.Decimal_Places, MidpointRounding.AwayFromZero);
            }

            if (trader != null && trader.Is_Tax_3_Applicable)
            {
                decimal taxable = taxableBase;
                if (selectedItm.Is_Tax_3_On_Tax)
                {
                    taxable = taxableBase + (selectedItm.Tax_Amount_1 ?? 0) + (selectedItm.Tax_Amount_2 ?? 0);
                }
                else
                {
                    // A line with a non-compounded tax 3 keeps only tax 3, so both the rates and
                    // the amounts of taxes 1 and 2 are zeroed.
                    selectedItm.Tax_1 = 0;
                    selectedItm.Tax_Amount_1 = 0;
                    selectedItm.Tax_2 = 0;
                    selectedItm.Tax_Amount_2 = 0;
                }

                if ((selectedItm.Tax_3 ?? 0) > 0)
                    selectedItm.Tax_Amount_3 = Math.Round(taxable * (selectedItm.Tax_3 ?? 0) / 100, SessionProvider.Current.Company.Decimal_Places, MidpointRounding.AwayFromZero);
            }
            else
            {
                // Without an applicable trader, the tax 3 rate is cleared as well, so a later
                // recalculation will not bring it back.
                selectedItm.Tax_3 = 0;
                selectedItm.Tax_Amount_3 = 0;
            }

            if ((selectedItm.Tax_4 ?? 0) > 0)
            {
                decimal taxable = taxableBase;
                // Tax 4 compounds on the earlier amounts only for tax-exclusive lines; inclusive
                // lines charge it on the base alone.
                if (selectedItm.Is_Tax_4_On_Tax && !selectedItm.Is_Tax_Inclusive)
                    taxable = taxable + (selectedItm.Tax_Amount_1 ?? 0) + (selectedItm.Tax_Amount_2 ?? 0) + (selectedItm.Tax_Amount_3 ?? 0);
                selectedItm.Tax_Amount_4 = Math.Round(taxable * (selectedItm.Tax_4 ?? 0) / 100, SessionProvider.Current.Company.Decimal_Places, MidpointRounding.AwayFromZero);
            }

            if ((selectedItm.CESS ?? 0) > 0)
            {
                // Cess is a per-unit amount, not a percentage: Qty 10 at CESS 1.5 gives 15.
                selectedItm.CESS_Amount = Math.Round((selectedItm.Qty ?? 0) * (selectedItm.CESS ?? 0), SessionProvider.Current.Company.Decimal_Places, MidpointRounding.AwayFromZero);
            }
            #endregion

            // MRP is filled only when it is zero or null; the Qty > 0 check keeps the division
            // safe. This Math.Round uses the default to-even midpoint rule rather than
            // AwayFromZero.
            if (selectedItm.Is_Tax_Inclusive && (selectedItm.Qty ?? 0) > 0 && (selectedItm.MRP ?? 0) == 0)
            {
                selectedItm.MRP = Math.Round(((selectedItm.Cost ?? 0) + selectedItm.Tax_Amount) / (selectedItm.Qty ?? 0), SessionProvider.Current.Company.Decimal_Places);
            }
            else if ((selectedItm.MRP ?? 0) == 0)
            {
                // For other lines the item master's MRP is used, and MRP stays null when the item
                // is not found.
                var item = InventoryPlus.Service.ServiceFactory.Inventory.GetItemById(selectedItm.Item_Id);
                selectedItm.MRP = item == null ? null : item.MRP;
            }

            selectedItm.Unit_Name = InventoryPlus.Library.Utility.Instance.GetUnitTypeName(selectedItm.Unit_Id);
        }

        public void CalculateTotalAmount()
        {
            // Totals are rebuilt from all lines on every call. InvAmount is the summed cost plus
            // the header's BillAmt and TradeAmt, with null treated as 0.
            TotalAmount = PurchaseInvoice.Sum(s => s.NetAmt);
            TotalTax = PurchaseInvoice.Sum(s => s.Tax_Amount);
            TotalDiscount = PurchaseInvoice.Sum(s => s.Dis_Amt ?? 0);
            SelectedPurchaseHeader.InvAmount = (PurchaseInvoice.Sum(s => s.Cost ?? 0) + (SelectedPurchaseHeader.BillAmt ?? 0) + (SelectedPurchaseHeader.TradeAmt ?? 0));
            RaisePropertyChanged(ResourceTable.GetString(95215));
            RaisePropertyChanged(ResourceTable.GetString(95225));
            RaisePropertyChanged(ResourceTable.GetString(95186));
            RaisePropertyChanged(ResourceTable.GetString(95198));
        }

        public async Task RenamePurchaseNo(long Head_Id, string oldPurchaseNo, string newPurchaseNo, string type)
        {
            await InventoryPlus.Library.Utility.upd_af_PurchaseNo(Head_Id, oldPurchaseNo, newPurchaseNo, type);
        }

        public void UpdateDiscountPercentage(decimal DiscountPercentage)
        {
            foreach (var line in PurchaseInvoice)
            {
                var discamt = line.Dis_Amt;
                // A line that already has its own discount amount keeps it, but every line is
                // still recalculated.
                if (discamt == 0 || discamt == null)
                {
                    CalculateDiscountPercentage(DiscountPercentage, line);
                    line.Dis_Perc = DiscountPercentage;
                }
                CalculateItemAmount(line);
            }
            CalculateTotalAmount();
        }

        public void CalculateDiscountPercentage(decimal DiscountPercentage, Purchase_invoice itm)
        {
            // Discount is Rate × Qty × percent: Rate 200, Qty 3 at 10% gives 60.
            itm.Dis_Amt = Math.Round((itm.Rate ?? 0) * (itm.Qty ?? 0) * DiscountPercentage / 100, SessionProvider.Current.Company.Decimal_Places, MidpointRounding.AwayFromZero);
        }

        public List<InvoiceSummaryReport> SearchInvoice(string condition, int Limit)
        {
            ReportCacheCleaner.Clear();
            long companyId = SessionProvider.Current.Company_Id;
            // The query text joins resource strings, the session company id and the caller's
            // condition, and the result is capped at Limit rows.
            var data = RepositoryServiceRouter.Instance.GetInvoiceSummaryReport(ResourceTable.GetString(94757) + companyId.ToString() + ResourceTable.GetString(94514) + condition).Take(Limit).ToList();
            // Retailer names that equal stored marker strings are swapped for the values from the
            // report getters.
            data.Where(s => s.RetailerName == ResourceTable.GetString(166206)).ToList().ForEach(s => s.RetailerName = ReportPrimaryGetter.Value);
            data.Where(s => s.RetailerName == ResourceTable.GetString(166204)).ToList().ForEach(s => s.RetailerName = ReportSecondaryGetter.Value);
            return data;
        }


        public void ImportExceptionLogs(string comment, Constants.ImportLog log)
        {
            // The ImportLog value is stored as its integer in Status.
            ImportException.Add(new ChoiceList() { Comment = comment, Status = (int)log });
        }
        #endregion
    }
}
