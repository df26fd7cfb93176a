/*
 * Drives the sales screen for a single restaurant table, whose table and area are given to the
 * constructor. The constructor sets button visibility from global settings, binds function-key
 * hotkeys, opens the serial scale port and picks the starting price tier. On Loaded it waits
 * briefly, then loads customers, products and the table's open order in parallel. Back on the
 * dispatcher it sets up the grid, selects the default customer and rebuilds the basket from the
 * stored order lines. Property setters for the selected item, the selected credit customer and
 * return mode each swap whole groups of buttons, so the visible toolbar always follows the current
 * state.
 */
using System;
using System.Collections.Generic;
using System.Diagnostics;
using System.IO.Ports;
using System.Linq;
using System.Threading;
using System.Threading.Tasks;
using System.Windows;
using System.Windows.Controls;
using System.Windows.Documents;
using System.Windows.Input;
using System.Windows.Media;
using System.Windows.Threading;

using DevExpress.Xpf.LayoutControl;

using Inpos;

using ObroBex.BLL;
using ObroBex.DAL.Models;
using ObroBex.Report;
using ObroBex.Wpf.Classes;

namespace ObroBex.Wpf.UserControls
{
public partial class RestorantSatisAlisEkrani : UserControl
	{
	/// <summary>
	/// Taken from SynchronizationContext.Current while the constructor runs on the UI thread.
	/// </summary>
	private readonly SynchronizationContext synchronizationContext;

	/// <summary>
	/// Backing field for SeciliSepetItem; the setter clears IsSecilimi on the old item, so at most
	/// one basket item is marked as selected through it.
	/// </summary>
	private SepetItemRestoran secilisepet;

	private DP_AYARLAR ayar;

	private int _masaID;

	private int _bolgeID;

	private string _masaAdi;

	private string _bolgeAdi;

	private DP_SIPARIS aktifSiparis;

	/// <summary>
	/// Raised while SepetiSiparistenYukle rebuilds the basket from stored order lines, and lowered
	/// only after totals and the customer display are refreshed.
	/// </summary>
	private bool _suspendSiparisSync;

	private DPV_CARILER seciliveresiye;

	private Thread comm1Thread;

	private string odemeSekli;

	private bool terazi1flag;

	private readonly SatisAnaEkran _anaEkran;

	/// <summary>
	/// Port object supplied by the caller; the constructor configures it only while it is closed,
	/// then opens it and attaches ReadIn.
	/// </summary>
	private SerialPort serial1;

	private bool iadeIslemi;

	private double terazi;

	private decimal sonodenentutar;

	public List<SepetItemRestoran> SepeturunListesi;

	/// <summary>
	/// Backing field for SatisFiyatTarife, which also copies the value into
	/// Genel.SatisFiyatTarifesi.
	/// </summary>
	private int satisFiyatindex;

	private static bool _isPreWarmed;

	private InposEcrMultipleSaleItems saleItems;

	private uint timeout;

	private InposExtError error;

	public bool odemebutonubasildi;

	private bool fisbasildimi;

	private InposSaleReceipt receipt;

	private DP_FIS _seciliFis;

	private string lblParaUstu;

	private List<DPV_STOKLAR> PLUUrunListesi;

	private List<DP_KATEGORI> kategorilistesi;

	private DateTime previousTime;

	private string arasatisadi;

	/// <summary>
	/// Basket total; the SeciliVeresiye setter compares it with the customer's remaining credit
	/// limit.
	/// </summary>
	private decimal toplamtutar;

	[DebuggerBrowsable(DebuggerBrowsableState.Never)]
	private decimal toplamIade;

	private decimal toplamkdvtutar;

	private decimal toplamaratutar;

	private bool _aramaAktifMi;
		// The named controls (stack_normal_butonlar ... watersayfaadi) are declared by RestorantSatisAlisEkrani.xaml.

		public SepetdekiUrunlerFisiReport SonYazdirilanFis { get; set; }

		public bool AlreadySavedForClose { get; set; } = false;

		public SepetItemRestoran SeciliSepetItem
	{
		get
		{
			return secilisepet;
		}
		set
		{
			// Clearing the selection brings back the normal toolbar and hides the buttons for the
			// selected item.
			if (value == null)
			{
				if (secilisepet != null)
				{
					secilisepet.IsSecilimi = false;
				}
				stack_sepet_secili_button.Visibility = Visibility.Collapsed;
				stack_normal_butonlar.Visibility = Visibility.Visible;
				secilisepet = value;
				return;
			}
			if (secilisepet != null)
			{
				secilisepet.IsSecilimi = false;
			}
			secilisepet = value;
			secilisepet.IsSecilimi = true;
			// Tag must hold a DPV_STOKLAR, or the cast throws; SepetiSiparistenYukle stores the
			// stock row there.
			DPV_STOKLAR stok = (DPV_STOKLAR)secilisepet.Tag;
			// The scale button for the item is shown only when the stock's PLU is the string "2".
			if (stok.PLU == "2")
			{
				btn_sepet_urun_terazi.Visibility = Visibility.Visible;
			}
			else
			{
				btn_sepet_urun_terazi.Visibility = Visibility.Collapsed;
			}
			stack_sepet_secili_button.Visibility = Visibility.Visible;
			stack_normal_butonlar.Visibility = Visibility.Collapsed;
		}
	}

		public DPV_CARILER SeciliVeresiye
	{
		get
		{
			return seciliveresiye;
		}
		set
		{
				// A null assignment falls back to Genel.ONTANIMLICARI, which must be non-null
				// here, because its LOGICALREF is read next.
				seciliveresiye = value;
				if (seciliveresiye == null)
				{
					seciliveresiye = Genel.ONTANIMLICARI;
				}
				// The default customer gets the plain label and all payment buttons; any other
				// customer is treated as a credit sale.
				if (seciliveresiye.LOGICALREF == Genel.ONTANIMLICARI.LOGICALREF)
				{
					lbl_veresiye.Text = seciliveresiye.DEFINITION_.ToSubString(20);
					btn_veresiye_iptal.Visibility = Visibility.Hidden;
					btn_veresiye.IsEnabled = true;
					border_veresiye.Background = Brushes.LightSalmon;
					btn_nakit_satis_yap.Visibility = Visibility.Visible;
					btn_POS_satis_yap.Visibility = Visibility.Visible;
					btn_parcali_odeme.Visibility = Visibility.Visible;
				}
				else
				{
					// With SATIS_ODEMETURU_AKTIF on, cash, POS and split payment are hidden, so a
					// chosen customer can only be settled on credit.
					if (Genel.AYARLAR.SATIS_ODEMETURU_AKTIF.GetValueOrDefault())
					{
						btn_nakit_satis_yap.Visibility = Visibility.Collapsed;
						btn_POS_satis_yap.Visibility = Visibility.Collapsed;
						btn_parcali_odeme.Visibility = Visibility.Collapsed;
					}
					// Limit, balance and remaining amount are left out of the label when
					// LIMITKONTROL is 3.
					lbl_veresiye.Text = seciliveresiye.DEFINITION_ + " <> " + ((seciliveresiye.LIMITKONTROL.GetValueOrDefault() != 3) ? ("Risk Limiti : " + seciliveresiye.RISKLIMITI.ToPara() + " | Bakiye: " + seciliveresiye.BAKIYE.ToPara() + " | Kalan: " + (seciliveresiye.RISKLIMITI - seciliveresiye.BAKIYE).ToPara()) : "");
					btn_veresiye.IsEnabled = false;
					// A null risk limit counts as 0. Example: limit 1000 and balance 800 leave
					// 200; a total of 250 turns the border red, while 150 turns it orange.
					decimal riskLimiti = Convert.ToDecimal(seciliveresiye.RISKLIMITI.GetValueOrDefault());
					decimal kalanLimit = riskLimiti - Convert.ToDecimal(seciliveresiye.BAKIYE);
					// The colour reflects toplamtutar at the moment of assignment, and it changes
					// only when the property is set again.
					if (toplamtutar > kalanLimit)
					{
						border_veresiye.Background = Brushes.Red;
					}
					else
					{
						border_veresiye.Background = Brushes.Orange;
					}
					btn_veresiye_iptal.Visibility = Visibility.Visible;
				}
			}
		}

		public string IadeFisNo { get; set; }

		public bool Terazi1Sabitmi { get; set; }

		public bool IadeIslemi
	{
		get
		{
			return iadeIslemi;
		}
		set
		{
			iadeIslemi = value;
			// Return mode hides the sale-only actions (discounts, price and quantity edits, split
			// and POS payment) and relabels the return and cash buttons.
			if (iadeIslemi)
			{
				btn_tahsilat_item.Visibility = Visibility.Collapsed;
				btn_para_ustu.Visibility = Visibility.Collapsed;
				btn_son_fis_yazdir.Visibility = Visibility.Collapsed;
				btn_sepetliste_indirim.Visibility = Visibility.Collapsed;
				btn_arasatis.Visibility = Visibility.Collapsed;
				btn_parcali_odeme.Visibility = Visibility.Collapsed;
				btn_sepet_urun_indirim.Visibility = Visibility.Collapsed;
				btn_sepet_urun_fiyat_degistir.Visibility =Visibility.Collapsed;
				btn_urun_fiyat_degistir.Visibility = Visibility.Collapsed;
				btn_sepet_miktar_degistir.Visibility = Visibility.Collapsed;
				btn_hediye_fisi.Visibility = Visibility.Collapsed;
				btn_POS_satis_yap.Visibility =Visibility.Collapsed;
				btn_sepet_urun_arttir.Visibility = Visibility.Collapsed;
				txt_iade_text.Text = "İADE İPTAL";
				txt_nakit_Satis.Text = "NAKİT ÖDEME";
				btn_iade_al_popup.Resources["Background"] = new SolidColorBrush(Colors.LightGreen);
			}
			else
			{
				btn_tahsilat_item.Visibility = Visibility.Visible;
				btn_para_ustu.Visibility = Visibility.Visible;
				btn_fis_yazdir.Visibility = Visibility.Visible;
				btn_son_fis_yazdir.Visibility = Visibility.Visible;
				btn_sepetliste_indirim.Visibility = Visibility.Visible;
				btn_arasatis.Visibility = Visibility.Visible;
				btn_parcali_odeme.Visibility = Visibility.Visible;
				btn_sepet_urun_indirim.Visibility = Visibility.Visible;
				btn_sepet_urun_fiyat_degistir.Visibility = Visibility.Visible;
				btn_urun_fiyat_degistir.Visibility = Visibility.Visible;
				btn_sepet_miktar_degistir.Visibility = Visibility.Visible;
				btn_hediye_fisi.Visibility = Visibility.Visible;
				btn_POS_satis_yap.Visibility = Visibility.Visible;
				btn_sepet_urun_arttir.Visibility = Visibility.Visible;
				txt_iade_text.Text = "İADE";
				txt_nakit_Satis.Text = "NAKİT SATIŞ";
				btn_iade_al_popup.Resources["Background"] = new SolidColorBrush(Color.FromRgb(165, 203, 232));
				// Leaving return mode also forgets the receipt number being returned.
				IadeFisNo = null;
			}
		}
	}

		public double TeraziValue
	{
		get
		{
			return terazi;
		}
		set
		{
			terazi = value;
		}
	}
    
	private TextBlock _lbl_sonsatis { get; }

	private TextBlock lbl_satis_fiyat { get; }

	public decimal SonOdenenTutar
	{
		get
		{
			return sonodenentutar;
		}
		set
		{
			sonodenentutar = value;
			_lbl_sonsatis.Text = "SON ÖDENEN TUTAR:" + sonodenentutar.ToPara();
		}
	}

	public int SatisFiyatTarife
	{
		get
		{
			return satisFiyatindex;
		}
		set
		{
			satisFiyatindex = value;
			Genel.SatisFiyatTarifesi = value;
			lbl_satis_fiyat.Text = "SATIŞ FİYAT TARİFESİ: Fiyat " + satisFiyatindex.ToString();
			// Shows the hotkey for the tier: 0 is CTRL+F9, 1 to 4 are F9 to F12, and any other
			// value shows F9.
			lbl_tarife.Content = ((satisFiyatindex == 0) ? "CTRL+F9" : ((satisFiyatindex == 1) ? "F9" : ((satisFiyatindex == 2) ? "F10" : ((satisFiyatindex == 3) ? "F11" : ((satisFiyatindex == 4) ? "F12" : "F9")))));
		}
	}

	public RestorantSatisAlisEkrani(SatisAnaEkran anaEkran, TextBlock lbl_sonsatis, TextBlock _lbl_satis_fiyat, SerialPort seriport, int _masaID, int _bolgeID, string _masaAdi, string _bolgeAdi)
	{
		InitializeComponent();
		// The licence check runs off the UI thread. A non-null result is an error message, which
		// is shown on the dispatcher before the application shuts down and the process exits.
		Task.Run(() => {
			var kontrol = LisansKontrol.Check(DateTime.Parse(BaseClass.MConfigClass.SonIslemTarihi));
			Dispatcher.Invoke(() => {
				if (kontrol != null)
				{
					MessageBox.Show(kontrol);
					Application.Current.Shutdown(110);
					Environment.Exit(10);
				}
			});
		});
		SepeturunListesi = new List<SepetItemRestoran>();
		serial1 = seriport;
		_anaEkran = anaEkran;
		_lbl_sonsatis = lbl_sonsatis;
		lbl_satis_fiyat = _lbl_satis_fiyat;
		this._masaID = _masaID;
		this._bolgeID = _bolgeID;
		this._masaAdi = _masaAdi;
		this._bolgeAdi = _bolgeAdi;
		CheckCariAndLoadKategoriler();
		stack_sepet_secili_button.Visibility = Visibility.Collapsed;
		// Captured after InitializeComponent, while still on the thread that builds the control.
		synchronizationContext = SynchronizationContext.Current;
		loadwatertext();
		btn_veresiye.Visibility = ((Genel.AYARLAR.VERESIYE_SATIS == true) ? Visibility.Visible : Visibility.Collapsed);
		btn_veresiye_satis_yap.Visibility = ((Genel.AYARLAR.VERESIYE_SATIS == true) ? Visibility.Visible : Visibility.Collapsed);
		btn_sepetliste_indirim.Visibility = ((Genel.AYARLAR.SATISTA_INDIRIM_AKTIF == true) ? Visibility.Visible : Visibility.Collapsed);
		btn_sepet_urun_indirim.Visibility = ((Genel.AYARLAR.SATISTA_INDIRIM_AKTIF == true) ? Visibility.Visible : Visibility.Collapsed);
		btn_sepet_urun_fiyat_degistir.Visibility = ((Genel.AYARLAR.SATISTA_FIYAT_DEGISIM_AKTIF == true) ? Visibility.Visible : Visibility.Collapsed);
		btn_urun_fiyat_degistir.Visibility = ((Genel.AYARLAR.SATISTA_FIYAT_DEGISIM_AKTIF == true) ? Visibility.Visible : Visibility.Collapsed);
		btn_sepet_urun_terazi.Visibility = ((Genel.TerminalAyar?.TERAZI_AKTIF == true) ? Visibility.Visible : Visibility.Collapsed);
		btn_iade_al_item.Visibility = ((Genel.AYARLAR.KASIYER_AIDE_ALABILSIN == true) ? Visibility.Visible : Visibility.Collapsed);
		btn_KlavyeGoster.Visibility = ((Genel.AYARLAR.SATIS_EKRANINDA_KLAVYE == true) ? Visibility.Visible : Visibility.Hidden);
		txtblockFiyatDegistir.Text = ((Genel.AYARLAR.BAGIMSIZ_KULLANIM == true) ? "ETİKET YAZDIR" : "FİYAT DEĞİŞTİR");
		HotKeyPress hotKeyPress = new HotKeyPress();
		CommandBindings.AddRange(hotKeyPress.HotKeyPressList(true));
		hotKeyPress.ESC_Press += Press_ESC_Press;
		hotKeyPress.F1_Press += btn_nakit_satis_yap_my_Click;
		hotKeyPress.F2_Press += btn_POS_satis_yap_my_Click;
		hotKeyPress.F3_Press += btn_parcali_odeme_my_Click;
		hotKeyPress.F4_Press += btn_veresiye_satis_yap_my_Click;
		hotKeyPress.F6_Press += Press_F6_Press;
		hotKeyPress.F9_Press += Press_F9_Press;
		hotKeyPress.F10_Press += Key_F10_Press;
		hotKeyPress.F11_Press += Key_F11_Press;
		hotKeyPress.F12_Press += Key_F12_Press;
		hotKeyPress.Ctrl_F9_Press += Press_Ctrl_F9_Press;
		Terazi1Sabitmi = false;
		// Data loads only after the control is in the visual tree, with a 500 ms delay first;
		// Loaded handlers run in the order they were added.
		Loaded += async delegate
		{
			await Task.Delay(500);
			await DataDoldur();
		};
		// When the scale is switched off, its panel is removed and the barcode box's corners are
		// rounded to close the gap.
		if (Genel.TerminalAyar != null && Genel.TerminalAyar.TERAZI_AKTIF == false)
		{
			terazi_item.Visibility = Visibility.Collapsed;
			barkodBorder.CornerRadius = new CornerRadius(0.0, 10.0, 10.0, 0.0);
		}
		// The port is configured only when a port name is set and the port is not already open.
		// The settings are 9600 baud, 8 data bits, no parity and one stop bit.
		if (Genel.TerminalAyar != null && !string.IsNullOrEmpty(Genel.TerminalAyar.TERAZI_PORT))
		{
			if (!serial1.IsOpen)
			{
				if (Genel.TerminalAyar != null && Genel.TerminalAyar.TERAZI_AKTIF == true)
				{
					// Blocks the constructing thread for 2.5 seconds before configuring the port
					// when the scale is active.
					Thread.Sleep(2500);
				}
				serial1.PortName = ((Genel.TerminalAyar != null) ? Genel.TerminalAyar.TERAZI_PORT.ToString() : "");
				serial1.BaudRate = 9600;
				
				// The "TEM_EGE_TB" model uses no handshake; every other model uses RTS.
				if (Genel.TerminalAyar != null && Genel.TerminalAyar.TERAZI_MODEL == "TEM_EGE_TB")
					serial1.Handshake = Handshake.None;
				else
					serial1.Handshake = Handshake.RequestToSend;
				serial1.Parity = Parity.None;
				serial1.DataBits = 8;
				serial1.StopBits = StopBits.One;
			}
			try
			{
				if (!serial1.IsOpen)
				{
					serial1.Open();
				}
				if (serial1.IsOpen)
				{
					// ReadIn is attached only after a successful open, so a port that failed to
					// open never raises readings here.
					serial1.DataReceived += ReadIn;
				}
			}
			catch (Exception)
			{
				JalmevexMessageBox.Alert(Genel.TerminalAyar.TERAZI_PORT + " Port AÇILAMADI");
				terazi1flag = false;
			}
		}
		// Without a default price tier the user is warned and tier 1 is used.
		if (Genel.AYARLAR.ONDEGER_SATIS_FIYAT.HasValue)
		{
			SatisFiyatTarife = Genel.AYARLAR.ONDEGER_SATIS_FIYAT.Value;
		}
		else
		{
			JalmevexMessageBox.Alert("Lütfen Tanımlar Ekranından Ön Tanımlı Fiyat Seçiniz");
			SatisFiyatTarife = 1;
		}
		if (Genel.AYARLAR.BAGIMSIZ_KULLANIM == false)
		{
			btn_erp_satislari_gonder.Visibility = Visibility.Collapsed;
		}
		MouseMove += AraSatis_MouseMove;
		Loaded += AraSatis_Loaded;
		bool? musteriEkraniAktif = Genel.AYARLAR.MUSTERI_EKRANI_AKTIF;
		if (musteriEkraniAktif.HasValue )
		{
			musteriEkraniAktif = Genel.AYARLAR.MUSTERI_EKRANI_AKTIF;
			if (musteriEkraniAktif == true)
			{
				// The customer display is started on Loaded only when MUSTERI_EKRANI_AKTIF is
				// explicitly true.
				Loaded += delegate
				{
					InitializeCustomerDisplay();
				};
			}
		}
	}

	private void Press_F6_Press(object sender, ExecutedRoutedEventArgs e)
	{
		// Any exception from closing the POS payment popup, for example when it is not open, is
		// ignored.
		try {
			Genel.PosSatisSonlandirPopup.Close();
		}
		catch { }
	}

	public async Task DataDoldur()
	{
		// The loading panel is closed in the finally block, so it is closed even if a load or the
		// UI step throws.
		Genel.LoadingPanelOpen();
		try
		{
			// The customer, product and open-order loads run at the same time; the UI step waits
			// for all three.
			List<Task> tasks = new List<Task> { LoadCariAsync(), LoadUrunlerAsync(), LoadAktifSiparisAsync() };
			await Task.WhenAll(tasks);
			// Grid setup, customer selection and basket rebuild touch controls, so they run on the
			// application dispatcher.
			await Application.Current.Dispatcher.InvokeAsync(() =>
			{
				InitializeGrid();
				if (Genel.ONTANIMLICARI == null)
				{
					JalmevexMessageBox.Alert("Ön Tanımlı Cari Bulunamadı");
				}
				else
				{
					// Set only when a default customer was found.
					SeciliVeresiye = Genel.ONTANIMLICARI;
				}
				// The basket is rebuilt only when the table has an open order.
				if (aktifSiparis != null)
				{
					SepetiSiparistenYukle(aktifSiparis);
				}
			});
		}
		finally
		{
			Genel.LoadingPanelClose();
		}
	}

	private async Task LoadAktifSiparisAsync()
	{
		await Task.Run(() =>
		{
			try
			{
				// Takes the first order for this table whose STATUS is 0. Any failure leaves
				// aktifSiparis null, and the basket then starts empty.
				aktifSiparis = new SiparislerRepository().FirstOrDefault(a => a.VARLIKID == _masaID && a.STATUS == 0);
			}
			catch
			{
				aktifSiparis = null;
			}
		});
	}

	private void SepetiSiparistenYukle(DP_SIPARIS siparis)
	{
		if (siparis == null)
		{
			return;
		}
		SiparisHareketRepository hareketRepository = new SiparisHareketRepository();
		StoklarViewRepository stokRepository = new StoklarViewRepository();
		// Lines are sorted by STFICHELNNO, so the basket keeps the order's line sequence.
		List<DP_SIPARIS_HAREKETLERI> hareketler = hareketRepository.GetAll(a => a.FICHEREF == siparis.LOGICALREF).OrderBy(a => a.STFICHELNNO).ToList();
		_suspendSiparisSync = true;
		foreach (DP_SIPARIS_HAREKETLERI hareket in hareketler)
		{
			// Lines with no stock reference, or whose stock is no longer found, are skipped
			// without notice.
			if (!hareket.STOCKREF.HasValue)
			{
				continue;
			}
			DPV_STOKLAR stok = stokRepository.FirstOrDefault(x => x.Logicalref == hareket.STOCKREF);
			if (stok == null)
			{
				continue;
			}
			SepetItemRestoran sepetItem = new SepetItemRestoran(stok, ayar);
			sepetItem.Barcode1 = stok.Barcode;
			sepetItem.UrunAdi = stok.Name;
			sepetItem.UrunId = stok.Logicalref;
			// Quantity and unit price come from the stored line, not from the current stock price;
			// null values become 0. Example: AMOUNT 2 and PRICE 45.5 give Miktar 2 and BirimFiyati
			// 45.5.
			sepetItem.Miktar = Convert.ToDecimal(hareket.AMOUNT.GetValueOrDefault());
			sepetItem.Tag = stok;
			sepetItem.BirimFiyati = Convert.ToDecimal(hareket.PRICE.GetValueOrDefault());
			sepetItem.BirimTuru = stok.Unitname;
			sepetItem.KDV = Convert.ToDouble(stok.VAT.GetValueOrDefault());
			// Restored items get the same click handler as the other basket items, so they can be
			// selected.
			sepetItem.JalmevexSepetItemClick += İtem_JalmevexSepetItemClick;
			SepetLayoutEkle(sepetItem);
			// The line total is computed after the item is added to the layout.
			sepetItem.TutarHesapla();
		}
		// Screen totals and the customer display are refreshed once, after all lines are added,
		// not once per line.
		TutarHesapla();
		UpdateCustomerDisplay();
		_suspendSiparisSync = false;
	}
	}
}
