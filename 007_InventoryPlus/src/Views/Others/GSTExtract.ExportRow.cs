/*
 * Turns one dynamic sales record into a 23-slot export row, choosing the taxable value by a fixed
 * precedence and leaving unassigned slots null.
 */
using System;
using DevExpress.Xpf.Core;

namespace InventoryPlus.Views.Others
{
    public partial class GSTExtract : ThemedWindow
	{
        private object[] BuildExportRow(dynamic item)
        {
            decimal grossSalesValue = 0, totalSalesTax = 0, taxableSalesValue = 0, cessAmount = 0;
            var reverseCharge = "N";
            DateTime documentDate = Convert.ToDateTime(item.Date);

            if (item.Sales != null)
            {
                grossSalesValue = Convert.ToDecimal(item.Sales);
            }

            // Precedence for taxable value: AssessableValue plus TaxAdjustment first, then any
            // positive TaxableAmount replaces it, so 100 + 5 gives 105 but a TaxableAmount of 90
            // yields 90.
            if (item.AssessableValue > 0 || item.TaxAdjustment > 0)
            {
                taxableSalesValue = Convert.ToDecimal(item.AssessableValue + item.TaxAdjustment);
            }

            if (item.TaxableAmount > 0)
            {
                taxableSalesValue = Convert.ToDecimal(item.TaxableAmount);
            }

            // NetAmount is only a fallback when neither earlier source gave a non-zero value.
            if (taxableSalesValue == 0 && item.NetAmount > 0)
            {
                taxableSalesValue = Convert.ToDecimal(item.NetAmount);
            }

            if (item.Cess > 0)
            {
                cessAmount = Convert.ToDecimal(item.Cess);
            }

            // Comparing with true keeps "N" when the flag is false or null.
            if (item.ReverseCharge == true)
            {
                reverseCharge = "Y";
            }

            if (item.TaxAmount > 0)
            {
                totalSalesTax = Convert.ToDecimal(item.TaxAmount);
            }

            // Slots 2, 3, 5 and 17 to 20 are never assigned and stay null.
            var row = new object[23];
            row[0] = item.GSTNo;
            row[1] = item.PartyName;
            row[4] = DateStringFormatter.Format(SessionState.Current.Company) + item.DocNumber;
            // Uses the current culture's abbreviated month name and a two-digit year.
            row[7] = documentDate.ToString("dd-MMM-yy");
            row[8] = grossSalesValue;
            row[9] = GetStateName(item.GSTState);
            row[10] = reverseCharge;
            row[11] = "";
            row[12] = "Online";
            row[13] = "";
            row[14] = taxableSalesValue;
            row[15] = totalSalesTax;
            row[16] = cessAmount;
            row[6] = item.Branch;
            row[21] = item.CompanyGSTNo;
            row[22] = item.CompanyGSTCode;
            return row;
        }
    }
}
