/*
 * Creates or edits a category in a popup. A null category passed to the constructor means a new
 * record; otherwise its values fill the form and are written back on save. The form edits the
 * order number, name, mapping text, active flag and preview button colors. One color picker grid
 * serves both the background and the text color, and Renk records which one it changes. Chosen
 * colors are kept as strings in Background and ForeGround and saved with the record. Saving runs
 * the repository call on a background task, shows a confirmation and closes the host window with a
 * true dialog result; ESC closes it without setting one.
 */
using System;
using System.Linq;
using System.Threading.Tasks;
using System.Windows;
using System.Windows.Controls;
using System.Windows.Input;
using System.Windows.Media;
using DevExpress.Xpf.Editors;
using ObroBex.BLL;
using ObroBex.DAL.Models;
using ObroBex.Wpf.Classes;

namespace ObroBex.Wpf.Popup
{
    /// <summary>
    /// Interaction logic for kategoritanimlapopup.xaml
    /// </summary>
    public partial class KategoriTanimlaPopup : UserControl
    {
        JalmevexPopup popup;

        /// <summary>
        /// Set once in the constructor; null selects create mode in both the Loaded handler and the
        /// save handler.
        /// </summary>
        private DP_KATEGORI Kategori { get;}

        /// <summary>
        /// Holds 1 while the background button is active and 2 while the text color button is
        /// active; it stays 0 until either is pressed, and color_ColorChanged ignores changes while
        /// it is 0.
        /// </summary>
        private int Renk;
        /// <summary>
        /// Color strings as given by the picker or stored on the category; they stay null when
        /// neither supplies one, and that null is what gets saved.
        /// </summary>
        private string Background;
        private string ForeGround;

        public KategoriTanimlaPopup(DP_KATEGORI _kategori)
        {
            InitializeComponent();
            // The picker starts hidden; the two color buttons show it.
            grid_color.Visibility = Visibility.Collapsed;
            Kategori = _kategori;
            // Filling the form waits for Loaded because the host window, which ESC handling needs,
            // is only reachable once the control is inside it.
            this.Loaded += KategoriTanimlaPopup_Loaded;
        }

        private void KategoriBilgisiDoldur()
        {
            txt_sira.EditValue = Kategori.SIRALAMA?.ToString();
            txt_kategoriadi.EditValue = Kategori.ADI;
            txt_karsilik.EditValue = Kategori.KARSILIK;
            var converter = new System.Windows.Media.BrushConverter();
            // Each color is applied only when the stored value passes the check, and only then
            // copied into the field, so an unset color keeps the button's default look.
            if (Extensions.NullorEmtyCheck(Kategori.BackGround))
            {
                btn_onizleme.Background = (Brush)converter.ConvertFrom(Kategori.BackGround);
                Background = Kategori.BackGround;
            }

            if (Extensions.NullorEmtyCheck(Kategori.ForeGround))
            {
                btn_onizleme.Foreground = (Brush)converter.ConvertFrom(Kategori.ForeGround);
                ForeGround = Kategori.ForeGround;
            }

            btn_onizleme.Content = Kategori.ADI;
            // A null DURUM shows as unchecked.
            Durum.IsChecked = Kategori.DURUM ?? false;
        }

        private void KategoriTanimlaPopup_Loaded(object sender, RoutedEventArgs e)
        {
            popup = (JalmevexPopup)Window.GetWindow(this);
            popup.Press.ESC_Press += new ExecutedRoutedEventHandler(btn_kapat_my_Click);

            if (Kategori != null)
            {
                KategoriBilgisiDoldur();
            }
            else
            {
                // Suggests the next order number after the last category the repository returns;
                // for example, SIRALAMA 7 gives 8, and no categories or a null SIRALAMA gives 1.
                var SonKategori = new KategoriRepository().GetAll().LastOrDefault();
                txt_sira.Text = ((SonKategori?.SIRALAMA ?? 0) + 1).ToString();
            }
        }

        private void btn_kapat_my_Click(object sender, EventArgs e)
        {
            // Closes without setting DialogResult, unlike a successful save.
            popup.Close();
        }

        private void txt_kategoriadi_EditValueChanged(object sender, EditValueChangedEventArgs e)
        {
            btn_onizleme.Content = txt_kategoriadi.EditValue;
        }

        private void grid_color_IsVisibleChanged(object sender, DependencyPropertyChangedEventArgs e)
        {
            // Opening the picker makes the window resizable with a border and sets the window, its
            // content grid, the picker and the control to 500 wide; hiding it resets only the
            // window and control widths.
            if (grid_color.Visibility == Visibility.Visible)
            {
                popup.ResizeMode = ResizeMode.CanResize;
                popup.WindowStyle = WindowStyle.SingleBorderWindow;
                grid_color.Width = 500;
                popup.Width = 500;
                popup.gridcontent.Width = 500;
                kategoriuser.Width = 500;
            }
            else
            {
                popup.Width = 500;
                kategoriuser.Width = 500;
            }
        }

        private void btn_arka_plan_my_Click(object sender, EventArgs e)
        {
            grid_color.Visibility = Visibility.Visible;
            var converter = new System.Windows.Media.BrushConverter();
            btn_yazi_renk.Background = (Brush)converter.ConvertFrom("#FF704FCB");
            // The active target gets a Chartreuse background and the other button is reset, so the
            // user can see which color the picker edits.
            btn_arka_plan.Background = Brushes.Chartreuse;
            Renk = 1;
        }

        private void btn_grid_color_close_my_Click(object sender, EventArgs e)
        {
            // Hiding the picker resets both buttons but leaves Renk unchanged.
            grid_color.Visibility = Visibility.Collapsed;
            var converter = new System.Windows.Media.BrushConverter();
            btn_arka_plan.Background = (Brush)converter.ConvertFrom("#FF704FCB");
            btn_yazi_renk.Background = (Brush)converter.ConvertFrom("#FF704FCB");
        }

        private void btn_yazi_renk_my_Click(object sender, EventArgs e)
        {
            grid_color.Visibility = Visibility.Visible;
            var converter = new System.Windows.Media.BrushConverter();
            btn_arka_plan.Background = (Brush)converter.ConvertFrom("#FF704FCB");
            btn_yazi_renk.Background = Brushes.Chartreuse;
            Renk = 2;
        }

        private void color_ColorChanged(object sender, RoutedEventArgs e)
        {
            if (Renk == 1)
            {
                var converter = new System.Windows.Media.BrushConverter();
                // The picker's EditValue string is fed to BrushConverter, and the same string is
                // stored so the saved value reproduces the preview.
                btn_onizleme.Background = (Brush)converter.ConvertFrom(color.EditValue.ToString());
                Background = color.EditValue.ToString();
            }
            else if (Renk == 2)
            {
                var converter = new System.Windows.Media.BrushConverter();
                btn_onizleme.Foreground = (Brush)converter.ConvertFrom(color.EditValue.ToString());
                ForeGround = color.EditValue.ToString();
            }
        }

        private async void btn_kaydet_my_Click(object sender, EventArgs e)
        {
            // Saving needs both an order number and a name that pass the check; otherwise the
            // handler does nothing and shows no message.
            if (Extensions.NullorEmtyCheck(txt_sira.EditValue) && Extensions.NullorEmtyCheck(txt_kategoriadi.EditValue))
            {
                Genel.LoadingPanelOpen();
                if (Kategori == null)
                {
                    // Duplicate names are checked case-insensitively through ToLower, and only
                    // when creating; editing can keep or change a name without this check.
                    var KontrolKategoriAdi = new KategoriRepository().Any(a => a.ADI.ToLower() == txt_kategoriadi.EditValue.ToString().ToLower());
                    if (!KontrolKategoriAdi)
                    {
                        var NewKategori = new DP_KATEGORI();
                        // Create mode reads the editors' Text, while edit mode below reads
                        // EditValue.
                        NewKategori.SIRALAMA = Extensions.ToInt32(txt_sira.Text);
                        NewKategori.ADI = txt_kategoriadi.Text;
                        NewKategori.BackGround = Background;
                        NewKategori.ForeGround = ForeGround;
                        NewKategori.DURUM = Durum.IsChecked;
                        NewKategori.KARSILIK = txt_karsilik.Text;
                        await Task.Factory.StartNew(() =>
                        {
                            new KategoriRepository().Add(NewKategori);
                        });
                    }
                    else
                    {
                        // The loading panel is closed before the alert and the early return,
                        // because the closing call at the end is skipped on this path.
                        Genel.LoadingPanelClose();
                        JalmevexMessageBox.Alert(txt_kategoriadi.EditValue?.ToString() + " Daha Önce Kayıtlı");
                        return;
                    }
                }
                else
                {
                    // The category passed to the constructor is modified in place and then passed
                    // to Update.
                    Kategori.SIRALAMA = Extensions.ToInt32(txt_sira.EditValue);
                    Kategori.ADI = txt_kategoriadi.EditValue.ToString();
                    Kategori.BackGround = Background;
                    Kategori.ForeGround = ForeGround;
                    Kategori.DURUM = Durum.IsChecked;
                    Kategori.KARSILIK = txt_karsilik.EditValue?.ToString();
                    await Task.Factory.StartNew(() =>
                    {
                        new KategoriRepository().Update(Kategori);
                    });
                }
                Genel.LoadingPanelClose();
                JalmevexMessageBox.Information("İşlem Tamamlandı");
                // A true result is set only on this path, after the save has finished.
                popup.DialogResult = true;
                popup.Close();
            }
        }


    }
}
