/*
 * Builds the SalesMaster object that an invoice printout is filled from, using the view model's
 * current header, invoice lines, customer, coupons and tax settings. It first copies header values
 * and any coupon discount. It then groups the lines by every distinct tax percentage, sums the
 * taxable value and each tax component per rate, and renders three text tables that are appended
 * to resource-string prefixes held in the bank fields. When hasBundles is set, it repeats the
 * grouping per HSN code and rate. Finally it totals the components, writes a tax-details sentence
 * from the configured tax names, and attaches QR code data built from the company and invoice
 * totals.
 */
using DevExpress.Mvvm;
using System;
using System.Collections.Generic;
using System.Linq;
using InventoryPlus.GeneralSettings;
using Business.Data;

namespace InventoryPlus.ViewModel
{
    public partial class SalesViewModel : BindableBase, IDisposable
    {

        /// <summary>
        /// Returns a new SalesMaster on each call. SelectedSalesHeader, SalesInvoice and the
        /// session company are dereferenced without null checks, so they must be set before
        /// calling; SelectedCustomer must also be set whenever a coupon code is present and
        /// DiscountColl is non-null.
        /// </summary>
        private SalesMaster BuildSalesInvoice()
        {
            SalesMaster sm = new SalesMaster();
            // This value is passed as the numeric format string to every amount's ToString below,
            // so all currency figures share one format.
            string currency = InventoryPlus.Library.Utility.Currency;

            sm.IsEdit = IsEdit;
            sm.WaterMark = PropertySettings.Instance.WaterMarkOriginal;
            sm.UserName = InventoryPlus.Library.Utility.Instance.CurrentIdentity.Name;
            // A missing bill discount is stored as zero rather than null.
            sm.BillDiscount = SelectedSalesHeader.BillDiscount ?? 0;

            //Initialize Invoice Summary
            if (!String.IsNullOrEmpty(SelectedSalesHeader.CouponCode))
            {
                // Coupon fields stay at their defaults when the header has no coupon code or no
                // coupon collection is loaded.
                if (DiscountColl != null)
                {
                    // Takes the first coupon whose code equals the header's code; the discount is
                    // computed on the header net amount, with null treated as 0.
                    Discount_Coupon selDiscount = DiscountColl.Where(s => s.Coupon_Code == SelectedSalesHeader.CouponCode).FirstOrDefault();
                    sm.DiscountAmountFromConcession = InventoryPlus.Library.Utility.Instance.CalculateDiscount(selDiscount, SelectedSalesHeader.NetAmount ?? 0);
                    // Concession is the customer's balance plus the coupon discount just
                    // calculated.
                    sm.Concession = SelectedCustomer.Balance + sm.DiscountAmountFromConcession;
                }
            }

            // These four resource strings are only prefixes. The tax tables built below are
            // appended to them, so these assignments must stay ahead of that append.
            sm.BankName = ResourceTable.GetString(86925);
            sm.A_C_No = ResourceTable.GetString(86601);
            sm.Branch = ResourceTable.GetString(86297);
            sm.Branch1 = ResourceTable.GetString(86206);
            sm.CompanyInfo = companyInfo;

            string taxLines = "";
            string taxableLines = "";
            string taxShortLines = "";

            // Receives one row per tax rate that passes the filters below; the invoice-level tax
            // totals later are summed from this list.
            List<SalesTaxSummary> lst_TaxSummary = new List<SalesTaxSummary>();

            //Unique tax per invoice
            List<decimal> lstTaxPercents = new List<decimal>();
            // Collects rates from all five tax columns of every line, with null read as 0. For
            // example, a line with sales 18, CGST 9, SGST 9, IGST null and CESS null contributes
            // 18, 9, 9, 0 and 0.
            lstTaxPercents.AddRange(SalesInvoice.Select(s => s.Sales_TaxPer ?? 0).Distinct().OrderBy(s => s).ToList());
            lstTaxPercents.AddRange(SalesInvoice.Select(s => s.CGST_TaxPer ?? 0).Distinct().OrderBy(s => s).ToList());
            lstTaxPercents.AddRange(SalesInvoice.Select(s => s.SGST_TaxPer ?? 0).Distinct().OrderBy(s => s).ToList());
            lstTaxPercents.AddRange(SalesInvoice.Select(s => s.IGST_TaxPer ?? 0).Distinct().OrderBy(s => s).ToList());
            lstTaxPercents.AddRange(SalesInvoice.Select(s => s.CESS_TaxPer ?? 0).Distinct().OrderBy(s => s).ToList());

            // The per-column lists can overlap, so this second Distinct and sort yields each rate
            // once in ascending order. The example above becomes 0, 9, 18.
            lstTaxPercents = lstTaxPercents.Distinct().OrderBy(s => s).ToList();

            foreach (decimal taxRate in lstTaxPercents)
            {
                // One filter object per rate; each sum below selects lines through a different
                // predicate method of this filter before adding the field named on the right.
                AmountFilter amountFilter = new AmountFilter();
                amountFilter.Amount = taxRate;

                SalesTaxSummary sts = new SalesTaxSummary();
                sts.TAXPer = amountFilter.Amount.ToString(currency);

                // Sums of nullable decimals skip null values, and the tax sums fall back to 0
                // through ?? when nothing is added.
                sts.TaxableValue = SalesInvoice.Where(amountFilter.MatchesRate).Sum(s => s.TotalAmount);
                sts.Quantity = SalesInvoice.Where(amountFilter.MatchesLedgerAmount).Sum(s => s.Quantity);
                sts.CGSTTaxableValue = SalesInvoice.Where(amountFilter.MatchesOpeningAmount).Sum(s => s.TotalAmount);
                sts.CGSTValue = SalesInvoice.Where(amountFilter.MatchesClosingAmount).Sum(s => s.CGST_SalesTaxAmount) ?? 0;
                sts.SGSTTaxableValue = SalesInvoice.Where(amountFilter.MatchesReturnAmount).Sum(s => s.TotalAmount);
                sts.SGSTValue = SalesInvoice.Where(amountFilter.MatchesDiscountAmount).Sum(s => s.SGST_SalesTaxAmount) ?? 0;
                sts.IGSTTaxableValue = SalesInvoice.Where(amountFilter.MatchesTaxAmount).Sum(s => s.TotalAmount);
                sts.IGSTValue = SalesInvoice.Where(amountFilter.MatchesFreightAmount).Sum(s => s.IGST_SalesTaxAmount) ?? 0;
                sts.CESSTaxableValue = SalesInvoice.Where(amountFilter.MatchesTotalAmount).Sum(s => s.TotalAmount);
                sts.CESSValue = SalesInvoice.Where(amountFilter.MatchesNetAmount).Sum(s => s.CESS_SalesTaxAmount) ?? 0;
                sts.ADDLTAXValue = SalesInvoice.Where(amountFilter.MatchesCreditAmount).Sum(s => s.ADDLTAXAmount) ?? 0;

                // A rate row is kept only when its taxable value is positive and at least one tax
                // component is positive. A null taxable value fails the comparison, so the rate is
                // skipped.
                if (sts.TaxableValue > 0)
                {
                    decimal taxable = sts.TaxableValue ?? 0;
                    decimal cgst = sts.CGSTValue ?? 0;
                    decimal sgst = sts.SGSTValue ?? 0;
                    decimal igst = sts.IGSTValue ?? 0;
                    // CESS and additional tax are merged into one printed column, but they stay
                    // separate on the summary object.
                    decimal cess = (sts.CESSValue ?? 0) + (sts.ADDLTAXValue ?? 0);

                    if (cgst + sgst + igst + (sts.CESSValue ?? 0) + (sts.ADDLTAXValue ?? 0) > 0)
                    {
                        lst_TaxSummary.Add(sts);

                        // Appends one row to the tax table: rate, CGST, SGST, IGST, combined cess,
                        // and their total, with resource strings placed between the fields and at
                        // the row end.
                        taxLines = String.Concat(new string[]
                        {
                            taxLines, ResourceTable.GetString(94195), sts.TAXPer,
                            ResourceTable.GetString(94155), cgst.ToString(currency),
                            ResourceTable.GetString(94155), sgst.ToString(currency),
                            ResourceTable.GetString(94155), igst.ToString(currency),
                            ResourceTable.GetString(94155), cess.ToString(currency),
                            ResourceTable.GetString(94155), (cgst + sgst + igst + cess).ToString(currency),
                            ResourceTable.GetString(93730)
                        });

                        // Same row as the tax table, with the taxable value inserted after the
                        // rate and a grand total that also includes it. For example, taxable 100
                        // with CGST 9 and SGST 9 gives 118.
                        taxableLines = String.Concat(new string[]
                        {
                            taxableLines, ResourceTable.GetString(94195), sts.TAXPer,
                            ResourceTable.GetString(94155), taxable.ToString(currency),
                            ResourceTable.GetString(94155), cgst.ToString(currency),
                            ResourceTable.GetString(94155), sgst.ToString(currency),
                            ResourceTable.GetString(94155), igst.ToString(currency),
                            ResourceTable.GetString(94155), cess.ToString(currency),
                            ResourceTable.GetString(94155), (taxable + cgst + sgst + igst + cess).ToString(currency),
                            ResourceTable.GetString(93730)
                        });

                        // Short variant of the row: the tax components without any total column.
                        taxShortLines = String.Concat(new string[]
                        {
                            taxShortLines, ResourceTable.GetString(94195), sts.TAXPer,
                            ResourceTable.GetString(94155), cgst.ToString(currency),
                            ResourceTable.GetString(94155), sgst.ToString(currency),
                            ResourceTable.GetString(94155), igst.ToString(currency),
                            ResourceTable.GetString(94155), cess.ToString(currency),
                            ResourceTable.GetString(93730)
                        });
                    }
                }
            }

            // The footer totals row is written only when at least one rate row exists, so an
            // invoice with no taxed lines gets three empty tables.
            if (lst_TaxSummary.Count > 0)
            {
                // These totals are summed from the kept rows only. Lines whose rate produced no
                // positive tax do not count toward the footer.
                decimal totalTaxable = lst_TaxSummary.Sum(s => s.TaxableValue ?? 0);
                decimal totalCgst = lst_TaxSummary.Sum(s => s.CGSTValue ?? 0);
                decimal totalSgst = lst_TaxSummary.Sum(s => s.SGSTValue ?? 0);
                decimal totalIgst = lst_TaxSummary.Sum(s => s.IGSTValue ?? 0);
                decimal totalCess = lst_TaxSummary.Sum(s => (s.CESSValue ?? 0) + (s.ADDLTAXValue ?? 0));

                taxLines = String.Concat(new string[]
                {
                    taxLines, ResourceTable.GetString(93743), totalCgst.ToString(currency),
                    ResourceTable.GetString(93856), totalSgst.ToString(currency),
                    ResourceTable.GetString(93856), totalIgst.ToString(currency),
                    ResourceTable.GetString(93856), totalCess.ToString(currency),
                    ResourceTable.GetString(93856), (totalCgst + totalSgst + totalIgst + totalCess).ToString(currency),
                    ResourceTable.GetString(93848)
                });

                // The footer's last field adds the taxable total to all taxes, matching the
                // per-row grand totals above.
                taxableLines = String.Concat(new string[]
                {
                    taxableLines, ResourceTable.GetString(93743), totalTaxable.ToString(currency),
                    ResourceTable.GetString(93856), totalCgst.ToString(currency),
                    ResourceTable.GetString(93856), totalSgst.ToString(currency),
                    ResourceTable.GetString(93856), totalIgst.ToString(currency),
                    ResourceTable.GetString(93856), totalCess.ToString(currency),
                    ResourceTable.GetString(93856), (totalTaxable + totalCgst + totalSgst + totalIgst + totalCess).ToString(currency),
                    ResourceTable.GetString(93848)
                });

                // The short footer, like its rows, has no total column.
                taxShortLines = String.Concat(new string[]
                {
                    taxShortLines, ResourceTable.GetString(93743), totalCgst.ToString(currency),
                    ResourceTable.GetString(93856), totalSgst.ToString(currency),
                    ResourceTable.GetString(93856), totalIgst.ToString(currency),
                    ResourceTable.GetString(93856), totalCess.ToString(currency),
                    ResourceTable.GetString(93848)
                });
            }

            // Each bank field now carries its prefix followed by one of the tables. Branch gets
            // the full tax table and Branch1 the short one, both followed by a closing resource
            // string.
            sm.BankName = sm.BankName + taxLines;
            sm.A_C_No = sm.A_C_No + taxableLines;
            sm.Branch = sm.Branch + (taxLines + ResourceTable.GetString(93924));
            sm.Branch1 = sm.Branch1 + (taxShortLines + ResourceTable.GetString(93924));
            // The structured rows are kept alongside the text so the printout can use either form.
            sm.TaxSummary = lst_TaxSummary;

            // The HSN table is built only when hasBundles is set; otherwise HSNSummary keeps its
            // default.
            if (hasBundles)
            {
                sm.HSNSummary = ResourceTable.GetString(93896);
                string hsnLines = "";
                List<SalesTaxSummary> lst_HsnSummary = new List<SalesTaxSummary>();

                // Lines without an Item are excluded before reading the HSN code. Each distinct
                // code is paired with every invoice rate, so 2 codes and 3 rates give 6 candidate
                // rows.
                foreach (string hsn in SalesInvoice.Where(find => find.Item != null).Select(s => s.Item.HSN_Code).Distinct())
                {
                    HsnFilter hsnFilter = new HsnFilter();
                    hsnFilter.selectedHSN = hsn;

                    foreach (decimal taxRate in lstTaxPercents)
                    {
                        // The matcher combines the current HSN filter with the current rate; its
                        // predicates select the lines for each sum below.
                        HsnAmountMatcher hsnMatcher = new HsnAmountMatcher();
                        hsnMatcher.Filter = hsnFilter;
                        hsnMatcher.Amount = taxRate;

                        SalesTaxSummary hsnSummary = new SalesTaxSummary();
                        hsnSummary.TAXPer = hsnMatcher.Amount.ToString(currency);

                        hsnSummary.Quantity = SalesInvoice.Where(hsnMatcher.HsnMatchesAllAmounts).Sum(s => s.Quantity);
                        hsnSummary.TaxableValue = SalesInvoice.Where(hsnMatcher.HsnMatchesCreditLimit).Sum(s => s.TotalAmount);
                        hsnSummary.CGSTTaxableValue = SalesInvoice.Where(hsnMatcher.HsnMatchesOpeningBalance).Sum(s => s.TotalAmount);
                        hsnSummary.CGSTValue = SalesInvoice.Where(hsnMatcher.HsnMatchesClosingBalance).Sum(s => s.CGST_SalesTaxAmount) ?? 0;
                        hsnSummary.SGSTTaxableValue = SalesInvoice.Where(hsnMatcher.HsnMatchesTaxValue).Sum(s => s.TotalAmount);
                        hsnSummary.SGSTValue = SalesInvoice.Where(hsnMatcher.HsnMatchesDiscountValue).Sum(s => s.SGST_SalesTaxAmount) ?? 0;
                        hsnSummary.IGSTTaxableValue = SalesInvoice.Where(hsnMatcher.HsnMatchesFreightValue).Sum(s => s.TotalAmount);
                        hsnSummary.IGSTValue = SalesInvoice.Where(hsnMatcher.HsnMatchesRoundOffValue).Sum(s => s.IGST_SalesTaxAmount) ?? 0;
                        hsnSummary.CESSTaxableValue = SalesInvoice.Where(hsnMatcher.HsnMatchesServiceCharge).Sum(s => s.TotalAmount);
                        hsnSummary.CESSValue = SalesInvoice.Where(hsnMatcher.HsnMatchesNetValue).Sum(s => s.CESS_SalesTaxAmount) ?? 0;
                        hsnSummary.ADDLTAXValue = SalesInvoice.Where(hsnMatcher.MatchesSelectedHsn).Sum(s => s.ADDLTAXAmount) ?? 0;

                        // The keep rule is the same as for the rate table: positive taxable value
                        // and some positive tax.
                        if (hsnSummary.TaxableValue > 0)
                        {
                            decimal cgst = hsnSummary.CGSTValue ?? 0;
                            decimal sgst = hsnSummary.SGSTValue ?? 0;
                            decimal igst = hsnSummary.IGSTValue ?? 0;
                            decimal cess = (hsnSummary.CESSValue ?? 0) + (hsnSummary.ADDLTAXValue ?? 0);

                            if (cgst + sgst + igst + (hsnSummary.CESSValue ?? 0) + (hsnSummary.ADDLTAXValue ?? 0) > 0)
                            {
                                // When CGST is positive and equals SGST, the printed rate is
                                // halved. For example, a rate of 18 is shown as 9, the
                                // per-component share.
                                if (hsnSummary.CGSTValue > 0)
                                {
                                    if (hsnSummary.CGSTValue == hsnSummary.SGSTValue)
                                    {
                                        decimal halfRate = hsnMatcher.Amount / 2;
                                        hsnSummary.TAXPer = halfRate.ToString(currency);
                                    }
                                }

                                // The row is stored after any change to its rate text, so the list
                                // and the printed line show the same rate.
                                lst_HsnSummary.Add(hsnSummary);

                                hsnLines = String.Concat(new string[]
                                {
                                    hsnLines, ResourceTable.GetString(94195), hsnMatcher.Filter.selectedHSN,
                                    ResourceTable.GetString(94155), hsnSummary.Quantity.ToString(),
                                    ResourceTable.GetString(94155), hsnSummary.TAXPer,
                                    ResourceTable.GetString(94155), hsnSummary.TaxableValue.ToString(),
                                    ResourceTable.GetString(94155), cgst.ToString(currency),
                                    ResourceTable.GetString(94155), sgst.ToString(currency),
                                    ResourceTable.GetString(94155), igst.ToString(currency),
                                    ResourceTable.GetString(94155), cess.ToString(currency),
                                    ResourceTable.GetString(94155), (cgst + sgst + igst + cess).ToString(currency),
                                    ResourceTable.GetString(93730)
                                });
                            }
                        }
                    }
                }

                // The footer appears only if some HSN row was kept. Its totals come from those
                // rows and open with a different resource string from the rate-table footer.
                if (lst_HsnSummary.Count > 0)
                {
                    decimal hsnTaxable = lst_HsnSummary.Sum(s => s.TaxableValue ?? 0);
                    decimal hsnCgst = lst_HsnSummary.Sum(s => s.CGSTValue ?? 0);
                    decimal hsnSgst = lst_HsnSummary.Sum(s => s.SGSTValue ?? 0);
                    decimal hsnIgst = lst_HsnSummary.Sum(s => s.IGSTValue ?? 0);
                    decimal hsnCess = lst_HsnSummary.Sum(s => (s.CESSValue ?? 0) + (s.ADDLTAXValue ?? 0));

                    hsnLines = String.Concat(new string[]
                    {
                        hsnLines, ResourceTable.GetString(93680), hsnTaxable.ToString(currency),
                        ResourceTable.GetString(93856), hsnCgst.ToString(currency),
                        ResourceTable.GetString(93856), hsnSgst.ToString(currency),
                        ResourceTable.GetString(93856), hsnIgst.ToString(currency),
                        ResourceTable.GetString(93856), hsnCess.ToString(currency),
                        ResourceTable.GetString(93856), (hsnCgst + hsnSgst + hsnIgst + hsnCess).ToString(currency),
                        ResourceTable.GetString(93848)
                    });
                }

                // The HSN table is appended to the heading set when this branch began.
                sm.HSNSummary = sm.HSNSummary + hsnLines;
            }

            // The invoice-level totals come from the kept rate rows. Unlike the printed columns,
            // CESS and additional tax are stored separately here.
            sm.CGSTAmount = lst_TaxSummary.Sum(s => s.CGSTValue ?? 0);
            sm.SGSTAmount = lst_TaxSummary.Sum(s => s.SGSTValue ?? 0);
            sm.IGSTAmount = lst_TaxSummary.Sum(s => s.IGSTValue ?? 0);
            sm.CESSAmount = lst_TaxSummary.Sum(s => s.CESSValue ?? 0);
            sm.AddlTaxAmount = lst_TaxSummary.Sum(s => s.ADDLTAXValue ?? 0);

            // Starts empty so the checks below can use its length to decide when a separator is
            // needed.
            sm.TaxDetails = "";

            // Each tax type is described only when its total is positive and tax information is
            // loaded.
            if (sm.CGSTAmount > 0)
            {
                if (TaxInformationsColl != null && TaxInformationsColl.Count > 0)
                {
                    // The name comes from the first tax-info entry with a positive CGST percent,
                    // or an empty string if there is none. An empty name leaves TaxDetails
                    // unchanged.
                    sm.CGSTName = TaxInformationsColl.Where(s => (s.CGST_Per ?? 0) > 0).Select(s => s.CGST_Name).DefaultIfEmpty("").First();
                    if (!String.IsNullOrEmpty(sm.CGSTName))
                    {
                        sm.TaxDetails = String.Concat(sm.TaxDetails, sm.CGSTName, ResourceTable.GetString(93300), sm.CGSTAmount.ToString(currency));
                    }
                }
            }

            if (sm.SGSTAmount > 0)
            {
                if (TaxInformationsColl != null && TaxInformationsColl.Count > 0)
                {
                    sm.SGSTName = TaxInformationsColl.Where(s => (s.SGST_Per ?? 0) > 0).Select(s => s.SGST_Name).DefaultIfEmpty("").First();
                    if (!String.IsNullOrEmpty(sm.SGSTName))
                    {
                        // SGST adds the separator only once its name is known to be non-empty.
                        if (sm.TaxDetails.Length > 0)
                        {
                            sm.TaxDetails = sm.TaxDetails + ResourceTable.GetString(93306);
                        }
                        sm.TaxDetails = String.Concat(sm.TaxDetails, sm.SGSTName, ResourceTable.GetString(93300), sm.SGSTAmount.ToString(currency));
                    }
                }
            }

            if (sm.IGSTAmount > 0)
            {
                if (TaxInformationsColl != null && TaxInformationsColl.Count > 0)
                {
                    // For IGST, and for CESS below, the separator is added whenever earlier text
                    // exists, before the name is looked up.
                    if (sm.TaxDetails.Length > 0)
                    {
                        sm.TaxDetails = sm.TaxDetails + ResourceTable.GetString(93306);
                    }
                    sm.IGSTName = TaxInformationsColl.Where(s => (s.IGST_Per ?? 0) > 0).Select(s => s.IGST_Name).DefaultIfEmpty("").First();
                    if (!String.IsNullOrEmpty(sm.IGSTName))
                    {
                        sm.TaxDetails = String.Concat(sm.TaxDetails, sm.IGSTName, ResourceTable.GetString(93300), sm.IGSTAmount.ToString(currency));
                    }
                }
            }

            if (sm.CESSAmount > 0)
            {
                if (TaxInformationsColl != null && TaxInformationsColl.Count > 0)
                {
                    if (sm.TaxDetails.Length > 0)
                    {
                        sm.TaxDetails = sm.TaxDetails + ResourceTable.GetString(93306);
                    }
                    sm.CESSName = TaxInformationsColl.Where(s => (s.CESS_Per ?? 0) > 0).Select(s => s.CESS_Name).DefaultIfEmpty("").First();
                    if (!String.IsNullOrEmpty(sm.CESSName))
                    {
                        sm.TaxDetails = String.Concat(sm.TaxDetails, sm.CESSName, ResourceTable.GetString(93300), sm.CESSAmount.ToString(currency));
                    }
                }
            }

            // Seller name and tax number are trimmed before encoding; both must be non-null.
            string sellerName = SessionContext.Current.Company.Name.Trim();
            string sellerTaxNumber = SessionContext.Current.Company.TaxNumber.Trim();
            // The net amount and total tax use a format string taken from the resource table
            // rather than the currency format used elsewhere.
            string invoiceTotal = (SelectedSalesHeader.NetAmount ?? 0).ToString(ResourceTable.GetString(93311));
            // The tax total is the sum of every line's TaxAmount, with nulls skipped. It is not
            // taken from the filtered rate rows.
            string taxTotal = SalesInvoice.Sum(s => s.TaxAmount).GetValueOrDefault().ToString(ResourceTable.GetString(93311));
            // The QR payload is built from the seller, the bill date and the two formatted totals.
            sm.QRCodeData = InvoiceQRCode.Generate(sellerName, sellerTaxNumber, SelectedSalesHeader.Bill_Date, invoiceTotal, taxTotal);

            return sm;
        }
    }
}
