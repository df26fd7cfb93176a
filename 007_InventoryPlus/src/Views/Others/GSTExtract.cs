/*
 * Builds a GST summary for the chosen date range. Rows from the view model's "GST" query each get
 * a tax rate, taxable value and cess, are grouped by state and rate and summed, then go to
 * WriteByFormat with a fixed column list.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using DevExpress.Xpf.Core;
using DevExpress.Xpf.Dialogs;
using DevExpress.XtraReports.UI;
using DevExpress.Data.Filtering;
using DevExpress.Xpf.Printing;
using System.Data;
using Business.Data;
using System.Data.Common;
using NLog;
using InventoryPlus.Reports;

namespace InventoryPlus.Views.Others
{
    /// <summary>
    /// Interaction logic for GSTExtract.xaml
    /// </summary>
    public partial class GSTExtract : ThemedWindow
    {
        private void ExportB2csSection()
        {
            decimal rate = 0;
            decimal taxableValue = 0;
            decimal cess = 0;
            // A null result ends the export with nothing written.
            dynamic res = Vm.GSTExtract(txtFromDate.DateTime, txtToDate.DateTime, "GST");
            if (res == null)
                return;
            List<b2bcsExtract> exData = new List<b2bcsExtract>();
            foreach (dynamic item in res)
            {
                // Reset for every row so values from the previous row never carry over.
                rate = 0;
                taxableValue = 0;
                cess = 0;

                if (item.SGst > 0 || item.CGST > 0)
                {
                    rate = Convert.ToDecimal(item.SGst + item.CGST);
                }
                // IGST overrides the SGST+CGST sum; for example SGst 9 and CGST 9 give 18, but any
                // positive IGST replaces that.
                if (item.IGST > 0)
                {
                    rate = Convert.ToDecimal(item.IGST);
                }
                // ItemRate is a fallback, used only when neither tax split gave a rate.
                if (rate == 0 && item.ItemRate > 0)
                {
                    rate = Convert.ToDecimal(item.ItemRate);
                }
                if (item.CESS > 0)
                {
                    cess = Convert.ToDecimal(item.CESS);
                }
                // Zero or negative amounts leave the taxable value at 0.
                if (item.Amount > 0)
                {
                    taxableValue = Convert.ToDecimal(item.Amount);
                }
                exData.Add(new b2bcsExtract
                {
                    state = item.state,
                    TaxRate = rate,
                    TaxableValue = taxableValue,
                    CessAmount = cess
                });

            }
            List<object> results = new List<object>();
            // One output row per distinct state and rate pair; two rows for one state at rate 18
            // with amounts 100 and 50 give one row with TaxableValue 150.
            foreach (var itmState in exData.Select(s => s.state).Distinct())
            {
                foreach (var itmRate in exData.Where(s => s.state == itmState).Select(s => s.TaxRate).Distinct())
                {
                    var TaxableValue = exData.Where(s => s.TaxRate == itmRate && s.state == itmState).Sum(s => s.TaxableValue);
                    var cessTotal = exData.Where(s => s.TaxRate == itmRate && s.state == itmState).Sum(s => s.CessAmount);
                    results.Add(new { Description = "GST Extract", State = getState(itmState), ItemType = "", Rate = itmRate, TaxableValue = TaxableValue, CESS = cessTotal, HSNType = "" });
                }
            }

            string[] fieldList = new[] { "Description", "State", "ItemType", "Rate", "TaxableValue", "CESS", "HSNType" };
            // The lambda's value order must match fieldList so each value lines up with its column
            // name.
            WriteByFormat("GST", fieldList, results, (dynamic item) => new object[] { item.Description, item.State, item.ItemType, item.Rate, item.TaxableValue, item.CESS, item.HSNType }, null);
        }
    }
}
