/*
 * Finishes sales on this screen and fills its product grid. KasaOperasyonu and the split-payment
 * click handler both may ask for a sales advisor first. They then turn the basket into DTOs with
 * SepetItemDtoGetir and create a receipt and its collections through OperasyonManager. After that
 * they print, remember the paid total and clear the basket; the split path can instead send items
 * and payments to a connected Inpos cash register. The grid is filled by group or special code,
 * and the code buttons are then rebuilt from the products now shown, each one reloading the grid
 * for its code. SepeteUrunEkle prices and adds a product, while the customer-display methods share
 * one global window under a lock, throttle its recreation and debounce its updates.
 */
using DevExpress.Mvvm.Native;
using System;
using System.Collections.Generic;
using System.Data;
using System.Diagnostics;
using System.Linq;
using System.Threading;
using System.Windows;
using System.Windows.Controls;
using System.Windows.Input;
using System.Windows.Media;
using ObroBex.DAL.Dto;
using ObroBex.DAL.Enums;
using ObroBex.Wpf.Classes;
using ObroBex.Wpf.Popup;
using ObroBex.DAL.Models;
using DevExpress.Xpf.Core.Native;
using DevExpress.XtraReports.Parameters;

using Newtonsoft.Json;
using Newtonsoft.Json.Converters;
using DevExpress.Xpf.Grid;
using FontAwesome.Sharp;
using Inpos;
using System.Windows.Threading;
using DevExpress.Xpf.LayoutControl;

namespace ObroBex.Wpf.UserControls
{
    public partial class AraSatisAlisEkrani : System.Windows.Controls.UserControl
    {
        /// <summary>
        /// Completes a single-payment sale: ZNO and Z_SIRANO are passed unchanged into both the
        /// receipt and every collection it creates, while odemeTipi decides whether collections are
        /// written at all.
        /// </summary>
        public void KasaOperasyonu(OdemeTipi odemeTipi, uint ZNO, uint Z_SIRANO)
        {
            bool basarili = false;
            DP_FIS yeniFis = new DP_FIS();
            // The loading panel opens before the empty-basket check and closes below in every
            // case, before any message or print dialog is shown.
            Genel.LoadingPanelOpen();
            if (SepeturunListesi.Count != 0)
            {
                bool devamEt = true;
                // When advisor selection is required, a cancelled popup leaves devamEt false, so
                // no receipt is created and basarili stays false.
                if (Genel.AYARLAR.SATISTA_SATICI_SOR == true)
                {
                    devamEt = false;
                    this.Opacity = 0.9;
                    JalmevexPopup jalmevexPopup = new JalmevexPopup(new SatisDanismaniSecPopup(Genel.AYARLAR.SATISTA_SATICI_SIFRE_SOR.GetValueOrDefault()), true);
                    jalmevexPopup.Baslik = "Satış Danışmanı Seçiniz";
                    jalmevexPopup.ShowDialog();
                    if (jalmevexPopup.DialogResult == true)
                    {
                        this.SeciliSatisiDanismani = jalmevexPopup.SeciliSatisDanismani;
                        devamEt = true;
                    }
                    this.Opacity = 1;
                }

                if (devamEt)
                {
                    var sepetlistesi = SepetItemDtoGetir(SepeturunListesi);
                    short bilgifisi = 0;
                    // The active info-receipt flag is parsed through its string form, so a value
                    // that is not a whole number within short's range throws here.
                    bilgifisi = short.Parse(_anaEkran.bilgiFisiAktif.ToString());
                    // The returned receipt is kept in _seciliFis, and its FICHENO is used for the
                    // log entry and for printing below.
                    yeniFis = new BLL.OperasyonManager().FisOlustur(Genel.AYARLAR.FIS_BASLANGIC_NO, SeciliVeresiye, Genel.AktifKullanici(), SeciliSatisiDanismani, sepetlistesi, ZNO, Z_SIRANO, IadeIslemi, IadeFisNo, odemeTipi, bilgiFisi: bilgifisi);
                    _seciliFis = yeniFis;
                    new BLL.OperasyonManager().Log_Olustur(DAL.Enums.LogIslemTuru.Satis, $"Ara Satış Kasa Ödeme:{yeniFis.FICHENO} -- {odemeTipi.ToString()}", Genel.AktifKullanici().ADI_SOYADI);
                    // Only cash, free and credit-card payments create collection records here;
                    // other payment types leave the receipt without them.
                    if (odemeTipi == OdemeTipi.Nakit || odemeTipi == OdemeTipi.Serbest || odemeTipi == OdemeTipi.KrediKarti)
                    {
                        // Entries are grouped by payment type and collection name and ordered by
                        // payment type descending; each group produces one collection, built from
                        // the Cari and TahsilatEdilenTutar of its first entry.
                        var tahsilatlistesi = Genel.TahsilatListesi.GroupBy(a => new { a.OdemeTipi, a.TahsilatAdi }).OrderByDescending(a => a.Key.OdemeTipi).ToList();
                        foreach (var odeme in tahsilatlistesi)
                        {
                            new BLL.OperasyonManager().TahsilatOlustur(yeniFis, odeme.FirstOrDefault().Cari, Genel.AktifKullanici(), SeciliSatisiDanismani, Convert.ToDouble(odeme.FirstOrDefault().TahsilatEdilenTutar), ZNO, Z_SIRANO, odeme.FirstOrDefault().OdemeTipi, IadeIslemi, aktifSeciliBankaId);
                        }
                    }
                    basarili = true;
                }
            }
            else
            {
                JalmevexMessageBox.Alert("Lütfen Ürün Ekleyiniz");
            }
            Genel.LoadingPanelClose();
            if (basarili == true)
            {
                if (Genel.TerminalAyar != null && Genel.TerminalAyar.FIS_YAZICI_AKTIF == true)
                {
                    FisBas(yeniFis.FICHENO, SeciliVeresiye, "");
                }
                // The receipt-printer check is independent of makbuzSor, so with both enabled the
                // receipt is printed and the user is still asked about a separate slip.
                if (makbuzSor && JalmevexMessageBox.Confirm("İşlem Tamamlandı. Makbuz Yazdırmak İstermisiniz?"))
                {
                    fisYazdir("", SeciliVeresiye, "");
                }
                // The total is summed before SepetTemize runs; after clearing, the basket would
                // give zero.
                SonOdenenTutar = SepeturunListesi.Sum(p => p.Tutar);
                SeciliVeresiye = Genel.ONTANIMLICARI;
                SepetTemize(false);
                // The closing POS popup is shut through the dispatcher so the window is touched on
                // its own UI thread.
                if (Genel.PosSatisSonlandirPopup != null)
                {
                    this.Dispatcher.Invoke(() =>
                    {
                        Genel.PosSatisSonlandirPopup.Close();
                    });
                }
            }
        }

        /// <summary>
        /// Split-payment button: with a non-default customer and payment types enabled in settings,
        /// it returns at once and does nothing.
        /// </summary>
        private void btn_parcali_odeme_my_Click(object sender, EventArgs e)
        {
            if (!(seciliveresiye.LOGICALREF == Genel.ONTANIMLICARI.LOGICALREF))
            {
                if (Genel.AYARLAR.SATIS_ODEMETURU_AKTIF == true)
                    return;
            }

            bool basarili = false;
            bool devamEt = true;
            DP_FIS yeniFis = new DP_FIS();
            if (Genel.AYARLAR.SATISTA_SATICI_SOR == true)
            {
                devamEt = false;
                this.Opacity = 0.9;
                JalmevexPopup jalmevexPopup = new JalmevexPopup(new SatisDanismaniSecPopup(Genel.AYARLAR.SATISTA_SATICI_SIFRE_SOR.GetValueOrDefault()), true);
                jalmevexPopup.Baslik = "Satış Danışmanı Seçiniz";
                jalmevexPopup.ShowDialog();
                if (jalmevexPopup.DialogResult == true)
                {
                    this.SeciliSatisiDanismani = jalmevexPopup.SeciliSatisDanismani;
                    devamEt = true;
                }
                this.Opacity = 1;
            }
            if (devamEt)
            {
                // nakit is true when the selected customer is the configured default customer ID,
                // and it is passed to the popup as the walk-in case.
                bool nakit = (Int32)SeciliVeresiye.LOGICALREF == Genel.AYARLAR.ONDEGER_CARI_ID;
                this.Opacity = 0.9;
                Popup.ParcaliOdemePopup parcaliOdemePopup = new ParcaliOdemePopup(SepeturunListesi, SeciliSatisiDanismani, SeciliVeresiye, nakit);
                bool? dialogResult = parcaliOdemePopup.ShowDialog();
                // The change text is built whether the dialog was confirmed or cancelled,
                // combining the payment history with the change label.
                lblParaUstu = parcaliOdemePopup.OdemeGecmisiDetaylari + "\r\n" + parcaliOdemePopup.lbl_paraustu.Content.ToString();
                if (dialogResult == true)
                {
                    var odemeReferanslari = Genel.TahsilatListesi.GroupBy(a => new { a.OdemeTipi, a.TahsilatAdi }).OrderByDescending(a => a.Key.OdemeTipi).ToList();
                    var sepetlistesi = SepetItemDtoGetir(SepeturunListesi);
                    DP_FIS yeniFis2 = new DP_FIS();
                    // The register path runs only when the terminal has a cash register enabled,
                    // it is connected, the custom switch is on and no receipt has been printed
                    // yet; otherwise the receipt is stored in the database.
                    if (Genel.TerminalAyar.YAZARKASA_AKTIF == true && Genel.YazarKasaBaglandimi == true && !fisbasildimi && Genel.Custom_YazarKasaEnable == true)
                    {
                        InposEcrSaleTotals sale = default(InposEcrSaleTotals);

                        odemebutonubasildi = true;
                        //login
                        Inpos.InposExt.Login(timeout);
                        // Blocks the calling thread for half a second after login before the sale
                        // is started.
                        Thread.Sleep(500);

                        //satışbaşlat, ilk gelen ürün saleitem önceki multipleitemler eklenmeli.
                        saleItems.count = 0;
                        // Any open sale on the register is cancelled first so StartSale begins
                        // from an empty sale.
                        error = Inpos.InposExt.CancelSale(timeout);
                        Inpos.InposExt.StartSale(timeout);
                        foreach (var item in SepeturunListesi)
                        {
                            if (saleItems.count == 0)
                            {
                                InposEcrSaleItem saleItem;
                                saleItem.name = item.UrunAdi;
                                // Amounts go to the device as integers in hundredths: a unit price
                                // of 12.50 becomes 1250.
                                saleItem.unitPrice = Convert.ToUInt64(item.BirimFiyati * 100);
                                // Quantity is sent in thousandths: 1.5 pieces becomes 1500.
                                saleItem.multiplier = Convert.ToUInt32(item.Miktar * 1000);
                                saleItem.discountRate = 0;
                                saleItem.discountAmount = 0;
                                // VAT rate maps to the register section: 0 gives 1, 1 gives 2, 10
                                // gives 3, and any other rate, such as 20, gives 4.
                                saleItem.section = item.KDV != 0 ? (item.KDV == 1 ? (byte)2 : (item.KDV == 10 ? (byte)3 : (byte)4)) : (byte)1;
                                saleItem.unit = Unit.Pce;
                                //satışekle
                                error = Inpos.InposExt.AddSaleItem(timeout, ref saleItem, ref sale);
                            }
                            else
                            {
                                //multipleitem ekle
                                error = Inpos.InposExt.AddMultipleSaleItems(timeout, ref saleItems, ref sale);
                            }
                            // The multiple-item counter is reset after every basket line, so each
                            // following line starts again with count zero.
                            saleItems.count = 0;

                        }
                        // Each payment group sends its summed amount in hundredths; only cash and
                        // card are sent, and a card payment also runs inPosIslemi for that type.
                        foreach (var odeme in odemeReferanslari)
                        {
                            var tip = odeme.FirstOrDefault().OdemeTipi;
                            var toplam = odeme.Sum(a => a.TahsilatEdilenTutar);
                            if (tip == OdemeTipi.Nakit)
                            {
                                error = Inpos.InposExt.AddPayment(PaymentType.Nakit, Convert.ToUInt64(toplam * 100));
                            }
                            if (tip == OdemeTipi.KrediKarti)
                            {
                                error = Inpos.InposExt.AddPayment(PaymentType.Kart, Convert.ToUInt64(toplam * 100));
                                inPosIslemi(tip);
                            }
                        }
                    }
                    else
                    {
                        short bilgifisi = 0;
                        bilgifisi = short.Parse(_anaEkran.bilgiFisiAktif.ToString());
                        // Split-payment receipts carry zero for both Z numbers and use the
                        // Parcali_Odeme type; the selected customer and sales advisor are passed
                        // as in the single-payment path.
                        yeniFis2 = new BLL.OperasyonManager().FisOlustur(Genel.AYARLAR.FIS_BASLANGIC_NO, SeciliVeresiye, Genel.AktifKullanici(), SeciliSatisiDanismani, sepetlistesi, 0, 0, IadeIslemi, IadeFisNo, OdemeTipi.Parcali_Odeme, bilgiFisi: bilgifisi);
                        _seciliFis = yeniFis2;
                        foreach (var odeme in odemeReferanslari)
                        {
                            var tip = odeme.FirstOrDefault().OdemeTipi;
                            if (tip == OdemeTipi.Nakit || tip == OdemeTipi.Serbest || tip == OdemeTipi.KrediKarti)
                            {
                                // Unlike KasaOperasyonu, each group here writes the sum of all its
                                // entries, so two cash entries of 30 and 20 become one cash
                                // collection of 50.
                                new BLL.OperasyonManager().TahsilatOlustur(yeniFis2, odeme.FirstOrDefault().Cari, Genel.AktifKullanici(), SeciliSatisiDanismani, Convert.ToDouble(odeme.Sum(a => a.TahsilatEdilenTutar)), 0, 0, tip, IadeIslemi, aktifSeciliBankaId);
                            }
                        }
                        basarili = true;

                    }
                    // Printing, total capture and basket clearing run only after the receipt has
                    // been stored in the database.
                    if (basarili == true)
                    {
                        if (Genel.TerminalAyar != null && Genel.TerminalAyar.FIS_YAZICI_AKTIF == true)
                        {
                            FisBas(yeniFis2.FICHENO, SeciliVeresiye, "");
                        }
                        SonOdenenTutar = SepeturunListesi.Sum(p => p.Tutar);
                        SeciliVeresiye = Genel.ONTANIMLICARI;
                        SepetTemize(false);
                    }
                }
                this.Opacity = 1;
            }
        }
        /// <summary>
        /// Copies each basket line into a DTO field by field, with STOK mapped to Stok; the order
        /// of the list is kept, and an empty basket gives an empty list.
        /// </summary>
        private List<SepetItemDto> SepetItemDtoGetir(List<SepetItem> sepetlistesi)
        {
            return sepetlistesi.Select(a => new SepetItemDto
            {
                AraTutar = a.AraTutar,
                BirimFiyati = a.BirimFiyati,
                IskontoOrani = a.IskontoOrani,
                IskontoTutar = a.IskontoTutar,
                KalanStokMiktari = a.KalanStokMiktari,
                KDV = a.KDV,
                KDVTutar = a.KDVTutar,
                Miktar = a.Miktar,
                Sira = a.Sira,
                Tutar = a.Tutar,
                UrunAdi = a.UrunAdi,
                UrunId = a.UrunId,
                Stok = a.STOK
            }).ToList();
        }


        #region Event
        private void SepetSecimKontrol(object sender)
        {
            SepetItem itemsender = (SepetItem)sender;
            // Clicking the already selected line clears the selection; clicking any other line
            // selects it.
            if (itemsender.IsSecilimi == true)  //zaten seçili ise ekranda öyle gösteriliyordu.
                SeciliSepetItem = null;
            else
                SeciliSepetItem = itemsender;
        }
        private void İtem_JalmevexSepetItemClick(object sender, EventArgs e)
        {
            SepetSecimKontrol(sender);
        }
        #endregion//////////////////////////////////////////////////////////////////////////////////////////


	/// <summary>
	/// Shows the products whose Group equals karsilik, ordered by screen order number and then by
	/// name.
	/// </summary>
	private async void UrunListesiDoldur(string karsilik)
	{
		var liste = PLUUrunListesi
			.Where(a => a.Group == karsilik)
			.OrderBy(x => x.EkranSiraNo)
			.ThenBy(x => x.Name)
			.ToList();	
		// The grid is hidden while its rows and columns are rebuilt and shown again before the
		// buttons are filled in.
		UrunlerGrid.Visibility = System.Windows.Visibility.Hidden;
		Genel.CreateDynamicGrid(UrunlerGrid, PLUUrunListesi.Count, Genel.TerminalAyar.SATIS_EKRANI_SUTUN_SAYISI.Value);
		
		UrunlerGrid.Visibility = System.Windows.Visibility.Visible;

		// The layout handler is detached before filling so it does not fire while the new buttons
		// are laid out.
		UrunlerGrid.LayoutUpdated -= UrunlerGrid_LayoutUpdated;
		await PLUUrunDoldur(liste);
		
		// Runs after the awaited fill, because the code buttons are derived from the product
		// buttons now in the grid.
		SpecodeButonlariOlustur();
	}

        /// <summary>
        /// Shows the products whose Specode equals the given code exactly; products with an empty
        /// code never match.
        /// </summary>
        private async void UrunListesiDoldurSpecode(string specode)
	{
		var liste = PLUUrunListesi
			.Where(a => !string.IsNullOrEmpty(a.Specode) && a.Specode == specode)
			.OrderBy(x => x.EkranSiraNo)
			.ThenBy(x => x.Name)
			.ToList();	
		UrunlerGrid.Visibility = System.Windows.Visibility.Hidden;
		Genel.CreateDynamicGrid(UrunlerGrid, liste.Count, Genel.TerminalAyar.SATIS_EKRANI_SUTUN_SAYISI.Value);

		UrunlerGrid.Visibility = System.Windows.Visibility.Visible;
		UrunlerGrid.LayoutUpdated -= UrunlerGrid_LayoutUpdated;
		
		await PLUUrunDoldur(liste);
		
		SpecodeButonlariOlustur();
	}

	/// <summary>
	/// Rebuilds one button for each distinct special code among the products currently shown; with
	/// no layout group, no products or no codes the button area is collapsed.
	/// </summary>
	private void SpecodeButonlariOlustur()
	{
		try
		{
			var buttonGroup = FindName("specodeButonLayoutGroup") as DevExpress.Xpf.LayoutControl.LayoutGroup;
			if (buttonGroup == null) 
			{
				btnSpecodeAltAlan.Visibility = System.Windows.Visibility.Collapsed; 
				return;
			}

			// Old buttons are removed first, so repeated calls do not pile up duplicates.
			buttonGroup.Children.Clear();

			// Mevcut ürünlerden specode'ları topla
			var tumUrunler = UrunlerGrid.Children.OfType<UrunButton>()
				.Where(btn => btn.Urun != null)
				.Select(btn => btn.Urun)
				.ToList();

			if (tumUrunler == null || !tumUrunler.Any())
			{
				btnSpecodeAltAlan.Visibility = System.Windows.Visibility.Collapsed; 
				return;
			}

			// Codes are trimmed before Distinct, so "A " and "A" give a single button "A".
			List<string> specodeListesi = tumUrunler
				.Where(a => a != null && !string.IsNullOrEmpty(a.Specode) && !string.IsNullOrWhiteSpace(a.Specode))
				.Select(a => a.Specode.Trim())
				.Distinct()
				.OrderBy(s => s)
				.ToList();

			if (specodeListesi != null && specodeListesi.Any())
			{
				btnSpecodeAltAlan.Visibility = System.Windows.Visibility.Visible;
				
				foreach (var specode in specodeListesi)
				{
					var layoutItem = new LayoutItem() { Width = 100 };
					
					var buttonContent = new StackPanel { Orientation = System.Windows.Controls.Orientation.Horizontal };
					
					var iconImage = new IconImage()
					{
						Icon = IconChar.Tag,
						Margin = new Thickness(12),
						Style = (Style)FindResource("SatismenuButtonIcon")
					};
					buttonContent.Children.Add(iconImage);
					
					var textBlock = new TextBlock()
					{
						Text = specode,
						Width = 50,
						TextWrapping = TextWrapping.Wrap,
						Style = (Style)FindResource("menuButtonText"),
						TextAlignment = TextAlignment.Center
					};
					buttonContent.Children.Add(textBlock);
					
					var button = new System.Windows.Controls.Button()
					{
						Style = (Style)FindResource("SatismenuButton2"),
						Content = buttonContent
					};
					
					button.Resources["Background"] = new SolidColorBrush(Color.FromRgb(70, 130, 180));
					button.Resources["Foreground"] = new SolidColorBrush(Colors.White);
					button.Resources.Add(typeof(Border), new Style(typeof(Border)) 
					{ 
						Setters = { new Setter(Border.CornerRadiusProperty, new CornerRadius(10)) } 
					});

					// Capture the specode value to avoid closure issue
					string specodeValue = specode;
					// Each click reloads the grid for that code, which in turn rebuilds these
					// buttons from the narrowed product list.
					button.Click += (s, e) =>
					{
						UrunListesiDoldurSpecode(specodeValue);
					};
					
					layoutItem.Content = button;
					buttonGroup.Children.Add(layoutItem);
				}
			}
			else
			{
				btnSpecodeAltAlan.Visibility = System.Windows.Visibility.Collapsed; 
			}
		}
		catch (Exception ex)
		{
			// Failures such as a missing style resource are only written to debug output; the
			// screen keeps whatever buttons were added before the error.
			Debug.WriteLine("Specode butonları oluşturma hatası: " + ex.Message);
		}
	}


        /// <summary>
        /// Picks the price column for the active tariff: 0 to 4 select Price0 to Price4, and any
        /// other value, such as 7, falls back to Price1.
        /// </summary>
        private decimal fiyatGetir(DPV_STOKLAR Urun)
        {
            return SatisFiyatTarife == 0 ? Convert.ToDecimal(Urun.Price0) :
                 SatisFiyatTarife == 1 ? Convert.ToDecimal(Urun.Price1) :
                 SatisFiyatTarife == 2 ? Convert.ToDecimal(Urun.Price2) :
                 SatisFiyatTarife == 3 ? Convert.ToDecimal(Urun.Price3) :
                 SatisFiyatTarife == 4 ? Convert.ToDecimal(Urun.Price4) :
                                         Convert.ToDecimal(Urun.Price1);
        }
        /// <summary>
        /// Adds a product to the basket at the tariff price, refreshes the customer display when a
        /// line was added, and may then ask for quantity and price.
        /// </summary>
        async void SepeteUrunEkle(DPV_STOKLAR Urun, decimal? miktar = null, bool? miktarPencereAcma = null)
        {
            decimal urunFiyat = fiyatGetir(Urun);

            // Base ürün ekleme işlemini önce yap
            var baseResult = await AddProductToSepetAsync(Urun, urunFiyat, miktar);

            // Ekleme yapıldıysa müşteri ekranını güncelle
            if (baseResult.Added && Genel.AYARLAR.MUSTERI_EKRANI_AKTIF == true)
            {
                UpdateCustomerDisplayImmediate();
            }

            // Miktar penceresi açma işlemi
            bool miktarPencereAcilacakmi = miktarPencereAcma ?? (Urun.CASESOPEN.GetValueOrDefault() && SeciliVeresiye.LOGICALREF == Genel.ONTANIMLICARI.LOGICALREF);
            if (miktarPencereAcilacakmi)
            {

                int carilogicalref = SeciliVeresiye.LOGICALREF;
                bool carinakit = carilogicalref == Genel.AYARLAR.ONDEGER_CARI_ID;

                // Eğer Gerçek bir firma ise ve PosSatişAc false ise Sepeti ilk dolduruyoruz.
                if (!carinakit && Genel.AYARLAR.SATIS_ODEMETURU_AKTIF != true)
                {
                    // scanningCount is 2 when the base add succeeded and 1 otherwise.
                    var pencere = new SatisFiyatPenceresi2_Popup(scanningCount: baseResult.Added ? 2 : 1, urunMiktari: miktar, firstItemFiyat: 0);
                    pencere.ShowDialog();
                    if (pencere.OkKapat)
                    {
                        if (pencere.UrunMiktari?.Miktar > 0)
                        {
                            var updateMiktar = await UpdateProductAsync(Urun, (decimal)pencere.UrunMiktari?.Miktar, pencere.UrunMiktari?.UrunFiyati, pencere.UrunMiktari.ChangeMiktar);

                            // Miktar güncelleme sonrası müşteri ekranını güncelle
                            if (updateMiktar.Updated && Genel.AYARLAR.MUSTERI_EKRANI_AKTIF == true)
                            {
                                UpdateCustomerDisplayImmediate();
                            }
                        }
                    }
                }
                else
                {
                    var pencere = new SatisFiyatPenceresi2_Popup(scanningCount: baseResult.Added ? 2 : 1, urunMiktari: miktar, firstItemFiyat: 0);
                    pencere.ShowDialog();
                    if (pencere.OkKapat)
                    {
                        // A closed window without a quantity is passed on as zero quantity and
                        // zero price.
                        decimal sonMikar = pencere.UrunMiktari?.Miktar ?? 0;
                        await KasaOperasyonuBase(Urun, sonMikar, pencere.UrunMiktari?.ProductPrice ?? 0);
                    }
                }
            }
        }

        #region Customer Display Screen Methods

        /// <summary>
        /// Opens or reuses the single global customer display; the shared flag, window and
        /// timestamp are only changed while holding CustomerDisplayLock.
        /// </summary>
        private void InitializeCustomerDisplay()
        {
            if (Genel.AYARLAR.MUSTERI_EKRANI_AKTIF == true)
            {
                // Global değişkenleri lock ile koru
                lock (Genel.CustomerDisplayLock)
                {
                    // Eğer ekran zaten aktifse ve geçerli ise, yeni ekran oluşturma
                    if (Genel.MusteriEkraniAktif == 1 &&
                        Genel.GlobalCustomerDisplay != null &&
                        Genel.GlobalCustomerDisplay.IsVisible)
                    {
                        // Sadece mevcut ekranı güncelle
                        UpdateCustomerDisplay();
                        // A visible active window is reused, and only its data is refreshed.
                        return;
                    }

                    // Throttle check: Son creation'dan bu yana geçen süre
                    var timeSinceLastCreation = DateTime.Now - lastCustomerDisplayCreation;
                    // Within the minimum interval since the last creation, no new window is made
                    // and only an update is scheduled.
                    if (timeSinceLastCreation < MIN_CUSTOMER_DISPLAY_CREATION_INTERVAL)
                    {
                        // Çok erken - mevcut ekranı güncelle
                        UpdateCustomerDisplay();
                        return;
                    }

                    // The flag is set before the window is created, so a failed creation below
                    // still leaves it at 1.
                    Genel.MusteriEkraniAktif = 1;

                    // Mevcut kapalı ekranı temizle
                    if (Genel.GlobalCustomerDisplay != null)
                    {
                        // Errors while closing the old window are ignored so a new one can still
                        // be created.
                        try
                        {
                            Genel.GlobalCustomerDisplay.Hide();
                            Genel.GlobalCustomerDisplay.Close();
                            Genel.GlobalCustomerDisplay = null;
                        }
                        catch { }
                    }

                    // Yeni customer display oluştur
                    try
                    {
                        Genel.GlobalCustomerDisplay = new CustomerDisplay();
                        Genel.GlobalCustomerDisplay.WindowState = System.Windows.WindowState.Normal;
                        Genel.GlobalCustomerDisplay.Show();
                        Genel.GlobalCustomerDisplay.Activate();

                        // Son creation zamanını güncelle
                        lastCustomerDisplayCreation = DateTime.Now;
                    }
                    catch (Exception ex)
                    {
                        Debug.WriteLine($"CustomerDisplay oluşturma hatası: {ex.Message}");
                    }
                }

                // İlk veriyi yükle (lock dışında - screen zaten oluşturulmuş)
                UpdateCustomerDisplay();
            }
        }

        /// <summary>
        /// Debounces display updates: stopping and restarting the timer before it ticks postpones
        /// the pending refresh, so a burst of calls gives one refresh after the last call.
        /// </summary>
        private void UpdateCustomerDisplay()
        {
            // Performance: Debounced update kullan
            if (Genel.AYARLAR.MUSTERI_EKRANI_AKTIF == true)
            {
                customerDisplayUpdateTimer.Stop();
                customerDisplayUpdateTimer.Start();
            }
        }

        #endregion
    }
}
