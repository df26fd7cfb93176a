// InventoryPlus's own extension helpers on WPF / DevExpress controls that the views call and no file of the first
// commit defines, written from their callers and names.
using System;
using System.Collections.Generic;
using System.Linq;
using System.Windows;
using System.Windows.Controls.Primitives;
using DevExpress.Xpf.Editors;
using DevExpress.Xpf.Grid;

namespace InventoryPlus
{
    internal static class ViewControlExtensions
    {
        /// <summary>True where the box is ticked (VoucherTransaction: chkByDate.IsChecked()).</summary>
        public static bool IsChecked(this ToggleButton box) => box.IsChecked == true;

        /// <summary>The editor's value as text, null where it is empty (VoucherTransaction: txtBillNO.GetValue().Length).</summary>
        public static string GetValue(this BaseEdit edit) => edit.EditValue == null ? null : Convert.ToString(edit.EditValue);

        /// <summary>The picked date, null where none is picked (VoucherTransaction: txtFromDate.GetDate().Value).</summary>
        public static DateTime? GetDate(this DateEdit edit) => edit.EditValue == null ? (DateTime?)null : edit.DateTime;

        /// <summary>The value of the selected entry, null where nothing is selected (VoucherTransaction: cbHeads.GetSelectedValue()).</summary>
        public static object GetSelectedValue(this ComboBoxEdit combo) => combo.SelectedItem == null ? null : combo.EditValue;

        /// <summary>The nearest element of type T above this one in the visual tree (the logical tree where there is no visual
        /// parent), null where there is none (ExpiredItemsReport: the WrapPanel the page sits in).</summary>
        public static T FindParent<T>(this DependencyObject child) where T : DependencyObject
        {
            for (DependencyObject parent = ParentOf(child); parent != null; parent = ParentOf(parent))
                if (parent is T found) return found;
            return null;
        }

        /// <summary>As FindParent (ServiceReport: the MainWindow that holds the page).</summary>
        public static T TryFindParent<T>(this DependencyObject child) where T : DependencyObject => child.FindParent<T>();

        static DependencyObject ParentOf(DependencyObject element) =>
            (element is System.Windows.Media.Visual || element is System.Windows.Media.Media3D.Visual3D ? System.Windows.Media.VisualTreeHelper.GetParent(element) : null)
            ?? LogicalTreeHelper.GetParent(element);

        /// <summary>Whether the selected branch is a branch office rather than the head office (branch 0, or no branch selected):
        /// MaterialOutRegister sends a branch office's stock out at the retail rate.</summary>
        public static bool IsBranchOffice(this Business.Data.Branch_Info branch) => branch != null && branch.BranchID > 0;

        /// <summary>Whether stock may go below zero in the branch: the company's preference, a branch carries none of its own
        /// (MaterialOutRegister; StockJournal reads the same preference).</summary>
        public static bool AllowNegativeStock(this Business.Data.Branch_Info branch) => PreferenceManager.Instance.AllowNegativeStock;

        /// <summary>True where the text is missing or blank (SalesEntry.DragDropAndDispose: txtCustPhone.Text.IsNullOrEmptyTrimmed()).</summary>
        public static bool IsNullOrEmptyTrimmed(this string text) => string.IsNullOrWhiteSpace(text);

        /// <summary>The digits of the text, in order (SalesEntry.DragDropAndDispose: a typed phone number as FindCashnCaryCustomerbyPhone takes it).</summary>
        public static string GetInt(this string text) => new string((text ?? "").Where(char.IsDigit).ToArray());

        /// <summary>Places the window, before it is shown, centred on the mouse pointer (ReportScheduling: the schedule dialogs).</summary>
        public static void CenterWindowOnMouse(this Window window)
        {
            var mouse = System.Windows.Forms.Control.MousePosition;
            window.WindowStartupLocation = WindowStartupLocation.Manual;
            window.Left = mouse.X - (double.IsNaN(window.Width) ? window.ActualWidth : window.Width) / 2;
            window.Top = mouse.Y - (double.IsNaN(window.Height) ? window.ActualHeight : window.Height) / 2;
        }

        /// <summary>The grid row a button in a row's cell belongs to: the row of its cell data (RowData.Row of a DevExpress cell
        /// template's data context), else its data context.</summary>
        public static object RowOf(this object sender)
        {
            object context = (sender as FrameworkElement)?.DataContext;
            object rowData = context?.GetType().GetProperty("RowData")?.GetValue(context);
            return rowData?.GetType().GetProperty("Row")?.GetValue(rowData) ?? context;
        }

        /// <summary>Gives the element's property the value (SalesEntry.LayoutAndRoles: a grid caption's TextBlock.TextProperty gets the custom field's name).</summary>
        public static void BindingValue(this FrameworkElement element, DependencyProperty property, object value)
        {
            if (element != null) element.SetValue(property, value);
        }

        /// <summary>The selected rows of type T (VoucherTransaction: grdVRA.GetSelectedEntities&lt;PURCHASEVOUCHER&gt;()).</summary>
        public static IEnumerable<T> GetSelectedEntities<T>(this GridControl grid) => grid.SelectedItems.OfType<T>().ToList();
    }
}
