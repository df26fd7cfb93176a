/*
 * Edits one DP_FIS_SABLON record in a popup, in create mode when the constructor gets null and in
 * edit mode otherwise. When loaded, it finds its host JalmevexPopup and fills the text boxes,
 * either from the given record or from the last stored record as a starting point. Saving parses
 * the boxes back into a record. It then adds a new row through FisSablonRepository or updates the
 * given record, reports success, sets the window's DialogResult to true and closes it. The host
 * window is only known after Loaded, so both buttons depend on that event having run.
 */
using DevExpress.XtraPrinting;
using ObroBex.BLL;
using ObroBex.DAL;
using ObroBex.DAL.Models;
using ObroBex.Wpf.Classes;
using System;
using System.Linq;
using System.Windows;

namespace ObroBex.Wpf.Popup
{
    public partial class FisSablonTanimlaPopup
    {
        /// <summary>
        /// Host window captured on Loaded; the close and save handlers call Close on it, so they
        /// must not run before then.
        /// </summary>
        private JalmevexPopup popup;
        private int Renk;
        private string Background;
        private string ForeGround;
        /// <summary>
        /// Record being edited; null means a new record is to be created on save.
        /// </summary>
        private DP_FIS_SABLON FisSablon { get; }
        public FisSablonTanimlaPopup(DP_FIS_SABLON _sablon)
        {
            InitializeComponent();
            FisSablon = _sablon;
            // The window lookup is deferred to Loaded because the control has no host window while
            // the constructor runs.
            Loaded += FisSablonTanimlaPopup_Loaded;
        }

        /// <summary>
        /// Copies each field of the given record into its box; numeric fields are shown through
        /// ToString.
        /// </summary>
        void SablonBilgisiDoldur()
        {
            txtAciklama.Text = FisSablon.ACIKLAMA;
            txtBaslangicNo.Text = FisSablon.BASLANGICNO.ToString();
            txtSablonAdi.Text = FisSablon.SABLONADI;
            txtSablonID.Text = FisSablon.SABLONID.ToString();
            txtSonNumara.Text = FisSablon.SONNUMARA.ToString();


        }

        private void FisSablonTanimlaPopup_Loaded(object sender, RoutedEventArgs e)
        {
            // Assumes the control is hosted in a JalmevexPopup; Escape is wired to close that
            // window.
            popup = (JalmevexPopup)Window.GetWindow(this);
            popup.Press.ESC_Press += btn_kapat_my_Click;
            if (FisSablon != null)
            {
                SablonBilgisiDoldur();
            }
            else
            {
                // Create mode: the last record returned by GetAll seeds the form, with the next
                // number already advanced.
                var fissblon = new FisSablonRepository().GetAll().ToList().LastOrDefault();
                if (fissblon != null)
                {
                    // For example, a stored SONNUMARA of 41 shows 42 here.
                    txtSonNumara.Text = (fissblon.SONNUMARA.Value + 1).ToString();
                    txtSablonAdi.Text = fissblon.SABLONADI.ToString();
                    txtSablonID.Text = fissblon.SABLONID.ToString();
                    txtAciklama.Text = fissblon.ACIKLAMA?.ToString();
                    txtBaslangicNo.Text = fissblon.BASLANGICNO.ToString();
                }

            }
        }

        private void btn_kapat_my_Click(object sender, EventArgs e)
        {
            popup.Close();
        }

        private async void btn_kaydet_my_Click(object sender, EventArgs e)
        {
            // Saving proceeds only when NullorEmtyCheck returns true for both the ID and the name;
            // otherwise the click does nothing.
            if (txtSablonID.EditValue.NullorEmtyCheck() && txtSablonAdi.EditValue.NullorEmtyCheck())
            {
                Wpf.Classes.Genel.LoadingPanelOpen();
                if (FisSablon == null)
                {
                    // A duplicate needs both SABLONID and SABLONADI to match, so an existing ID
                    // with a different name is accepted.
                    if (new FisSablonRepository().Any(a => a.SABLONID == int.Parse(txtSablonID.EditValue.ToString()) && a.SABLONADI == txtSablonAdi.EditText.ToString()))
                    {
                        Wpf.Classes.Genel.LoadingPanelClose();
                        JalmevexMessageBox.Alert(txtSablonAdi.EditValue?.ToString() + " Daha Önce Kayıtlı");
                        return;
                    }
                    else
                    {

                        var model = new DP_FIS_SABLON
                        {
                            SABLONID = int.Parse(txtSablonID.EditValue.ToString()),
                            ACIKLAMA = txtAciklama.EditValue?.ToString(),
                            BASLANGICNO = int.Parse(txtBaslangicNo.EditValue.ToString()),
                            SABLONADI = txtSablonAdi.EditValue.ToString(),
                            SONNUMARA = int.Parse(txtSonNumara.EditValue.ToString()),

                        };

                        new FisSablonRepository().Add(model);
                    }
                }
                else
                {
                    // Edit mode changes the passed instance itself, so the caller's object
                    // reflects the new values after Update.
                    FisSablon.SABLONID = int.Parse(txtSablonID.EditValue.ToString());
                    FisSablon.ACIKLAMA = txtAciklama.EditValue?.ToString();
                    FisSablon.BASLANGICNO = int.Parse(txtBaslangicNo.EditValue.ToString());
                    FisSablon.SABLONADI = txtSablonAdi.EditValue.ToString();
                    FisSablon.SONNUMARA = int.Parse(txtSonNumara.EditValue.ToString());
                    new FisSablonRepository().Update(FisSablon);
                }

                Wpf.Classes.Genel.LoadingPanelClose();
                JalmevexMessageBox.Information("İşlem Tamamlandı");
                // Setting DialogResult to true lets a caller that opened the popup with ShowDialog
                // tell a successful save from a plain close.
                popup.DialogResult = true;
                popup.Close();
            }


        }
    }
}
