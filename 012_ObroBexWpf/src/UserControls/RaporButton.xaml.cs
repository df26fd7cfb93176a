/*
 * Shows a report name and acts as a button: setting RaporAdi writes the name into the text block,
 * and releasing the left mouse button over the control raises Click.
 */
using System;
using System.Windows;
using System.Windows.Controls;
using System.Windows.Input;

namespace ObroBex.Wpf.UserControls
{
    /// <summary>
    /// RaporButton.xaml etkileşim mantığı
    /// </summary>
    public partial class RaporButton : UserControl
    {
        public RaporButton()
        {
            InitializeComponent();
        }
        string raporAdi;
        public string RaporAdi
        {
            get { return raporAdi; }
            set
            {
                raporAdi = value;
                // The text block is updated on every assignment, so the displayed name always
                // matches the last value set.
                txt_rapor_adi.Text = raporAdi;
            }
        }
        public event EventHandler Click;
        private void RaporButton_MouseLeftButtonDown(object sender, MouseButtonEventArgs e)
        {
        }
        private void UserControl_MouseLeftButtonUp(object sender, MouseButtonEventArgs e)
        {
            // Raised on button release, with this control as sender and the mouse arguments passed
            // on.
            Click?.Invoke(this, e);
        }
    }
}
