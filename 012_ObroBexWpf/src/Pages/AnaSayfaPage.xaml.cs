/*
 * Fills a sales dashboard from SQL Server functions and prints an end-of-day report. On load, both
 * date editors are set to today and getir runs. getir reads headline counts and yearly totals,
 * then queries ten date-range functions into the shared GunlereGoreSatisCirosuDto type. It turns
 * the results into summary labels, pie, column and row charts, and stacks of Order controls. The
 * refresh button reruns getir for the chosen range. The print button repeats the end-of-day query
 * and sends the rows to a report instead of the screen.
 */
using DevExpress.Xpf.Editors.Helpers;
using DevExpress.XtraReports.UI;
using LiveCharts;
using LiveCharts.Defaults;
using LiveCharts.Wpf;
using ObroBex.BLL;
using ObroBex.DAL.Models;
using ObroBex.DAL.Dto;
using ObroBex.DAL.Enums;
using ObroBex.Wpf.Classes;
using static ObroBex.Wpf.Classes.Genel;
using ObroBex.Wpf.UserControls;
using System;
using System.Collections.Generic;
using System.Data.SqlClient;
using System.Linq;
using System.Windows;
using System.Windows.Controls;
using System.Windows.Input;
using System.Windows.Media;
using System.Windows.Media.Effects;

namespace ObroBex.Wpf.Pages
{
    /// <summary>
    /// Interaction logic for AnaSayfaPage.xaml
    /// </summary>
    public partial class AnaSayfaPage : UserControl
    {
        /// <summary>
        /// Used as the axis label formatter for integer chart values; it is assigned inside getir
        /// before DataContext is set to this page.
        /// </summary>
        public Func<int, string> Formatter { get; set; }
        public Func<double, string> FormatterPara { get; set; }
        public AnaSayfaPage()
        {
            InitializeComponent();
        }


        /// <summary>
        /// Both editors start at today's date so the first getir call covers only the current day.
        /// </summary>
        private void UserControl_Loaded(object sender, RoutedEventArgs e)
        {

            date_baslangic.EditValue = DateTime.Now.Date;
            date_bitis.EditValue = DateTime.Now.Date;
            getir();

        }

        /// <summary>
        /// Hover feedback for a card: a deeper, softer shadow and a 2-pixel upward shift make the
        /// card look raised.
        /// </summary>
        private void Card_MouseEnter(object sender, MouseEventArgs e)
        {
            if (sender is Border border)
            {
                border.Effect = new DropShadowEffect
                {
                    Color = Color.FromRgb(30, 41, 59),
                    Direction = 270,
                    ShadowDepth = 8,
                    BlurRadius = 24,
                    Opacity = 0.15
                };
                border.RenderTransform = new TranslateTransform(0, -2);
            }
        }

        /// <summary>
        /// Restores the resting shadow (depth 4, blur 16, opacity 0.1) and zero offset, undoing
        /// Card_MouseEnter.
        /// </summary>
        private void Card_MouseLeave(object sender, MouseEventArgs e)
        {
            if (sender is Border border)
            {
                border.Effect = new DropShadowEffect
                {
                    Color = Color.FromRgb(30, 41, 59),
                    Direction = 270,
                    ShadowDepth = 4,
                    BlurRadius = 16,
                    Opacity = 0.1
                };
                border.RenderTransform = new TranslateTransform(0, 0);
            }
        }

        /// <summary>
        /// Rebuilds every dashboard figure from the database for the range in date_baslangic and
        /// date_bitis; it is safe to call repeatedly because each chart and stack is cleared or
        /// replaced before it is refilled.
        /// </summary>
        public void getir()
        {
            // A new context is taken on each call, so every refresh reads current data.
            var db = new LogRepository().GetContext();
            // Scalar functions take no date arguments, so these four figures do not follow the
            // chosen range.
            satisdaki_urun_sayisi_value.Text = db.Database.SqlQuery<int>($@"select dbo.Fn_SatisdakiUrunSayisi()").FirstOrDefault().ToString()
                ;
            musteri_sayisi_value.Text = db.Database.SqlQuery<int>($@"select dbo.Fn_MusteriSayisi()").FirstOrDefault().ToString();


            yillik_satis_ciro_value.Text = db.Database.SqlQuery<double?>($@"select dbo.Fn_ToplamYilCiro()").FirstOrDefault().ToPara();
            yillik_iade_topm_value.Text = db.Database.SqlQuery<double?>($@"select dbo.Fn_ToplamYilIadeCiro()").FirstOrDefault().ToPara();



            // Each table-valued function gets the same two parameters converted from the date
            // editors. Every result maps into GunlereGoreSatisCirosuDto, so DTO properties with no
            // matching column keep their default values.
            var gunlereGoreCiro = db.Database.SqlQuery<GunlereGoreSatisCirosuDto>($@"select * from dbo.Fn_GunlereGoreSatiaCirosu(@date1,@date2)", new SqlParameter("date1", ObjectToDateTimeConverter.TryConvertToDateTime(date_baslangic.EditValue)), new SqlParameter("date2", ObjectToDateTimeConverter.TryConvertToDateTime(date_bitis.EditValue)))
                .ToList();

            var satisCesitleri = db.Database.SqlQuery<GunlereGoreSatisCirosuDto>($@"select * from dbo.[Fn_GunlereGoreSatisCesitleri](@date1,@date2)", new SqlParameter("date1", ObjectToDateTimeConverter.TryConvertToDateTime(date_baslangic.EditValue)), new SqlParameter("date2", ObjectToDateTimeConverter.TryConvertToDateTime(date_bitis.EditValue)))
                .ToList();

            var maliyetler = db.Database.SqlQuery<GunlereGoreSatisCirosuDto>($@"select * from dbo.[Fn_ToplamMaliyet](@date1,@date2)", new SqlParameter("date1", ObjectToDateTimeConverter.TryConvertToDateTime(date_baslangic.EditValue)), new SqlParameter("date2", ObjectToDateTimeConverter.TryConvertToDateTime(date_bitis.EditValue)))
                .ToList();

            var gruplaraGoreTahsilatlar = db.Database.SqlQuery<GunlereGoreSatisCirosuDto>($@"select * from dbo.[Fn_GruplaraGoreTahsilatlar](@date1,@date2)", new SqlParameter("date1", ObjectToDateTimeConverter.TryConvertToDateTime(date_baslangic.EditValue)), new SqlParameter("date2", ObjectToDateTimeConverter.TryConvertToDateTime(date_bitis.EditValue)))
                .ToList();

            var gunlereGoreTahsilatlar = db.Database.SqlQuery<GunlereGoreSatisCirosuDto>($@"select * from dbo.[Fn_GunlereGoreTahsilatlar](@date1,@date2)", new SqlParameter("date1", ObjectToDateTimeConverter.TryConvertToDateTime(date_baslangic.EditValue)), new SqlParameter("date2", ObjectToDateTimeConverter.TryConvertToDateTime(date_bitis.EditValue)))
                .ToList();

            var markalaraGoreSatislar = db.Database.SqlQuery<GunlereGoreSatisCirosuDto>($@"select * from dbo.[Fn_MarkalaraGoreSatislar](@date1,@date2)", new SqlParameter("date1", ObjectToDateTimeConverter.TryConvertToDateTime(date_baslangic.EditValue)), new SqlParameter("date2", ObjectToDateTimeConverter.TryConvertToDateTime(date_bitis.EditValue)))
                .ToList();

            var saticilaraGoreToplam = db.Database.SqlQuery<GunlereGoreSatisCirosuDto>($@"select * from dbo.[Fn_SaticilaraGoreToplam](@date1,@date2)", new SqlParameter("date1", ObjectToDateTimeConverter.TryConvertToDateTime(date_baslangic.EditValue)), new SqlParameter("date2", ObjectToDateTimeConverter.TryConvertToDateTime(date_bitis.EditValue)))
                .ToList();

            var enCokSatanUrunler = db.Database.SqlQuery<GunlereGoreSatisCirosuDto>($@"select * from dbo.[Fn_EnCokSatanUrunler](@date1,@date2)", new SqlParameter("date1", ObjectToDateTimeConverter.TryConvertToDateTime(date_baslangic.EditValue)), new SqlParameter("date2", ObjectToDateTimeConverter.TryConvertToDateTime(date_bitis.EditValue)))
                .ToList();

            var gunSonuRaporu = db.Database.SqlQuery<GunlereGoreSatisCirosuDto>($@"select * from dbo.[Fn_GunSonuRaporu](@date1,@date2)", new SqlParameter("date1", ObjectToDateTimeConverter.TryConvertToDateTime(date_baslangic.EditValue)), new SqlParameter("date2", ObjectToDateTimeConverter.TryConvertToDateTime(date_bitis.EditValue)))
                .ToList();


            // NETTOTAL is summed over all returned rows; an empty result sums to zero.
            lbl_gunluk_ciro.Text = gunlereGoreCiro.Sum(a => a.NETTOTAL).ToPara();
            lbl_satis_cesit_toplami.Text = satisCesitleri.Sum(a => a.CESIT).ToString() + " Çeşit";
            lbl_maliyet_toplam.Text = maliyetler.Sum(a => a.MALIYET).ToPara();
            // Profit is the revenue sum minus the cost sum, for example 1000 NETTOTAL minus 600
            // MALIYET gives 400.
            lbl_toplam_kar.Text = (gunlereGoreCiro.Sum(a => a.NETTOTAL) - maliyetler.Sum(a => a.MALIYET)).ToPara();

            #region grafikler
            // Both pie charts are emptied first so a repeated refresh replaces the slices instead
            // of adding more.
            gruplara_gore_tahsilatlar_chart.Series.Clear();
            gunlere_gore_tahsilatlar_chart.Series.Clear();

            // Each distinct Group value becomes one pie slice, and the same applies to each
            // distinct T_TRCODE in the next line.
            var groupbyGrup = gruplaraGoreTahsilatlar.GroupBy(a => a.Group).ToList();
            var groupbyGun = gunlereGoreTahsilatlar.GroupBy(a => a.T_TRCODE).ToList();
            // Collapses the brand rows to one total per Mark, for example two rows for the same
            // brand with 100 and 50 give one entry of 150.
            var markaToplamlari = markalaraGoreSatislar.GroupBy(a => a.Mark).ToList().Select(a => new GunlereGoreSatisCirosuDto()
            {
                Mark = a.Key,
                TOPLAM = a.Sum(sa => sa.TOPLAM)
            }).ToList();

            // Totals per SALESMANREF; the display name comes from the first row in each group, so
            // rows sharing a reference are assumed to share a name.
            var saticiToplamlari = saticilaraGoreToplam.GroupBy(a => a.SALESMANREF).ToList().Select(a => new GunlereGoreSatisCirosuDto()
            {
                ADI_SOYADI = a.FirstOrDefault().ADI_SOYADI,
                SALESMANREF = a.Key,
                TOPLAM = a.Sum(sa => sa.TOPLAM)
            }).ToList();


            foreach (var item in groupbyGrup)
            {
                // One slice per group, valued at the sum of TOPLAM for that group, with its title
                // passed through ToSubString(7).
                PieSeries p = new PieSeries()
                {
                    Title = item.First().Group.ToSubString(7),
                    Values = new ChartValues<ObservableValue> { new ObservableValue(item.Sum(a => a.TOPLAM)) },
                    DataLabels = true,
                };
                gruplara_gore_tahsilatlar_chart.Series.Add(p);
            }

            foreach (var item in groupbyGun)
            {
                // The slice title comes from the first row's T_TRCODEACIKLAMA, while the grouping
                // key is T_TRCODE.
                PieSeries p = new PieSeries()
                {
                    Title = item.First().T_TRCODEACIKLAMA.ToSubString(7),
                    Values = new ChartValues<ObservableValue> { new ObservableValue(item.Sum(a => a.TOPLAM)) },
                    DataLabels = true,
                };
                gunlere_gore_tahsilatlar_chart.Series.Add(p);
            }
            // Both formatters are assigned before DataContext is set, so bindings that read them
            // from this page see them once the context points here.
            Formatter = value => value.ToString("N");
            FormatterPara = value => value.ToPara();
            this.DataContext = this;

            // açıklamalar
            marka_label.Labels = new List<string>();
            // A fresh SeriesCollection and label list replace the previous ones on each refresh.
            markalara_gore_satislar_chart.Series = new SeriesCollection();
            ChartValues<int> values = new ChartValues<int>();
            // Values and labels are added in the same order, so the i-th label names the i-th
            // column.
            foreach (var item in markaToplamlari)
            {
                // Totals are converted with ToInt32 because the series holds ChartValues<int>.
                values.Add(item.TOPLAM.ToInt32());
                marka_label.Labels.Add(item.Mark);
            }
            markalara_gore_satislar_chart.Series.Add(new ColumnSeries
            {
                Title = "Markalara Göre Satışlar",
                Values = values
            });



            // Same pattern as the brand chart, but drawn as horizontal rows with seller names as
            // labels.
            satici_label.Labels = new List<string>();
            saticilara_gore_toplam_chart.Series = new SeriesCollection();
            ChartValues<int> saticiDegerleri = new ChartValues<int>();
            foreach (var item in saticiToplamlari)
            {
                saticiDegerleri.Add(item.TOPLAM.ToInt32());
                satici_label.Labels.Add(item.ADI_SOYADI);
            }
            saticilara_gore_toplam_chart.Series.Add(new RowSeries
            {
                Title = "Satıcılara Göre Satışlar",
                Values = saticiDegerleri
            });


            #endregion
            #region çok satan ürünler

            // Best sellers are grouped by Name. Each group becomes one Order control showing the
            // quantity sum as an integer string and the NETTOTAL sum formatted by ToPara.
            cok_satan_urunler.Children.Clear();
            foreach (var item in enCokSatanUrunler.GroupBy(a => a.Name).ToList())
            {
                Order o = new Order()
                {
                    UrunAdi = item.FirstOrDefault().Name,
                    TOPLAM = item.Sum(a => a.TOPLAM).ToInt32().ToString(),
                    NETTOTAL = item.Sum(a => a.NETTOTAL).ToPara()

                };
                cok_satan_urunler.Children.Add(o);
            }
            #endregion
            #region gün sonu raporu

            // The end-of-day stack starts with two fixed rows, each summing NETTOTAL over one
            // F_TRCODE value, followed by one row per payment type.
            gun_sonu_raporu_stack.Children.Clear();
            gun_sonu_raporu_stack.Children.Add(new Order()
            {
                UrunAdi = FisTuru.Nakit.StringValue(),
                TOPLAM = "",
                NETTOTAL = gunSonuRaporu.Where(a => a.F_TRCODE == (int)FisTuru.PerakandeSatis).Sum(a => a.NETTOTAL).ToPara()

            });
            gun_sonu_raporu_stack.Children.Add(new Order()
            {
                UrunAdi = FisTuru.KrediKarti.StringValue(),
                TOPLAM = "",
                NETTOTAL = gunSonuRaporu.Where(a => a.F_TRCODE == (int)FisTuru.PerakandeIade).Sum(a => a.NETTOTAL).ToPara()

            });

            // Only PerakandeSatis rows are broken down by PAYMENTTYPE; each row's caption is the
            // first PAYMENTTYPEACIKLAMA in its group.
            foreach (var item in gunSonuRaporu.Where(a => a.F_TRCODE == (int)FisTuru.PerakandeSatis).GroupBy(a => a.PAYMENTTYPE).ToList())
            {
                Order o = new Order()
                {
                    UrunAdi = item.FirstOrDefault().PAYMENTTYPEACIKLAMA,
                    TOPLAM = "",
                    NETTOTAL = item.Sum(a => a.NETTOTAL).ToPara()

                };
                gun_sonu_raporu_stack.Children.Add(o);
            }
            #endregion

        }


        /// <summary>
        /// Reloads the whole dashboard using whatever dates are currently in the editors.
        /// </summary>
        private void btn_cekmece_ac_Click(object sender, RoutedEventArgs e)
        {
            getir();
        }
        /// <summary>
        /// Keeps at most one slice pushed out: every slice of the clicked pie is reset to 0, then
        /// the clicked one is set to 8. The cast throws InvalidCastException if the handler is
        /// wired to a chart that is not a PieChart.
        /// </summary>
        private void Chart_OnDataClick(object sender, ChartPoint chartpoint)
        {
            var chart = (PieChart)chartpoint.ChartView;

            //clear selected slice.
            foreach (PieSeries series in chart.Series)
                series.PushOut = 0;

            var selectedSeries = (PieSeries)chartpoint.SeriesView;
            selectedSeries.PushOut = 8;
        }

        /// <summary>
        /// Rebuilds the same end-of-day rows shown in gun_sonu_raporu_stack as GunSonuReportDto
        /// items and feeds them to GunSonuReport.
        /// </summary>
        private void btn_yazdir_Click(object sender, RoutedEventArgs e)
        {
            var db = new LogRepository().GetContext();
            // The query is run again here instead of reusing getir's result, so the printout
            // reflects the editors' dates at the moment of printing.
            var gunSonuRaporu = db.Database.SqlQuery<GunlereGoreSatisCirosuDto>($@"select * from dbo.[Fn_GunSonuRaporu](@date1,@date2)", new SqlParameter("date1", ObjectToDateTimeConverter.TryConvertToDateTime(date_baslangic.EditValue)), new SqlParameter("date2", ObjectToDateTimeConverter.TryConvertToDateTime(date_bitis.EditValue)))
                .ToList();

            // Row order matches the on-screen stack: the two fixed rows first, then one row per
            // payment type.
            List<GunSonuReportDto> gunSonuSatirlari = new List<GunSonuReportDto>();
            gunSonuSatirlari.Add(new GunSonuReportDto()
            {
                OdemeAdi = FisTuru.Nakit.StringValue(),
                TUTAR = gunSonuRaporu.Where(a => a.F_TRCODE == (int)FisTuru.PerakandeSatis).Sum(a => a.NETTOTAL).ToPara()
            });
            gunSonuSatirlari.Add(new GunSonuReportDto()
            {
                OdemeAdi = FisTuru.KrediKarti.StringValue(),
                TUTAR = gunSonuRaporu.Where(a => a.F_TRCODE == (int)FisTuru.PerakandeIade).Sum(a => a.NETTOTAL).ToPara()
            });

            foreach (var item in gunSonuRaporu.Where(a => a.F_TRCODE == (int)FisTuru.PerakandeSatis).GroupBy(a => a.PAYMENTTYPE).ToList())
            {
                gunSonuSatirlari.Add(new GunSonuReportDto()
                {
                    OdemeAdi = item.FirstOrDefault().PAYMENTTYPEACIKLAMA,
                    TUTAR = item.Sum(a => a.NETTOTAL).ToPara()
                });
            }

            // The report targets the terminal's default receipt printer and receives both dates as
            // day.month.four-digit-year strings in its Tarih1 and Tarih2 parameters.
            var report = new Report.GunSonuReport();
            report.PrinterName = TerminalAyar.ONDEGER_FIS_YAZICI;
            report.DataSource = gunSonuSatirlari;
            report.Parameters["Tarih1"].Value = ObjectToDateTimeConverter.TryConvertToDateTime(date_baslangic.EditValue).ToString("dd.MM.yyyy");
            report.Parameters["Tarih2"].Value = ObjectToDateTimeConverter.TryConvertToDateTime(date_bitis.EditValue).ToString("dd.MM.yyyy");
            // The document has to be created before it can be previewed or printed.
            report.CreateDocument();
            // With no receipt printer configured, the user gets a preview dialog instead of a
            // direct print.
            if (string.IsNullOrEmpty(TerminalAyar.ONDEGER_FIS_YAZICI))
            {
                report.ShowPreviewDialog();
            }
            else
            {
                report.Print("");

            }

        }
    }
}
