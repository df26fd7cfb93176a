/*
 * Exports the GST extract for the dates in the window's from and to fields. Rows come back dynamic
 * from Vm.GSTExtract, and rows with a null or empty GSTName are dropped. The rest go to
 * WriteByFormat with a converter that turns each row into an eleven-value object array.
 */
using System;
using System.Collections.Generic;
using System.Data;
using System.Linq;
using System.Windows;
using System.Windows.Controls;
using DevExpress.Xpf.Core;
using System.Collections;
using DevExpress.Utils;
using DevExpress.XtraPrinting;
using DevExpress.XtraPrinting.Preview;
using DevExpress.Xpf.Dialogs;
using DevExpress.Xpf.Editors;
using DevExpress.Xpf.Editors.Popups;
using DevExpress.Xpf.LayoutControl;
using DevExpress.Xpo;
using InventoryPlus.Models;
using Common;
using System.ServiceModel.Security.Tokens;
using DevExpress.XtraReports.UI;
using static System.Windows.Forms.VisualStyles.VisualStyleElement.TrackBar;
using DevExpress.Xpf.Grid;

namespace InventoryPlus.Views.Others
{
    /// <summary>
    /// Interaction logic for GSTExtract.xaml
    /// </summary>
    public partial class GSTExtract : ThemedWindow
    {
        private void ExportHsnB2cSection()
        {
            // Eleven strings, one for each of the eleven values every converted row returns. They
            // go to WriteByFormat as they stand.
            string[] strArray = new string[11]
      {
        "IGST16",
        "IGST16+IGST18",
        "IGST18",
        "IGST26+IGST28",
        "IGST28",
        "IGST3+IGST5",
        "IGST40",
        "IGST5+IGST6+IGST18",
        "IGST5+IGST8",
        "IGST6+IGST9",
        "IGST9"
      };
            dynamic data = Vm.GSTExtract(ControlReader.GetValue(this.txtFromDate), ControlReader.GetValue(this.txtToDate), "root");
            if (data != null)
            {
                // A null GSTName is treated as an empty string, so those rows are filtered out
                // too.
                var filter = ((IEnumerable<dynamic>)data).Where(item =>
                {
                    string gstName = item.GSTName != null ? Convert.ToString(item.GSTName) : "";
                    return gstName.Length > 0;
                });
                WriteByFormat("GST Extract", strArray, filter, (dynamic item) =>
                {
                    var InputTax = 0.0m;
                    var TaxValue = 0.0m;
                    var GSTName = "";
                    var Total = 0.0m;
                    var OutputTax = 0.0m;
                    var OriginalTotal = 0.0m;

                    if (item.GSTName != null) GSTName = Convert.ToString(item.GSTName);
                    // Each amount is taken only when it is greater than zero. Otherwise it stays
                    // at zero.
                    if (item.InputTax > 0) InputTax = Convert.ToDecimal(item.InputTax);
                    // TaxValue is chosen in order of precedence. A positive DiffTaxAMT overrides
                    // the InputTaxAMT+OutputTaxAMT sum. DiffTax is used only if TaxValue is still
                    // zero. For example, 10 and 5 with DiffTaxAMT 0 gives 15.
                    if (item.InputTaxAMT > 0 || item.OutputTaxAMT > 0) TaxValue = Convert.ToDecimal(item.InputTaxAMT + item.OutputTaxAMT);
                    if (item.DiffTaxAMT > 0) TaxValue = Convert.ToDecimal(item.DiffTaxAMT);
                    if (TaxValue == 0 && item.DiffTax > 0) TaxValue = Convert.ToDecimal(item.DiffTax);
                    if (item.OutputTax > 0) OutputTax = Convert.ToDecimal(item.OutputTax);
                    if (item.IGSToutput > 0) Total = Convert.ToDecimal(item.IGSToutput);

                    OriginalTotal = Total;
                    // Unless CGSToutput equals "Q5", both totals are negated. OriginalTotal keeps
                    // this signed value from before the adjustment below.
                    if (item.CGSToutput != "Q5")
                    {
                        Total = Total * -1;
                        OriginalTotal = OriginalTotal * -1;
                    }

                    decimal CGSTInput = item.CGSTInput != null ? Convert.ToDecimal(item.CGSTInput) : 0;
                    decimal SGSTInput = item.SGSTInput != null ? Convert.ToDecimal(item.SGSTInput) : 0;
                    decimal IGSTInput = item.IGSTInput != null ? Convert.ToDecimal(item.IGSTInput) : 0;

                    // For example, Total -100, CGSTInput 10, SGSTInput 4, IGSTInput 2 and
                    // OutputTax 1 give an inner value of 3, so Total becomes -103.00.
                    Total = Math.Round(Total - (CGSTInput - SGSTInput - IGSTInput - OutputTax), 2);

                    // An empty or null SGSToutput is shown as "*". The three input columns are
                    // passed raw, not as the converted decimals.
                    return new object[] { GSTName, item.GSTPercent, GetDisplayValue(string.IsNullOrEmpty(item.SGSToutput) ? "*" : item.SGSToutput), InputTax, Total, OriginalTotal,
          item.CGSTInput, item.SGSTInput, item.IGSTInput, OutputTax, TaxValue };
                }, new int[1]);
            }
        }
    }
}
