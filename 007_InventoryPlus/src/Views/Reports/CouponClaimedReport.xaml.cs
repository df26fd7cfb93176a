using System.Windows.Controls;

namespace InventoryPlus.Views.Reports
{
    /// <summary>
    /// Interaction logic for CouponClaimedReport.xaml
    /// </summary>
    public partial class CouponClaimedReport : Page
    {
        public CouponClaimedReport()
        {
            // InitializeComponent loads the XAML layout; without it the page shows nothing.
            InitializeComponent();
        }
    }
}
