/*
 * Builds the B2BUR part of a GST extract: it asks the view model for records between the window's
 * two date fields and, if any result comes back, passes them to WriteByFormat with a fixed header
 * and BuildExportRow.
 */
using DevExpress.Xpf.Core;
using InventoryPlus.ViewModel;
using System;
using System.Collections;
using System.Collections.Generic;
using System.IO;
using System.Windows;

namespace InventoryPlus.Views.Others
{
    public partial class GSTExtract : ThemedWindow
    {
        private  void ExportB2burSection()
        {
            // The result is dynamic, so its type is not checked until the cast in the
            // WriteByFormat call.
            dynamic result = ViewModel2.GSTExtract(txtFromDate.DateTime, txtToDate.DateTime, "B2BUR");
            // On a null result WriteByFormat is never called.
            if (result != null)
            {
                // Fifteen column titles; the third is one title joined from two string literals.
                var header = new[]
                                 {
                                     "Supplier GSTIN",
                                     "Supplier / Party Name",
                                     "Number of invoices advance paid for / invoices" +
                                         " where tax was paid under reverse charge",
                                     "Invoice Date",
                                     "Place Of Supply",
                                     "Integrated Tax Amount",
                                     "Central Tax Amount",
                                     "State/UT Tax Amount",
                                     "Cess Amount",
                                     "Taxable Value",
                                     "Invoice Amount",
                                     "Tax Rate",
                                     "Source File Tax Component Id",
                                     "TaxId",
                                     "InvoiceId"
                                 };
                // The cast throws at run time unless the result is an IEnumerable<object>.
                WriteByFormat("B2BUR", header, (IEnumerable<object>)result, BuildExportRow, null);
            }
        }
    }
}
