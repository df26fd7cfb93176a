// Stand-in for the DevExpress.Data types that the WPF grid of 007_InventoryPlus and 012_ObroBexWpf uses and the
// WinForms stand-in (stubs/DevExpress.WinForms, which holds the other shared DevExpress.Data / DevExpress.Utils types)
// does not: column sort orders, custom summary arguments.
using System;

namespace DevExpress.Data
{
    public enum ColumnSortOrder { None, Ascending, Descending }

    /// <summary>A step of a custom summary (the handlers of the callers read nothing from it).</summary>
    public class CustomSummaryEventArgs : EventArgs
    {
    }

    public delegate void CustomSummaryEventHandler(object sender, CustomSummaryEventArgs e);
}
