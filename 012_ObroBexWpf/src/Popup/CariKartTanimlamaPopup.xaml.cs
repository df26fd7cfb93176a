/*
 * Shows a form for creating or editing one current-account card. Passing a DPV_CARILER loads the
 * matching DP_CARILER into seciliCari, and the Loaded handler copies it into the controls; passing
 * null proposes the next code instead. Saving can first check required fields, then rejects a code
 * another card already uses, then updates the loaded row or adds a new one. In independent-use
 * mode a new card is written as a LOGO_CLCARD built from the form; otherwise it is written as a
 * DP_CARILER. The popup field is set on Loaded and is needed for closing, so saving only works
 * once the control has loaded inside a JalmevexPopup.
 */
using DevExpress.Xpf.LayoutControl;
using ObroBex.BLL;
using ObroBex.DAL.Models;
using ObroBex.DAL.Models.LogoModel;
using ObroBex.DAL.Models.LogoView;
using ObroBex.Wpf.Classes;
using System;
using System.Collections.Generic;
using System.Linq;
using System.Text;
using System.Threading.Tasks;
using System.Windows;
using DevExpress.Xpf.Grid;
using DevExpress.Xpf.Editors.Settings;
using DevExpress.Xpf.Printing;
using DevExpress.XtraPrinting;
using DevExpress.Data.Filtering;
using DevExpress.XtraReports.UI;
using DevExpress.Xpf.Core;
using DevExpress.Xpf.LayoutControl;
using DevExpress.Xpf.Grid;
using System.Windows.Controls.Primitives;
using ObroBex.DAL.Enums;

namespace ObroBex.Wpf.Popup
{
    public partial class CariKartTanimlamaPopup : System.Windows.Controls.UserControl
    {
        JalmevexPopup popup;

        string kullaniciImage;

        /// <summary>
        /// Null means the form is creating a card; non-null means editing this row.
        /// btn_kaydet_my_Click branches on it to pick Ekle or Duzelt.
        /// </summary>
        private DP_CARILER seciliCari { get; set; }
        /// <summary>
        /// RiskAsimiDoldur runs first so the limit combo has items before any values are bound.
        /// stokKoduGetir is async void, so the constructor returns before CODE is filled.
        /// </summary>
        public CariKartTanimlamaPopup(DPV_CARILER _gelenCari)
        {
            InitializeComponent();
            RiskAsimiDoldur();
            if (_gelenCari!=null)
            {
                // FirstOrDefault yields null when no row has that LOGICALREF, and the form then
                // behaves as a new card and saves through Ekle.
                seciliCari= new CariKartRepository().GetAll(x => x.LOGICALREF == _gelenCari.LOGICALREF).FirstOrDefault();
               
            }
            else
            {
               stokKoduGetir();
                DEFINITION_.Focus();
            }
            this.Loaded += KullaniciTanimlamaPopup_Loaded;
        }

        /// <summary>
        /// Builds an ERP context from the first settings row; a null settings row makes the
        /// property reads below throw.
        /// </summary>
        public ObroBexLogoModel ContextGetirERP()
        {
            ObroBexModel context = new ObroBexModel();
            context.Configuration.ProxyCreationEnabled = false;
            context.Configuration.LazyLoadingEnabled = false;
            var ayar = new AyarlarRepository().GetAll().FirstOrDefault();

            var address = ayar.ERP_SQL_ADRESS;
            var password = ayar.ERP_SQL_PASSWORD;
            var user = ayar.ERP_SQL_USER;
            var db = ayar.ERP_DBNAME;

            // The firm number and period number are passed to the context as strings.
            ObroBexLogoModel erpContext = new ObroBexLogoModel(ayar.ERP_FIRMA_NO.ToString(), ayar.ERP_FIRMA_DONEM_NO.ToString());
            erpContext.Configuration.ProxyCreationEnabled = false;
            erpContext.Configuration.LazyLoadingEnabled = false;

            string erpString = string.Format("data source={0};initial catalog={1};persist security info=True;user id={2};password={3};TrustServerCertificate=True;", address, db, user, password);

            // Replaces the context's connection string before any query opens the connection.
            erpContext.Database.Connection.ConnectionString = erpString;
            return erpContext;
        }
        /// <summary>
        /// Proposes a code one above the highest LOGICALREF, using the Logo view in independent
        /// mode and the local DP_CARILER table otherwise.
        /// </summary>
        public async void stokKoduGetir()
        {
            int id = 1;
            Genel.LoadingPanelOpen();
            if (Genel.AYARLAR.BAGIMSIZ_KULLANIM==true)
            {
                // This branch queries on the UI thread; only the other branch runs on a worker
                // task.
                var cari= new CarilerLogoViewRepository().GetAll().OrderByDescending(x=>x.LOGICALREF).FirstOrDefault();
                if (cari != null)
                    id = cari.LOGICALREF;
            }
            else
            {
            await Task.Factory.StartNew(() =>
            {


                // The int? cast makes Max return null on an empty table instead of throwing, so id
                // keeps its default of 1.
                id = new StokKartRepository().GetContext().DP_CARILER.Max(a => (int?)a.LOGICALREF) ?? id;
            });

            }

            // D6 pads to at least six digits: a highest LOGICALREF of 41 gives "000042", an empty
            // table gives "000002", and 1234567 gives "1234568".
            CODE.Text = (id + 1).ToString("D6");
            Genel.LoadingPanelClose();
        }

        /// <summary>
        /// Runs from the Loaded handler, so seciliCari is already set by the constructor.
        /// </summary>
        private void CariBilgisiDoldur()
        {
            try
            {


                if (seciliCari != null)
                {
                    AutoBind.ControlDoldur(seciliCari, content);
                    // Only a stored value of 1 checks the box; 0 or any other value leaves it
                    // unchecked.
                    CHECK_ACTIVE.IsChecked = seciliCari.ACTIVE == 1 ? true : false;
                    EINVOICETYP.IsChecked = seciliCari.EINVOICETYP == 1 ? true : false;
                }
            }
            catch (Exception)
            {
            }
        }

        private void RiskAsimiDoldur()
        {
            List<k<string, int>> liste = null;

            // Each RiskAsimiKontrol value becomes an item built from its MyEnum.StringValue text
            // and its int value. Duzelt unboxes LIMITKONTROL.EditValue as int, so an empty or
            // non-int selection there throws.
            liste = MyEnum.EnumToList<RiskAsimiKontrol>().Select(a => new k<string, int>(MyEnum.StringValue(a), (int)a)).ToList();

            LIMITKONTROL.ItemsSource = liste;
            LIMITKONTROL.RefreshData();
        }
        private void KullaniciTanimlamaPopup_Loaded(object sender, RoutedEventArgs e)
        {
            // The hosting window must be a JalmevexPopup, or this cast throws. The close handler
            // and both save paths use this field.
            popup = (JalmevexPopup)Window.GetWindow(this);

            // ESC goes through the same close handler as the close button.
            popup.Press.ESC_Press += btn_kapat_my_Click;
            CariBilgisiDoldur();
        }

        /// <summary>
        /// Closes without setting DialogResult, which the save paths set to true, so the caller can
        /// tell a cancel from a save.
        /// </summary>
        private void btn_kapat_my_Click(object sender, EventArgs e)
        {
            
                popup.Close();
                    
        
        }

        /// <summary>
        /// Field checks run only when the CARILER_ALAN_KONTROL setting is true; otherwise the form
        /// saves with any fields left blank.
        /// </summary>
        private void btn_kaydet_my_Click(object sender, EventArgs e)
        {
            if (Genel.AYARLAR.CARILER_ALAN_KONTROL == true)
            {
                StringBuilder hata = new StringBuilder();
                var ayar = Genel.AYARLAR;

                // Each missing field adds its own line, so a single alert lists every missing
                // field at once.
                if (string.IsNullOrWhiteSpace(DEFINITION_.Text) == true)
                    hata.AppendLine("Cari Adı zorunludur");
                if (string.IsNullOrWhiteSpace(ADDR1.Text) == true)
                    hata.AppendLine("Adres zorunludur");
                if (string.IsNullOrWhiteSpace(COUNTRY.Text) == true)
                    hata.AppendLine("Ülke zorunludur");
                if (string.IsNullOrWhiteSpace(CITY.Text) == true)
                    hata.AppendLine("Şehir zorunludur");
                if (string.IsNullOrWhiteSpace(TOWN.Text) == true)
                    hata.AppendLine("İlçe zorunludur");
                if (string.IsNullOrWhiteSpace(POSTCODE.Text) == true)
                    hata.AppendLine("Posta Kodu zorunludur"); 
                if (string.IsNullOrWhiteSpace(EMAILADDR.Text) == true)
                    hata.AppendLine("E-Mail zorunludur");
                if (string.IsNullOrWhiteSpace(TAXNR.Text) == true)
                    hata.AppendLine("Vergi Numarası zorunludur");
                if (string.IsNullOrWhiteSpace(TAXOFFICE.Text) == true)
                    hata.AppendLine("Vergi Dairesi zorunludur");
                if (string.IsNullOrWhiteSpace(TCKNO.Text) == true)
                    hata.AppendLine("TCK NO zorunludur");
                if (string.IsNullOrWhiteSpace(NAME.Text) == true)
                    hata.AppendLine("Ad zorunludur");
                if (string.IsNullOrWhiteSpace(SURNAME.Text) == true)
                    hata.AppendLine("Soyad zorunludur");

                if (hata.Length > 0)
                {
                    JalmevexMessageBox.Alert(hata.ToString());
                    return;
                }
            }


            // The else-if condition is always true here; a loaded card is updated, and a null one
            // is added.
            if (seciliCari == null)
            {
                Ekle();
            }
            else if (seciliCari != null)
            {
                Duzelt();
            }
        }



        private async void Duzelt()
        {



            // The ToLower comparison makes the check case-insensitive, and excluding this card's
            // own LOGICALREF lets it keep its code. Example: renaming to "abc" fails if another
            // card has "ABC".
            bool codeKontrol = new CariKartRepository().Any(a => a.CODE.ToLower() == CODE.Text.ToLower() && a.LOGICALREF != seciliCari.LOGICALREF);

            if (codeKontrol == true)
            {
                JalmevexMessageBox.Information("Cari Kodu Daha Önceden Eklenmiş");
                return;
            }


            seciliCari.DEFINITION_ = DEFINITION_.Text;
            seciliCari.ADDR1 = ADDR1.Text;
            seciliCari.CITY = CITY.Text;
            seciliCari.CODE = CODE.Text;
            seciliCari.COUNTRY = COUNTRY.Text;
            seciliCari.POSTCODE = POSTCODE.Text;
            seciliCari.SPECODE = SPECODE.Text;
            seciliCari.SPECODE2 = SPECODE2.Text;
            seciliCari.SPECODE3 = SPECODE3.Text;
            seciliCari.SPECODE4 = SPECODE4.Text;
            seciliCari.SPECODE5 = SPECODE5.Text;
            seciliCari.TELNRS1 = TELNRS1.Text;
            seciliCari.TOWN = TOWN.Text;
            seciliCari.EMAILADDR = EMAILADDR.Text;
            seciliCari.INCHARGE = INCHARGE.Text;
            seciliCari.TAXNR = TAXNR.Text;
            seciliCari.TAXOFFICE = TAXOFFICE.Text;
            seciliCari.TCKNO = TCKNO.Text;
            seciliCari.NAME = NAME.Text;
            seciliCari.SURNAME = SURNAME.Text;
            // Unboxing as int throws if no risk option is selected.
            seciliCari.LIMITKONTROL = (int)LIMITKONTROL.EditValue;
            seciliCari.RISKLIMITI = DevExpress.Xpf.Editors.Helpers.ObjectToDoubleConverter.TryConvertToDouble(RISKLIMITI.Text.ParaBasamak());
            // IsChecked is bool?, so both unchecked and indeterminate store 0.
            seciliCari.ACTIVE = (short) (CHECK_ACTIVE.IsChecked == true ? 1 : 0);
            seciliCari.EINVOICETYP = (short)(EINVOICETYP.IsChecked == true ? 1 : 0);
            Genel.LoadingPanelOpen();
            // The update runs on a worker task while the loading panel is shown. The next lines
            // resume on the UI thread to close the panel and the popup.
            await Task.Factory.StartNew(() =>
            {
                new CariKartRepository().Update(seciliCari);

            });
            Genel.LoadingPanelClose();
            JalmevexMessageBox.Information("İşlem Tamamlandı");
            popup.DialogResult = true;
            popup.Close();

        }

        /// <summary>
        /// Unlike Duzelt, errors here are caught: the loading panel is closed and the message is
        /// shown, and the popup stays open.
        /// </summary>
        public async void Ekle()
        {
            try
            {


                // The duplicate check queries the local account table in both modes, and also the
                // ERP card table when the card is then written there.
                bool codeKontrol = new CariKartRepository().Any(a => a.CODE.ToLower() == CODE.Text.ToLower());
                if (codeKontrol == false && Genel.AYARLAR.BAGIMSIZ_KULLANIM == true)
                    codeKontrol = new LogoClcardViewRepository().Any(a => a.CODE.ToLower() == CODE.Text.ToLower());

                if (codeKontrol == true)
                {
                    JalmevexMessageBox.Information("Cari Kodu Daha Önceden Eklenmiş");
                    return;
                }
                // EINVOICETYP is forced to 0 for new cards, whatever its check box shows. ACTIVE
                // is read from the check box.
                var model = AutoBind.ModelDoldur<DP_CARILER>(null, content);
                model.EINVOICETYP = 0;
                model.ACTIVE = (short)(CHECK_ACTIVE.IsChecked == true ? 1 : 0);
                Genel.LoadingPanelOpen();

                // In independent mode only the Logo card is written, and on the UI thread;
                // otherwise only the local row is written, on a worker task.
                if (Genel.AYARLAR.BAGIMSIZ_KULLANIM == true)
                {
                    new LogoClcardViewRepository().Add(kayitHazirlaCLCARD(model));
                }
                else
                {
                    await Task.Factory.StartNew(() =>
                    {
                        new CariKartRepository().Add(model);

                    });
                }
                Genel.LoadingPanelClose();
                JalmevexMessageBox.Information("İşlem Tamamlandı");
                popup.DialogResult = true;
                popup.Close();
            }
            catch (Exception ex)
            {
                // The panel may not be open yet if the failure came from the duplicate check, and
                // closing it again covers both cases.
                Genel.LoadingPanelClose();
                JalmevexMessageBox.Alert(ex.Message);
            }
        }

        /// <summary>
        /// Copies the matching fields from the local model and sets the rest to fixed values. Each
        /// call makes a new GUID.
        /// </summary>
        private LOGO_CLCARD kayitHazirlaCLCARD(DP_CARILER dpCariler)
        {
            LOGO_CLCARD logoClcard = new LOGO_CLCARD();

            logoClcard.CODE = dpCariler.CODE;
            logoClcard.DEFINITION_ = dpCariler.DEFINITION_;
            logoClcard.SPECODE = dpCariler.SPECODE;
            logoClcard.CYPHCODE = dpCariler.CYPHCODE;
            logoClcard.CITY = dpCariler.CITY;
            logoClcard.POSTCODE = dpCariler.POSTCODE;
            logoClcard.TELNRS1 = dpCariler.TELNRS1;
            logoClcard.TELNRS2 = dpCariler.TELNRS2;
            logoClcard.FAXNR = dpCariler.FAXNR;
            logoClcard.TAXNR = dpCariler.TAXNR;
            logoClcard.TAXOFFICE = dpCariler.TAXOFFICE;
            logoClcard.INCHARGE = dpCariler.INCHARGE;
            logoClcard.EMAILADDR = dpCariler.EMAILADDR;
            logoClcard.TOWNCODE = dpCariler.TOWNCODE;
            logoClcard.TOWN = dpCariler.TOWN;
            logoClcard.CITYCODE = dpCariler.CITYCODE;
            
            logoClcard.TELCODES1 = dpCariler.TELCODES1;
            logoClcard.TELCODES2 = dpCariler.TELCODES2;
            logoClcard.FAXCODE = dpCariler.FAXCODE;
            logoClcard.CONSCODEREF = dpCariler.CONSCODEREF;
            logoClcard.SPECODE2 = dpCariler.SPECODE2;
            logoClcard.SPECODE3 = dpCariler.SPECODE3;
            logoClcard.SPECODE4 = dpCariler.SPECODE4;
            logoClcard.SPECODE5 = dpCariler.SPECODE5;
            logoClcard.TCKNO = dpCariler.TCKNO;
            logoClcard.EINVOICEID = dpCariler.EINVOICEID;
            logoClcard.PROFILEID = dpCariler.PROFILEID;
            logoClcard.NAME = dpCariler.NAME;
            logoClcard.SURNAME = dpCariler.SURNAME;
            logoClcard.SENDMOD = dpCariler.SENDMOD;
          
            logoClcard.CURRATETYPE = dpCariler.CURRATETYPE;
            logoClcard.INSTEADOFDESP = dpCariler.INSTEADOFDESP;
            logoClcard.EINVOICETYP = dpCariler.EINVOICETYP;

            // Diğer alanları setleme
            logoClcard.ACTIVE = 0;
            // ACTIVE, CARDTYPE and the five BRWS flags are constants, not read from the model. As
            // a result, a card saved as active on the form is written with ACTIVE 0.
            logoClcard.CARDTYPE = 3;
            // Only the two address lines are turned from null to ""; the other copied strings pass
            // through as they are, nulls included.
            logoClcard.ADDR1 = (dpCariler.ADDR1 == null) ? "" : dpCariler.ADDR1;
            logoClcard.ADDR2 = (dpCariler.ADDR2 == null) ? "" : dpCariler.ADDR2;
            // The country typed on the form is ignored here; every card gets this fixed country
            // and code.
            logoClcard.COUNTRY = "TÜRKİYE";
            logoClcard.COUNTRYCODE = "TR";
            logoClcard.PURCHBRWS = 1;
            logoClcard.SALESBRWS = 1;
            logoClcard.IMPBRWS = 1;
            logoClcard.EXPBRWS = 1;
            logoClcard.FINBRWS = 1;

            Guid guid = Guid.NewGuid();
            logoClcard.GUID = guid.ToString();
            return logoClcard;
        }

        private void btn_gozat_my_Click(object sender, EventArgs e)
        {
        }

        private void btn_KLAVYE_Click(object sender, RoutedEventArgs e)
        {
            Genel.klavyeAc();
        }

       
    }
}
