/*
 * Shows a sales person's name and profile picture and acts as a button. Assigning Satici fills
 * both, using a default image when no picture is stored. Releasing the left mouse button raises
 * JalmevexUrunClick.
 */
using System;
using System.Windows;
using System.Windows.Controls;
using System.Windows.Input;
using ObroBex.DAL.Models;

namespace ObroBex.Wpf.UserControls
{
    /// <summary>
    /// SatisDanismaniButton.xaml etkileşim mantığı
    /// </summary>
    public partial class SatisDanismaniButton : UserControl
    {
        public SatisDanismaniButton()
        {
            InitializeComponent();
        }
        private DP_SATICILAR satici;
        public DP_SATICILAR Satici
        {
            get { return satici; }
            set
            {
                satici = value;
                // The value must not be null, since ADI_SOYADI is read at once.
                nameTextBlock.Text = satici.ADI_SOYADI;
                // Both a null and an empty picture string take the default-image branch.
                if (satici.PROFIL_IMAGE != null && satici.PROFIL_IMAGE.Length > 0)
                {
                    // PROFIL_IMAGE is treated as Base64 text, and text that is not valid Base64
                    // makes Convert.FromBase64String throw a FormatException.
                    byte[] imageBytes = Convert.FromBase64String(satici.PROFIL_IMAGE);
                    imageControl.Source = Classes.Genel.LoadImage(imageBytes);
                }
                else
                {
                    imageControl.Source = Classes.Genel.varsayilanUserImage;
                }
            }
        }
        public event EventHandler JalmevexUrunClick;
        private void UserControl_MouseLeftButtonUp(object sender, MouseButtonEventArgs e)
        {
            // The sender is this control, so a handler can read the clicked Satici from it.
            JalmevexUrunClick?.Invoke(this, e);
        }
        private void UserControl_Loaded(object sender, RoutedEventArgs e)
        {
        }
    }
}
