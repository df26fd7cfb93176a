/*
 * Code-behind for a user control that only loads its XAML layout and adds no logic of its own.
 */
using InventoryPlus.ViewModel;
using System.Windows.Controls;

namespace InventoryPlus.Views.Sales
{
    /// <summary>
    /// Interaction logic for SalesNoteUC.xaml
    /// </summary>
    public partial class SalesNoteUC : UserControl
    {
        public SalesNoteUC()
        {
            InitializeComponent();
        }
    }
}
