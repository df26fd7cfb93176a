using ObroBex.DAL.Models;
using System;
using System.Windows;
using System.Windows.Controls;
using System.Windows.Input;

namespace ObroBex.Wpf.Classes
{
    public partial class JalmevexPopup : Window
    {
        public bool? escBasildi;
        private string baslik;
        public bool? escEnabled;

        /// <summary>
        /// Hosts any UserControl in a window sized to it and capped by the work area. Escape closes
        /// with DialogResult false and F6 with true.
        /// </summary>
        public JalmevexPopup(UserControl content, bool? escEnabled = true)
        {
            InitializeComponent();
            
            // Margin ekle
            this.Margin = new Thickness(10, 10, 10, 10);
            
            // Get available screen space considering taskbar
            double availableWidth = SystemParameters.WorkArea.Width;
            double availableHeight = SystemParameters.WorkArea.Height;
            
            // Ekran boyutlarını kontrol et - ekrandan taşmayı önle
            this.MaxWidth = availableWidth - 40; // Kenar boşlukları için biraz daha fazla
            // For a 1920 by 1080 work area this caps the window at 1880 by 1000.
            this.MaxHeight = availableHeight - 80; // Üst/alt boşluklar için biraz daha fazla
            
            // Pencere boyutlarını ayarla - İçeriğin boyutlarından biraz daha büyük olsun
            if (double.IsNaN(content.Width))
            {
                this.Width = MaxWidth;
            }
            else
            {
                // Adds room for the window chrome. A 700-wide control gives 750, unless that
                // exceeds MaxWidth.
                this.Width = Math.Min(content.Width + 50, MaxWidth);
            }
            
            if (double.IsNaN(content.Height))
            {
                this.Height = MaxHeight;
            }
            else
            {
                this.Height = Math.Min(content.Height + 60, MaxHeight);
            }

            gridcontent.Children.Add(content);

            HotKeyPress press = new();

            // With escEnabled false, no Escape binding is added here.
            CommandBindings.AddRange(press.HotKeyPressList(escEnabled));

            // Exposed so callers can subscribe to the other function keys of this popup.
            Press = press;

            press.ESC_Press += (s, e) =>
            {
                escBasildi = true;
                DialogResult = false;
                Close();
            };

            this.escEnabled = escEnabled;
            Closing += JalmevexPopup_Closing;
            
            // Add PreviewKeyDown event handler to catch F6 before it's handled by child controls
            this.PreviewKeyDown += JalmevexPopup_PreviewKeyDown;

            // Window loaded event to ensure proper positioning
            this.Loaded += JalmevexPopup_Loaded;
        }

        private void JalmevexPopup_Loaded(object sender, RoutedEventArgs e)
        {
            // If there's an owner, center relative to it; otherwise use screen center
            if (Owner != null)
            {
                WindowStartupLocation = WindowStartupLocation.CenterOwner;
            }
            else
            {
                // Use manual positioning for true screen center
                WindowStartupLocation = WindowStartupLocation.Manual;
                // Forces a measure so ActualWidth and ActualHeight hold real sizes before
                // centering. The 800 and 450 fallbacks cover a window that still measures zero.
                UpdateLayout();
                
                // Get screen dimensions
                double screenWidth = SystemParameters.WorkArea.Width;
                double screenHeight = SystemParameters.WorkArea.Height;
                double screenLeft = SystemParameters.WorkArea.Left;
                double screenTop = SystemParameters.WorkArea.Top;
                
                // Get current size - respecting both ActualWidth (if loaded) and Width property
                double currentWidth = ActualWidth > 0 ? ActualWidth : (double.IsNaN(Width) ? 800 : Width);
                double currentHeight = ActualHeight > 0 ? ActualHeight : (double.IsNaN(Height) ? 450 : Height);
                
                // Set position to center of screen
                Left = screenLeft + (screenWidth - currentWidth) / 2;
                Top = screenTop + (screenHeight - currentHeight) / 2;
            }
            
            // Add to LayoutUpdated event to handle any size changes after loading
            LayoutUpdated += JalmevexPopup_LayoutUpdated_Once;
        }

        /// <summary>
        /// Runs once after loading to pull the window back inside the work area with a 20-pixel
        /// margin.
        /// </summary>
        private void JalmevexPopup_LayoutUpdated_Once(object sender, EventArgs e)
        {
            // Remove this handler after first layout to avoid multiple adjustments
            LayoutUpdated -= JalmevexPopup_LayoutUpdated_Once;
            
            // Make sure window doesn't go off screen after all layout changes
            double screenWidth = SystemParameters.WorkArea.Width;
            double screenHeight = SystemParameters.WorkArea.Height;
            double screenLeft = SystemParameters.WorkArea.Left;
            double screenTop = SystemParameters.WorkArea.Top;
            
            // Get actual window dimensions after layout is complete - respect width property if set
            double actualWidth = ActualWidth > 0 ? ActualWidth : (double.IsNaN(Width) ? 800 : Width);
            double actualHeight = ActualHeight > 0 ? ActualHeight : (double.IsNaN(Height) ? 450 : Height);
            
            // Ensure the window stays within screen bounds
            if (Left < screenLeft + 20) Left = screenLeft + 20;
            if (Top < screenTop + 20) Top = screenTop + 20;
            if (Left + actualWidth > screenLeft + screenWidth - 20) 
                Left = screenLeft + screenWidth - actualWidth - 20;
            if (Top + actualHeight > screenTop + screenHeight - 20) 
                Top = screenTop + screenHeight - actualHeight - 20;
                
            // If the window is too large for the screen, reduce its size further
            if (actualWidth > screenWidth - 40)
            {
                Width = screenWidth - 40;
                MaxWidth = Width; // Prevent window from resizing beyond this
            }
            
            // A window taller than the work area minus 40 is shrunk. With 1080 available, a
            // 1100-tall window becomes 1040, and MaxHeight is lowered to match.
            if (actualHeight > screenHeight - 40)
            {
                Height = screenHeight - 40;
                MaxHeight = Height; // Prevent window from resizing beyond this
            }
        }

        /// <summary>
        /// PreviewKeyDown tunnels from the window down before children see the key, so F6 and
        /// Escape close the popup even when a child control would consume them.
        /// </summary>
        private void JalmevexPopup_PreviewKeyDown(object sender, KeyEventArgs e)
        {
            if (e.Key == Key.F6)
            {
                e.Handled = true;
                DialogResult = true;
                Close();
            }
            else if (e.Key == Key.Escape && escEnabled != false)
            {
                e.Handled = true;
                escBasildi = true;
                DialogResult = false;
                Close();
            }
        }

        /// <summary>
        /// Only Alt+F4 is checked, using the keyboard state at closing time. It is cancelled when
        /// escEnabled is false. Other closes, such as F6 or a Close call, always proceed.
        /// </summary>
        private void JalmevexPopup_Closing(object sender, System.ComponentModel.CancelEventArgs e)
        {
            // Alt+F4'i engelle
            if (Keyboard.Modifiers.HasFlag(ModifierKeys.Alt) && Keyboard.IsKeyDown(Key.F4))
            {
                e.Cancel = escEnabled == false;
            }
        }

        public string Baslik
        {
            get => baslik;
            set
            {
                baslik = value;
                if (baslik != null || baslik != "")
                {
                    Title = baslik;
                }
            }
        }

        public HotKeyPress Press { get; set; }

        #region Seçili Öğeler

        public DPV_CARILER SeciliVeresiye { get; set; }

        public DPV_STOKLAR SeciliStok { get; set; }

        public DP_SATICILAR SeciliSatisDanismani { get; set; }

        public bool PopupDialogResult { get; set; }

        #endregion

        /// <summary>
        /// A null flag counts as not pressed.
        /// </summary>
        public bool ESCBasildiMi()
        {
            return escBasildi == true;
        }

        /// <summary>
        /// Clears both the popup flag and the key helper's flag, so a reused popup does not report
        /// an earlier Escape.
        /// </summary>
        public void ESCDurumunuSifirla()
        {
            escBasildi = false;
            if (Press != null)
                Press.escYeBasildi = false;
        }
    }
}
