/*
 * Builds the B2CL section of the GST export. Rows fetched for the chosen date range are turned,
 * one at a time, into ten-value arrays. These arrays are passed with a ten-label header to
 * WriteByFormat under the name Gst_Extract.
 */
using DevExpress.Mvvm.Native;
using DevExpress.Xpf.Core;
using DevExpress.XtraEditors.DXErrorProvider;
using DevExpress.XtraReports.UI;
using Microsoft.Win32;
using System;
using System.Collections.Generic;

namespace InventoryPlus.Views.Others
{
    /// <summary>
    /// Interaction logic for GSTExtract.xaml
    /// </summary>
    public partial class GSTExtract 
    {
        private void ExportB2clSection()
        {
            // The result is typed dynamic, so each field access below is resolved at run time, and
            // a missing property only fails when that row is converted.
            dynamic dt = Vm.GSTExtract(txtFromDate.DateTime, txtToDate.DateTime, "Gst_Extract");

            // A null result skips the export entirely.
            if (dt != null)
            {
                var Header = new string[]
                {
                            "Sl No",
                            "Date","Doc No",
                            "Vat No",
                            "Party Details",
                            "Taxable Value",
                            "Vat Amount",
                            "Cess Amount",
                            "Tcs Amount",
                            "Gross Value"
                };

                WriteByFormat("Gst_Extract", Header, (IEnumerable<object>)dt, (dynamic item) =>
                {
                    // Each value stays zero unless its source field is present or positive, so
                    // absent amounts are exported as 0.
                    decimal invoiceValue = 0, taxableValue = 0, rate = 0, cessAmount = 0;

                    DateTime date = Convert.ToDateTime(item.Date);

                    if (item.GROSSValue != null)
                        invoiceValue = Convert.ToDecimal(item.GROSSValue);

                    if (item.TaxRate > 0)
                        rate = Convert.ToDecimal(item.TaxRate);

                    // IGSTRate is used only when TaxRate gave nothing; for example, TaxRate 0 and
                    // IGSTRate 18 give a rate of 18.
                    if (rate == 0 && item.IGSTRate > 0)
                        rate = Convert.ToDecimal(item.IGSTRate);

                    if (item.CessAmount > 0)
                        cessAmount = Convert.ToDecimal(item.CessAmount);

                    if (item.TaxableValue > 0)
                        taxableValue = Convert.ToDecimal(item.TaxableValue);

                    // Ten entries keep each row the same length as the header, and the empty
                    // strings fill slots that have no value.
                    return new object[] {
                            DateStringFormatter.Format(SessionState.Current.Company) + item.SlNo,
                            date.ToShortDateString(),
                            invoiceValue,
                            GetPlaceOfSupply(item.VatNo),
                            "",
                            rate,
                            taxableValue,
                            cessAmount,
                            "",
                            "",
                    };
                }, null);
            }
        }
	}
}
