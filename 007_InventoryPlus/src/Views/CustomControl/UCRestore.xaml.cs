using System.Windows;
using System.Windows.Controls;

namespace InventoryPlus.Views.CustomControl
{
    /// <summary>
    /// Interaction logic for UCRestore.xaml
    /// </summary>
    public partial class UCRestore : UserControl
    {
        /// <summary>
        /// The control holds no logic and only loads its empty XAML.
        /// </summary>
        public UCRestore()
        {
            InitializeComponent();
        }
    }
}
