/*
 * Shows the sale-completion step inside a JalmevexPopup window, which is found once the control
 * has loaded. Pressing F6 or the confirm button sets the window's DialogResult to true and closes
 * it, so the caller sees the sale as accepted. The cancel button asks for confirmation first, then
 * closes the window without setting DialogResult. All three paths use the popup field, so they
 * depend on the Loaded handler having run.
 */
using ObroBex.Wpf.Classes;
using System.Windows;
using System.Windows.Controls;
using System.Windows.Input;

namespace ObroBex.Wpf.Popup
{
    /// <summary>
    /// Interaction logic for PosSatisSonlandirPopup.xaml
    /// </summary>
    public partial class PosSatisSonlandirPopup : UserControl
    {
        public PosSatisSonlandirPopup()
        {
            InitializeComponent();
            Loaded += PosSatisSonlandirPopup_Loaded;

            // The preview stage lets this control see F6 even while a child control has focus.
            PreviewKeyDown += PosSatisSonlandirPopup_PreviewKeyDown;

            Focus();
            Focusable = true;
        }

        private void Press_F6_Press(object sender, ExecutedRoutedEventArgs e)
        {
            try
            {
                if (popup != null)
                {
                    popup.DialogResult = true;
                    popup.Close();

                }
            }
            catch { }
        }

        private void PosSatisSonlandirPopup_PreviewKeyDown(object sender, KeyEventArgs e)
        {
            if (e.Key == System.Windows.Input.Key.F6)
            {
                // Passing null for the arguments works because the handler reads neither of them.
                Press_F6_Press(sender,null);
                e.Handled = true;
            }
        }

        JalmevexPopup popup;
        private void PosSatisSonlandirPopup_Loaded(object sender, RoutedEventArgs e)
        {
            // The cast throws if the host window is not a JalmevexPopup; popup stays null until
            // this runs.
            popup = (JalmevexPopup)Window.GetWindow(this);

            var hotKey = new HotKeyPress();
            hotKey.F6_Press += Press_F6_Press;
        }

        private void btn_tmm_my_Click(object sender, RoutedEventArgs e)
        {
            popup.DialogResult = true;
            popup.Close();
        }

        private void btn_iptal_Click(object sender, RoutedEventArgs e)
        {
            var c = JalmevexMessageBox.Confirm("Satış Tamamlanmadan Geri Dönülecektir Eminmisiniz?");
            if (c)
            {
                popup.Close();
            }
        }
    }
}
