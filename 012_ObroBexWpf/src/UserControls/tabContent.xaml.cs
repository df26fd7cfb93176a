/*
 * Wraps an optional control in the tab's content panel; a null argument leaves the panel empty.
 */
using System.Windows.Controls;

namespace ObroBex.Wpf.UserControls
{
    /// <summary>
    /// Interaction logic for TabContent.xaml
    /// </summary>
    public partial class tabContent : System.Windows.Controls.UserControl
    {
        public tabContent(Control content)
        {
            InitializeComponent();

            if (content != null)
            {
                this.content.Children.Add(content);
            }
        }
    }
}
