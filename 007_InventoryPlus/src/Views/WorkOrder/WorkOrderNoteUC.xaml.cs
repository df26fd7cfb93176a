/*
 * WPF user control code-behind whose constructor builds the layout defined in XAML.
 */
using System.Windows.Controls;

namespace InventoryPlus.Views.WorkOrder
{
    public partial class WorkOrderNoteUC : UserControl
    {
        public WorkOrderNoteUC()
        {
            // Without this call the XAML-defined content is never created.
            this.InitializeComponent();
        }
    }
}
