/*
 * Handles cell edits in the purchase grid, recalculating line amounts and document totals
 * according to which column changed. OnGridCellValueChanged branches on the edited column's field
 * name, working on the edited Purchase_invoice row and on totals held by Vm. When the rate of a
 * line that already has an item changes, it also calls EditItemAttributes, which may open an
 * attributes dialog and store the generated batch number on the line.
 */
using System;
using System.Data;
using System.Windows;
using System.Windows.Controls;
using System.Collections.Generic;
using System.Windows.Markup;
using DevExpress.Xpf.Grid;
using Business.Data;
using InventoryPlus.ViewModel;
using DevExpress.Xpf.Core.Native;
using Microsoft.Win32;
using System.Windows.Threading;
using System.Windows.Controls.Primitives;
using InventoryPlus.Service;
using InventoryPlus.Library;
using DevExpress.Xpf.Dialogs;
using DevExpress.XtraReports.UI;
using DevExpress.Xpf.Printing;
using NLog;
using System.Dynamic;
using System.Windows.Media.Effects;

namespace InventoryPlus.Views
{
    /// <summary>
    /// Interaction logic for Purchase.xaml
    /// </summary>
    public partial class Purchase : Page
    {
        private void OnGridCellValueChanged(object sender, DevExpress.Xpf.Grid.CellValueChangedEventArgs e)
        {
            Business.Data.Purchase_invoice selectedInvoice = e.Row as Business.Data.Purchase_invoice;
            if (selectedInvoice == null)
                return;

            FindGridColumn(grdPurchase.CurrentColumn.FieldName);

            if (e.Column.FieldName == "Purchase_Rate")
            {
                e.Handled = true;
                // Comparing string forms means re-entering the same rate does nothing, and ItemId
                // > 0 limits this to lines with an item chosen.
                if (selectedInvoice.ItemId > 0
                            && Convert.ToString(e.Value) != Convert.ToString(e.OldValue))
                {
                    FindItemForInvoice(selectedInvoice);
                    UpdateNetAmount(selectedInvoice);
                    EditItemAttributes(selectedInvoice);
                }
            }

            // Purchase_Rate is also in this list, so a rate change recalculates the net amount a
            // second time after the item steps above.
            if ((e.Column.FieldName == "Pcs_Per_Carton")
                        || ((e.Column.FieldName == "Crt_Qty")
                        || ((e.Column.FieldName == "Pieces_Qty")
                        || ((e.Column.FieldName == "Total_Pieces")
                        || ((e.Column.FieldName == "Spl_Disc_Rate")
                        || ((e.Column.FieldName == "Own_Dis_Rate")
                        || ((e.Column.FieldName == "Tax_Per")
                        || ((e.Column.FieldName == "FinalTotal")
                        || (e.Column.FieldName == "Purchase_Rate")))))))))
            {
                UpdateNetAmount(selectedInvoice);

                // Gross_Dis_Amount is Spl_Disc_Rate minus Spl_Disc_Rate divided by a divisor; for
                // example, Spl_Disc_Rate 10 with Pieces_Qty 4 gives 10 - 2.5 = 7.5. Each branch
                // checks its divisor for zero first, and if both Pieces_Qty and Vm.ProfitOnLC are
                // zero, Gross_Dis_Amount keeps its old value.
                if (selectedInvoice.Pieces_Qty != 0)
                {
                    selectedInvoice.Gross_Dis_Amount = selectedInvoice.Spl_Disc_Rate - (selectedInvoice.Spl_Disc_Rate / selectedInvoice.Pieces_Qty);
                }
                else if (Vm.ProfitOnLC != 0)
                {
                    selectedInvoice.Gross_Dis_Amount = selectedInvoice.Spl_Disc_Rate - (selectedInvoice.Spl_Disc_Rate / Vm.ProfitOnLC);
                }
            }

            // Document-level totals are recalculated only for these columns, not for every edit.
            if ((e.Column.FieldName == "Discount_Percentage")
                        || (e.Column.FieldName == "Net_Amount")
                        || (e.Column.FieldName == "Spl_Disc_Rate")
                        || (e.Column.FieldName == "Total_Amount"))
            {
                Vm.CalculateTotalAmount();
            }

            if (e.Column.FieldName == "Mrp")
            {
                UpdateNetAmount(selectedInvoice);
            }

            // For this column, the discount percentage is computed from the line's gross amount
            // first, and then the net amount is refreshed.
            if (e.Column.FieldName == ResourceTable.GetString(3107))
            {
                Vm.CalculateDiscountPercentage(selectedInvoice.Gross_Amount, selectedInvoice);
                UpdateNetAmount(selectedInvoice);
            }
        }

        /// <summary>
        /// Asks for item attributes and stores the generated batch number on the line. It skips
        /// this when the attributes column is hidden, when an existing document's line has a zero
        /// discount amount, when a batch number is already set, or when the item has no attributes.
        /// </summary>
        private void EditItemAttributes(Business.Data.Purchase_invoice selectedItm)
        {
            if (!grdPurchase.Columns[ResourceTable.GetString(3118)].Visible)
                return;

            if (selectedItm.Item_ID == null)
            {
                // The item is loaded by ItemId only when the line does not have it yet.
                selectedItm.Item_ID = ServiceFactory.Inventory.GetItemById(selectedItm.ItemId);
            }

            // A null Gross_Dis_Amount counts as zero here.
            if (!Vm.IsNew
                        && (selectedItm.Gross_Dis_Amount.GetValueOrDefault() == 0))
            {
                return;
            }

            if (!string.IsNullOrWhiteSpace(selectedItm.Batch_No))
            {
                return;
            }

            if (selectedItm == null)
            {
                return;
            }

            if (!selectedItm.Item_ID.Item_Serial_No.HasAttributes)
            {
                return;
            }

            AttributesDialog dialog = new AttributesDialog();
            dialog.Initialize(selectedItm.Item_ID.Item_Serial_No, selectedItm.Item_ID, "");
            bool? result = dialog.ShowDialog();
            // A cancelled dialog or a null result leaves the line unchanged.
            if (!result.GetValueOrDefault())
            {
                return;
            }

            if (string.IsNullOrWhiteSpace(dialog.GeneratedBatchNumber))
            {
                return;
            }

            selectedItm.Batch_No = dialog.GeneratedBatchNumber;

            // Current_No is moved on through RunUpdateAndGetId unless Serial_No equals
            // "difference".
            if (selectedItm.Item_ID.Item_Serial_No.Serial_No != "difference")
            {
                selectedItm.Item_ID.Item_Serial_No.Current_No = Utility.Instance.RunUpdateAndGetId(selectedItm.Item_ID.Item_Serial_No.Current_No);
            }
        }
    }
}
