/*
 * Builds the tax-summary part of a printable purchase document as a new SalesMaster that carries
 * company info, the user name and a watermark, plus rate-wise and, for one purchase type, HSN-wise
 * tax breakdowns. Rates are gathered from every tax percent on the purchase lines. Each rate gets
 * one SalesTaxSummary row built from the lines, and rows with no tax are dropped. The kept rows
 * are turned into text using resource-table delimiters and closed by a totals row. Per-type totals
 * then drive a short "name amount" text whose names come from TaxInformationsColl. The HSN pass
 * reuses the merged rate list and writes to the shared purchase lines by attaching their Item
 * records.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using Business.Data;
using Common.Utilities;
using DevExpress.Mvvm;
using InventoryPlus.GeneralSettings;
using InventoryPlus.Library;

namespace InventoryPlus.ViewModel
{
    public partial class PurchaseViewModel : BindableBase
    {
        /// <summary>
        /// Reads PurchaseInvoice, TaxInformationsColl, PurchaseType and companyInfo from the view
        /// model and returns a fresh SalesMaster. Outside that object, the only state it changes is
        /// the Item property of the purchase lines, in the HSN branch. With no purchase lines the
        /// rate list is empty, so every text ends up as its header plus any closing string.
        /// </summary>
        private SalesMaster BuildTaxReport()
        {
            // The two texts differ only in that the long form carries a per-row and grand
            // tax-total column. Both are appended to the header texts near the end of the method.
            string longTaxText = "", shortTaxText = "";
            List<SalesTaxSummary> taxSummaries = new List<SalesTaxSummary>();

            // The headers are stored first because the row text is appended to them after the
            // loops rather than replacing them.
            SalesMaster salesMaster = new SalesMaster();
            salesMaster.WaterMark = PropertySettings.Instance.WaterMarkOriginal;
            salesMaster.UserName = Utility.Instance.CurrentIdentity.Name;
            salesMaster.TaxSummaryText = ResourceTable.GetString(167898);
            salesMaster.TaxSummaryPrintText = ResourceTable.GetString(94528);
            salesMaster.TaxSummaryShortText = ResourceTable.GetString(94437);
            salesMaster.CompanyInfo = companyInfo;

            // These delimiters wrap each rate row (open, separators, close) and the totals row.
            // They come from the resource table and are used as they are.
            string rateOpen = ResourceTable.GetString(167574);
            string separator = ResourceTable.GetString(167662);
            string rateClose = ResourceTable.GetString(167621);
            string totalOpen = ResourceTable.GetString(167634);
            string totalSeparator = ResourceTable.GetString(167243);
            string totalClose = ResourceTable.GetString(167299);

            // A null percent is listed as 0, but the later "== rate" filters compare the nullable
            // field, and null == 0 is false. So lines with a null rate never count toward the 0
            // row or any other row.
            var taxRates = PurchaseInvoice.Select(s => s.Purchase_invoice_GST_percent ?? 0).Distinct().OrderBy(s => s).ToList();
            var distinctSTwise = PurchaseInvoice.Select(s => s.Purchase_invoice_ST_percent ?? 0).Distinct().OrderBy(s => s).ToList();
            var distinctCESSwise = PurchaseInvoice.Select(s => s.Cess_percent ?? 0).Distinct().OrderBy(s => s).ToList();
            var distinctIGSTwise = PurchaseInvoice.Select(s => s.Purchase_invoice_igst_percent ?? 0).Distinct().OrderBy(s => s).ToList();
            var distinctAdditionalCESSwise = PurchaseInvoice.Select(s => s.Additional_Cess_percent ?? 0).Distinct().OrderBy(s => s).ToList();

            // All five per-type rate lists are merged, so one rate list drives every tax column.
            taxRates.AddRange(distinctSTwise);
            taxRates.AddRange(distinctCESSwise);
            taxRates.AddRange(distinctIGSTwise);
            taxRates.AddRange(distinctAdditionalCESSwise);
            // Sorting before Distinct keeps the list ascending, because Distinct keeps first
            // occurrences in order. For example, GST {5, 12}, ST {0} and IGST {12} become [0, 5,
            // 12]. A rate used by only one tax type is still tried against every type, which gives
            // zero amounts for the others.
            taxRates = taxRates.OrderBy(s => s).Distinct().ToList();

            foreach (var rate in taxRates)
            {
                SalesTaxSummary rateSummary = new SalesTaxSummary();
                // The rate label is formatted with the same Utility.Currency format as the
                // amounts.
                rateSummary.SalesTaxSummaryRate = rate.ToString(Utility.Currency);
                // Taxable and net totals follow the GST percent only. A line counts here only when
                // its GST percent equals this rate, whatever its IGST or ST percent is.
                rateSummary.TaxableValueAmount = PurchaseInvoice.Where(s => s.Purchase_invoice_GST_percent == rate).Sum(s => s.Purchase_invoice_taxable_value);
                rateSummary.NetAmount = PurchaseInvoice.Where(s => s.Purchase_invoice_GST_percent == rate).Sum(s => s.Purchase_invoice_total);

                // Each type's taxable base is the taxable value plus the line's cess value when
                // the price is not tax-inclusive. For example, taxable 100 with cess value 5 gives
                // 105 on an exclusive line and 100 on an inclusive one. The filter changes for
                // each type, so one line can add to different rows for its VAT, ST, IGST and cess
                // bases.
                rateSummary.VATTaxableAmount = PurchaseInvoice.Where(s => s.Purchase_invoice_GST_percent == rate).Sum(s => (s.Purchase_invoice_taxable_value ?? 0) + (s.Is_Purchase_invoice_inclusive_flag ? 0 : s.Purchase_invoice_cess_value));
                rateSummary.VATAmount = PurchaseInvoice.Where(s => s.Purchase_invoice_GST_percent == rate).Sum(s => s.Purchase_invoice_GST_total) ?? 0;
                rateSummary.ServiceTaxTaxableAmount = PurchaseInvoice.Where(s => s.Purchase_invoice_ST_percent == rate).Sum(s => (s.Purchase_invoice_taxable_value ?? 0) + (s.Is_Purchase_invoice_inclusive_flag ? 0 : s.Purchase_invoice_cess_value));
                rateSummary.ServiceTaxAmount = PurchaseInvoice.Where(s => s.Purchase_invoice_ST_percent == rate).Sum(s => s.Purchase_invoice_ST_total) ?? 0;
                rateSummary.IGSTTaxableAmount = PurchaseInvoice.Where(s => s.Purchase_invoice_igst_percent == rate).Sum(s => (s.Purchase_invoice_taxable_value ?? 0) + (s.Is_Purchase_invoice_inclusive_flag ? 0 : s.Purchase_invoice_cess_value));
                rateSummary.IGSTAmount = PurchaseInvoice.Where(s => s.Purchase_invoice_igst_percent == rate).Sum(s => s.Purchase_invoice_IGST_total) ?? 0;
                rateSummary.CessTaxableAmount = PurchaseInvoice.Where(s => s.Cess_percent == rate).Sum(s => (s.Purchase_invoice_taxable_value ?? 0) + (s.Is_Purchase_invoice_inclusive_flag ? 0 : s.Purchase_invoice_cess_value));
                rateSummary.CessAmount = PurchaseInvoice.Where(s => s.Cess_percent == rate).Sum(s => s.Cess_Amount) ?? 0;
                // Additional cess gets no taxable base here, only its amount.
                rateSummary.AdditionalCessAmount = PurchaseInvoice.Where(s => s.Additional_Cess_percent == rate).Sum(s => s.Additional_Cess_Amount) ?? 0;

                // TotalAmountSummary and the Txbl figures below are derived by SalesTaxSummary
                // from the values set above. A null TotalAmountSummary compares as false and skips
                // the row.
                if (rateSummary.TotalAmountSummary > 0)
                {
                    decimal vatAmount = rateSummary.TxblVatAmountSummary ?? 0;
                    decimal stAmount = rateSummary.TxblServiceTaxAmountSummary ?? 0;
                    decimal igstAmount = rateSummary.TxblIGSTAmountSummary ?? 0;
                    // Cess and additional cess share one column in the text, while SalesMaster
                    // keeps them apart further down.
                    decimal cessAmount = (rateSummary.TxblCessAmountSummary ?? 0) + (rateSummary.TxblAdditionalCessAmountSummary ?? 0);
                    var rowTax = vatAmount + stAmount + igstAmount + cessAmount;
                    // A rate whose lines have taxable value but no tax, such as 0%, fails here and
                    // gets neither a row nor a text entry.
                    if (rowTax > 0)
                    {
                        taxSummaries.Add(rateSummary);
                        longTaxText = string.Concat(new[]
                        {
                            longTaxText, rateOpen, rateSummary.SalesTaxSummaryRate,
                            separator, vatAmount.ToString(Utility.Currency),
                            separator, stAmount.ToString(Utility.Currency),
                            separator, igstAmount.ToString(Utility.Currency),
                            separator, cessAmount.ToString(Utility.Currency),
                            separator, rowTax.ToString(Utility.Currency),
                            rateClose
                        });
                        shortTaxText = string.Concat(new[]
                        {
                            shortTaxText, rateOpen, rateSummary.SalesTaxSummaryRate,
                            separator, vatAmount.ToString(Utility.Currency),
                            separator, stAmount.ToString(Utility.Currency),
                            separator, igstAmount.ToString(Utility.Currency),
                            separator, cessAmount.ToString(Utility.Currency),
                            rateClose
                        });
                    }
                }
            }

            // The totals row is written only when at least one row was kept, so a purchase without
            // tax leaves both row texts empty.
            if (taxSummaries.Count > 0)
            {
                // The totals are summed from the kept rows, so they match the printed rows exactly
                // rather than re-reading the purchase lines.
                decimal vatTotal = taxSummaries.Sum(s => s.TxblVatAmountSummary ?? 0);
                decimal stTotal = taxSummaries.Sum(s => s.TxblServiceTaxAmountSummary ?? 0);
                decimal igstTotal = taxSummaries.Sum(s => s.TxblIGSTAmountSummary ?? 0);
                decimal cessTotal = taxSummaries.Sum(s => (s.TxblCessAmountSummary ?? 0) + (s.TxblAdditionalCessAmountSummary ?? 0));
                decimal taxTotal = vatTotal + stTotal + igstTotal + cessTotal;

                longTaxText = string.Concat(new[]
                {
                    longTaxText, totalOpen, vatTotal.ToString(Utility.Currency),
                    totalSeparator, stTotal.ToString(Utility.Currency),
                    totalSeparator, igstTotal.ToString(Utility.Currency),
                    totalSeparator, cessTotal.ToString(Utility.Currency),
                    totalSeparator, taxTotal.ToString(Utility.Currency),
                    totalClose
                });
                shortTaxText = string.Concat(new[]
                {
                    shortTaxText, totalOpen, vatTotal.ToString(Utility.Currency),
                    totalSeparator, stTotal.ToString(Utility.Currency),
                    totalSeparator, igstTotal.ToString(Utility.Currency),
                    totalSeparator, cessTotal.ToString(Utility.Currency),
                    totalClose
                });
            }

            // The rows follow the headers set at the start. The print and short forms also get the
            // same closing resource string, and the on-screen text does not.
            salesMaster.TaxSummaryText = salesMaster.TaxSummaryText + (longTaxText + "");
            salesMaster.TaxSummaryPrintText = salesMaster.TaxSummaryPrintText + (longTaxText + ResourceTable.GetString(167311));
            salesMaster.TaxSummaryShortText = salesMaster.TaxSummaryShortText + (shortTaxText + ResourceTable.GetString(167311));
            salesMaster.SetTaxSummary(taxSummaries);

            // The per-type totals come again from the same kept rows, with cess and additional
            // cess apart. They decide which entries the tax-information text gets below.
            salesMaster.TotalAmountSummaryVAT = taxSummaries.Sum(s => s.TxblVatAmountSummary ?? 0);
            salesMaster.TotalAmountSummaryST = taxSummaries.Sum(s => s.TxblServiceTaxAmountSummary ?? 0);
            salesMaster.TotalAmountSummaryIGST = taxSummaries.Sum(s => s.TxblIGSTAmountSummary ?? 0);
            salesMaster.TotalAmountSummaryCess = taxSummaries.Sum(s => s.TxblCessAmountSummary ?? 0);
            salesMaster.TotalAmountSummaryAdditionalCess = taxSummaries.Sum(s => s.TxblAdditionalCessAmountSummary ?? 0);

            string amountSeparator = ResourceTable.GetString(167411);
            string lineSeparator = ResourceTable.GetString(167409);

            // The text is reset to empty so the Length checks below see only what this method
            // appends.
            salesMaster.SetTaxInformationsText("");

            // Each tax type adds "name, amountSeparator, amount" only when its total is positive
            // and TaxInformationsColl has entries. Additional cess is not part of this text.
            if (salesMaster.TotalAmountSummaryVAT > 0)
            {
                if (TaxInformationsColl != null && TaxInformationsColl.Count > 0)
                {
                    // The name comes from the first tax-information entry with a positive VAT
                    // percent. With no such entry DefaultIfEmpty gives "", which is stored as the
                    // VAT type and leaves the entry out of the text.
                    salesMaster.SetTaxTypeVAT(TaxInformationsColl.Where(s => (s.Vat_percent ?? 0) > 0).Select(s => s.Vat_name).DefaultIfEmpty("").First());
                    if (!salesMaster.GetTaxTypeVAT().IsNullOrEmpty())
                    {
                        salesMaster.SetTaxInformationsText(salesMaster.GetTaxInformationsText() + salesMaster.GetTaxTypeVAT() + amountSeparator + salesMaster.TotalAmountSummaryVAT.ToString(Utility.Currency));
                    }
                }
            }

            if (salesMaster.TotalAmountSummaryST > 0)
            {
                if (TaxInformationsColl != null && TaxInformationsColl.Count > 0)
                {
                    salesMaster.SetTaxTypeST(TaxInformationsColl.Where(s => (s.ST_percent ?? 0) > 0).Select(s => s.ST_name).DefaultIfEmpty("").First());
                    if (!salesMaster.GetTaxTypeST().IsNullOrEmpty())
                    {
                        // The line separator goes in only when an earlier entry exists, so a
                        // purchase with ST but no VAT starts with the ST entry.
                        if (salesMaster.GetTaxInformationsText().Length > 0)
                        {
                            salesMaster.SetTaxInformationsText(salesMaster.GetTaxInformationsText() + lineSeparator);
                        }
                        salesMaster.SetTaxInformationsText(salesMaster.GetTaxInformationsText() + salesMaster.GetTaxTypeST() + amountSeparator + salesMaster.TotalAmountSummaryST.ToString(Utility.Currency));
                    }
                }
            }

            if (salesMaster.TotalAmountSummaryIGST > 0)
            {
                if (TaxInformationsColl != null && TaxInformationsColl.Count > 0)
                {
                    if (salesMaster.GetTaxInformationsText().Length > 0)
                    {
                        salesMaster.SetTaxInformationsText(salesMaster.GetTaxInformationsText() + lineSeparator);
                    }
                    // The IGST name is looked up the same way as VAT, from the first entry with a
                    // positive IGST percent.
                    salesMaster.SetTaxTypeIGST(TaxInformationsColl.Where(s => (s.IGST_percent ?? 0) > 0).Select(s => s.IGST_name).DefaultIfEmpty("").First());
                    if (!salesMaster.GetTaxTypeIGST().IsNullOrEmpty())
                    {
                        salesMaster.SetTaxInformationsText(salesMaster.GetTaxInformationsText() + salesMaster.GetTaxTypeIGST() + amountSeparator + salesMaster.TotalAmountSummaryIGST.ToString(Utility.Currency));
                    }
                }
            }

            if (salesMaster.TotalAmountSummaryCess > 0)
            {
                if (TaxInformationsColl != null && TaxInformationsColl.Count > 0)
                {
                    if (salesMaster.GetTaxInformationsText().Length > 0)
                    {
                        salesMaster.SetTaxInformationsText(salesMaster.GetTaxInformationsText() + lineSeparator);
                    }
                    // The cess name comes from the first entry with a positive cess percent.
                    salesMaster.SetTaxTypeCess(TaxInformationsColl.Where(s => (s.Cess_percent ?? 0) > 0).Select(s => s.Cess_name).DefaultIfEmpty("").First());
                    if (!salesMaster.GetTaxTypeCess().IsNullOrEmpty())
                    {
                        salesMaster.SetTaxInformationsText(salesMaster.GetTaxInformationsText() + salesMaster.GetTaxTypeCess() + amountSeparator + salesMaster.TotalAmountSummaryCess.ToString(Utility.Currency));
                    }
                }
            }

            // The HSN-wise breakdown is built only when PurchaseType matches this resource string,
            // ignoring case. Otherwise this method never sets the HSN text.
            if (PurchaseType.IsEqualIgnoreCase(ResourceTable.GetString(167414)))
            {
                salesMaster.SetHsnTaxInformationsText(ResourceTable.GetString(167412));
                string hsnwise = "";
                List<SalesTaxSummary> taxSummariesHsn = new List<SalesTaxSummary>();

                // Items for all distinct item ids on the lines are fetched in a single call.
                IEnumerable<Items> itemColl = RepositoryServiceRouter.Instance.GetItemByIds(PurchaseInvoice.Select(s => s.Item_id).Distinct());
                if (itemColl != null && itemColl.Count() > 0)
                {
                    // The matching Item is attached to each line, or null when none matches. The
                    // lines belong to the view model, so these links remain after the method
                    // returns. If nothing is fetched, the lines keep whatever Item they already
                    // had.
                    PurchaseInvoice.ForEach(s => s.Item = itemColl.Where(i => i.Item_id == s.Item_id).FirstOrDefault());
                }

                // Lines without an Item are left out of every HSN row. Lines whose HSN code is
                // null form one group of their own, since null equals null in the filter below.
                var distinctHSN = PurchaseInvoice.Where(find => find.Item != null).Select(s => s.Item.HSN_Code).Distinct();
                foreach (var hsn in distinctHSN)
                {
                    // The predicate is built once per HSN code and reused by every filter in the
                    // rate loop.
                    Func<Purchase_invoice, bool> isHsn = s => s.Item != null && s.Item.HSN_Code == hsn;

                    // The merged rate list from the rate-wise pass is reused, so each HSN code is
                    // crossed with every rate and only combinations that carry tax are kept.
                    foreach (var rate in taxRates)
                    {
                        SalesTaxSummary rateSummary = new SalesTaxSummary();
                        rateSummary.SalesTaxSummaryRate = rate.ToString(Utility.Currency);

                        rateSummary.NetAmount = PurchaseInvoice.Where(s => isHsn(s) && s.Purchase_invoice_GST_percent == rate).Sum(s => s.Purchase_invoice_total);
                        // Unlike the rate-wise pass, the taxable bases here are the plain taxable
                        // value without the cess value. So for exclusive lines with cess, HSN
                        // figures can differ from the rate-wise rows.
                        rateSummary.TaxableValueAmount = PurchaseInvoice.Where(s => isHsn(s) && s.Purchase_invoice_GST_percent == rate).Sum(s => s.Purchase_invoice_taxable_value ?? 0);
                        rateSummary.VATTaxableAmount = PurchaseInvoice.Where(s => isHsn(s) && s.Purchase_invoice_GST_percent == rate).Sum(s => s.Purchase_invoice_taxable_value ?? 0);
                        rateSummary.VATAmount = PurchaseInvoice.Where(s => isHsn(s) && s.Purchase_invoice_GST_percent == rate).Sum(s => s.Purchase_invoice_GST_total) ?? 0;
                        rateSummary.ServiceTaxTaxableAmount = PurchaseInvoice.Where(s => isHsn(s) && s.Purchase_invoice_ST_percent == rate).Sum(s => s.Purchase_invoice_taxable_value ?? 0);
                        rateSummary.ServiceTaxAmount = PurchaseInvoice.Where(s => isHsn(s) && s.Purchase_invoice_ST_percent == rate).Sum(s => s.Purchase_invoice_ST_total) ?? 0;
                        rateSummary.IGSTTaxableAmount = PurchaseInvoice.Where(s => isHsn(s) && s.Purchase_invoice_igst_percent == rate).Sum(s => s.Purchase_invoice_taxable_value ?? 0);
                        rateSummary.IGSTAmount = PurchaseInvoice.Where(s => isHsn(s) && s.Purchase_invoice_igst_percent == rate).Sum(s => s.Purchase_invoice_IGST_total) ?? 0;
                        rateSummary.CessTaxableAmount = PurchaseInvoice.Where(s => isHsn(s) && s.Cess_percent == rate).Sum(s => s.Purchase_invoice_taxable_value ?? 0);
                        rateSummary.CessAmount = PurchaseInvoice.Where(s => isHsn(s) && s.Cess_percent == rate).Sum(s => s.Cess_Amount) ?? 0;
                        rateSummary.AdditionalCessAmount = PurchaseInvoice.Where(s => isHsn(s) && s.Additional_Cess_percent == rate).Sum(s => s.Additional_Cess_Amount) ?? 0;

                        if (rateSummary.TotalAmountSummary > 0)
                        {
                            decimal vatAmount = rateSummary.TxblVatAmountSummary ?? 0;
                            decimal stAmount = rateSummary.TxblServiceTaxAmountSummary ?? 0;
                            decimal igstAmount = rateSummary.TxblIGSTAmountSummary ?? 0;
                            decimal cessAmount = (rateSummary.TxblCessAmountSummary ?? 0) + (rateSummary.TxblAdditionalCessAmountSummary ?? 0);
                            var rowTax = vatAmount + stAmount + igstAmount + cessAmount;
                            if (rowTax > 0)
                            {
                                // When VAT and ST tax are positive and equal, the label shows the
                                // combined rate. For example, rate 9 with VAT 45 and ST 45 is
                                // labelled 18. Only the label changes; the amounts and the rate
                                // used for filtering stay as they were.
                                if (rateSummary.TxblVatAmountSummary > 0 && rateSummary.TxblVatAmountSummary == rateSummary.TxblServiceTaxAmountSummary)
                                {
                                    rateSummary.SalesTaxSummaryRate = (rate * 2).ToString(Utility.Currency);
                                }

                                taxSummariesHsn.Add(rateSummary);
                                // The net and taxable amounts use default ToString formatting,
                                // unlike the tax columns, which use Utility.Currency.
                                hsnwise = string.Concat(new[]
                                {
                                    hsnwise, rateOpen, hsn,
                                    separator, rateSummary.NetAmount.ToString(),
                                    separator, rateSummary.SalesTaxSummaryRate,
                                    separator, rateSummary.TotalAmountSummary.ToString(),
                                    separator, vatAmount.ToString(Utility.Currency),
                                    separator, stAmount.ToString(Utility.Currency),
                                    separator, igstAmount.ToString(Utility.Currency),
                                    separator, cessAmount.ToString(Utility.Currency),
                                    separator, rowTax.ToString(Utility.Currency),
                                    rateClose
                                });
                            }
                        }
                    }
                }

                if (taxSummariesHsn.Count > 0)
                {
                    // The taxable total sums TotalAmountSummary over the kept HSN rows. This
                    // totals row opens with its own resource string instead of totalOpen.
                    decimal taxableTotal = taxSummariesHsn.Sum(s => s.TotalAmountSummary ?? 0);
                    decimal vatTotal = taxSummariesHsn.Sum(s => s.TxblVatAmountSummary ?? 0);
                    decimal stTotal = taxSummariesHsn.Sum(s => s.TxblServiceTaxAmountSummary ?? 0);
                    decimal igstTotal = taxSummariesHsn.Sum(s => s.TxblIGSTAmountSummary ?? 0);
                    decimal cessTotal = taxSummariesHsn.Sum(s => (s.TxblCessAmountSummary ?? 0) + (s.TxblAdditionalCessAmountSummary ?? 0));
                    decimal taxTotal = vatTotal + stTotal + igstTotal + cessTotal;

                    hsnwise = string.Concat(new[]
                    {
                        hsnwise, ResourceTable.GetString(167068), taxableTotal.ToString(Utility.Currency),
                        totalSeparator, vatTotal.ToString(Utility.Currency),
                        totalSeparator, stTotal.ToString(Utility.Currency),
                        totalSeparator, igstTotal.ToString(Utility.Currency),
                        totalSeparator, cessTotal.ToString(Utility.Currency),
                        totalSeparator, taxTotal.ToString(Utility.Currency),
                        totalClose
                    });
                }

                // The HSN rows and totals are appended after the header set at the start of this
                // branch.
                salesMaster.SetHsnTaxInformationsText(salesMaster.GetHsnTaxInformationsText() + (hsnwise + ""));
            }

            // The caller receives the summaries, texts and totals. Only the tax-type names that
            // were looked up are set; the rest are left untouched.
            return salesMaster;
        }
    }
}
