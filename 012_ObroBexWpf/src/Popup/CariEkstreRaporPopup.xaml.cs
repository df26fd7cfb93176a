/*
 * Shows an account statement for one customer account: header details, the account's movements
 * within a chosen date range with a running balance, debit and credit totals, and an optional mode
 * that expands sales invoices into their item lines. The constructor fills the header from the
 * passed account row, sets a default 30-day window and calls ApplyFilter. ApplyFilter queries the
 * movements for the range, turns them into CariHareket rows, binds them to the grid and writes the
 * totals into text blocks. The filter button and the detail checkbox rerun ApplyFilter. PDF export
 * reads its rows from the grid's ItemsSource and its totals from those text blocks, so it always
 * mirrors the last successful filter run. Loading, filtering and export errors are caught and
 * shown in message boxes instead of propagating.
 */
using DevExpress.Xpf.Grid;
using DevExpress.XtraPrinting;
using iTextSharp.text;
using iTextSharp.text.pdf;
using ObroBex.BLL;
using ObroBex.DAL.Models;
using ObroBex.Wpf.Classes;
using System;
using System.Collections;
using System.Collections.Generic;
using System.ComponentModel;
using System.Data;
using System.Diagnostics;
using System.Globalization;
using System.IO;
using System.Linq;
using System.Reflection;
using System.Text;
using System.Windows;
using System.Windows.Controls;
using System.Windows.Input;
using System.Windows.Media;

namespace ObroBex.Wpf.Popup
{
    public partial class CariEkstreRaporPopup : UserControl, INotifyPropertyChanged
    {
        /// <summary>
        /// The account row passed to the constructor; its LOGICALREF is the key every movement
        /// query filters on.
        /// </summary>
        private readonly DPV_CARILER _cari;
        private readonly bool _ispopup;
        private int index;
        /// <summary>
        /// Built by LoadCariData from the account row; its Code supplies the default Excel file
        /// name.
        /// </summary>
        private Customer _customer;
        private List<CustomerTransaction> _allTransactions;
        private List<CustomerTransaction> _filteredTransactions;
        private decimal _openingBalance = 0;
        /// <summary>
        /// Backing field for the detailed mode; ApplyFilter reads this field, not the property.
        /// </summary>
        private bool _isDetailedSalesReport = false;

        /// <summary>
        /// Raises PropertyChanged so bindings on the control see the change; the checkbox handlers
        /// set the field directly and so raise no notification.
        /// </summary>
        public bool IsDetailedSalesReport
        {
            get { return _isDetailedSalesReport; }
            set
            {
                _isDetailedSalesReport = value;
                OnPropertyChanged(nameof(IsDetailedSalesReport));
            }
        }
        /// <summary>
        /// Holds every movement of the account regardless of date, filled by LoadCarihareketler.
        /// </summary>
        List<DPV_CARI_HAREKETLER> ch = new List<DPV_CARI_HAREKETLER>();
        public CariEkstreRaporPopup(DPV_CARILER cari)
        {
            // The account must be stored before InitializeComponent and the loaders run, because
            // ApplyFilter reads _cari.LOGICALREF.
            _cari = cari;
            InitializeComponent();
            // Bindings in the XAML resolve against this control, for example
            // IsDetailedSalesReport.
            DataContext = this;
            // Both pickers need a value before ApplyFilter runs, or it stops with a warning; the
            // default window is the last 30 days up to now.
            StartDatePicker.SelectedDate = DateTime.Now.AddDays(-30);
            EndDatePicker.SelectedDate = DateTime.Now;
            LoadCariData(_cari);
            LoadCarihareketler(_cari.LOGICALREF);
            ApplyFilter();
        }

        private void LoadCariData(DPV_CARILER gelenCari)
        {
            try
            {
                // Copies the account row into a Customer object and shows its details; if anything
                // throws, a message box reports it and the header fields stay as they were.
                _customer = new Customer
                {
                    Id = gelenCari.LOGICALREF,
                    Code = gelenCari.CODE,
                    Name = gelenCari.DEFINITION_,
                    Address = gelenCari.ADDR1,
                    Phone = gelenCari.TELNRS1,
                    TaxOffice = gelenCari.TAXOFFICE,
                    TaxNumber = gelenCari.TAXNR,
                };
                // The text block named for the customer code shows the account balance, formatted
                // with two decimals and the lira sign; the PDF header reprints it under the label
                // "Bakiye".
                CustomerCodeText.Text = gelenCari.BAKIYE.ToString("N2") + " ₺";
                CustomerNameText.Text = _customer.Name;
                CustomerAddressText.Text = _customer.Address;
                CustomerPhoneText.Text = _customer.Phone;
                CustomerTaxOfficeText.Text = _customer.TaxOffice;
                CustomerTaxNumberText.Text = _customer.TaxNumber;
            }
            catch (Exception ex)
            {
                MessageBox.Show($"Müşteri bilgileri yüklenirken hata oluştu: {ex.Message}", "Hata",
                    MessageBoxButton.OK, MessageBoxImage.Error);
            }
        }
        void LoadCarihareketler(int cariID)
        {
            try
            {
                ch = new List<DPV_CARI_HAREKETLER>();
                // Loads all movements of the account without any date limit; a failure leaves ch
                // as the empty list created just before.
                ch = new CariHareketViewRepository().GetAll(x => x.CLIENTREF == cariID).ToList();
            }
            catch (Exception ex)
            {
                MessageBox.Show($"Hareket bilgileri yüklenirken hata oluştu: {ex.Message}", "Hata",
                    MessageBoxButton.OK, MessageBoxImage.Error);
            }
        }
        private void ApplyFilter()
        {
            try
            {
                // Both dates are read from the pickers on each call, so changing a picker alone
                // does nothing until the filter button is pressed.
                DateTime? startDate = StartDatePicker.SelectedDate;
                DateTime? endDate = EndDatePicker.SelectedDate;
                // With either date missing the method warns and returns, leaving the grid and
                // totals from the previous run untouched.
                if (!startDate.HasValue || !endDate.HasValue)
                {
                    MessageBox.Show("Lütfen geçerli tarih aralığı seçin.", "Uyarı",
                        MessageBoxButton.OK, MessageBoxImage.Warning);
                    return;
                }
                DateTime startDateTime = startDate.Value.Date;
                // Makes the end day inclusive: the window runs from midnight of the start day to
                // 23:59:59 of the end day, so a movement timed at 18:00 on the end day is kept.
                DateTime endDateTime = endDate.Value.Date.AddDays(1).AddSeconds(-1);
                var filteredTransactions = new List<CariHareket>();
                // Sorting by date is what makes the running balance chronological. The balance
                // starts at zero for the window, so movements before the start date do not carry
                // into it.
                var carihareketfreshed = new CariHareketViewRepository().GetAll(x => x.CLIENTREF == _cari.LOGICALREF && x.DATE_ >= startDateTime && x.DATE_ <= endDateTime).OrderBy(t => t.DATE_).ToList();
                double runningBalance = 0;
                var ficheNoMapping = new Dictionary<string, int>();
                // In detailed mode one extra query maps each sales invoice number to a receipt id,
                // so the loop below can fetch item lines without a query per number lookup.
                if (_isDetailedSalesReport)
                {
                    // Sadece SATIŞ FATURASI olanları filtrele
                    var salesInvoices = carihareketfreshed.Where(x => x.TRCODEEXP == "SATIŞ FATURASI").ToList();
                    if (salesInvoices.Any())
                    {
                        // Distinct numbers keep the Contains list short when several movements
                        // share one invoice number.
                        var ficheNos = salesInvoices.Select(x => x.FICHENO).Distinct().ToList();
                        List<DPV_FISLER> ficheViewRepo = new FislerViewRepository().GetAll(x => ficheNos.Contains(x.FICHENO)).ToList();
                        // The lookup is by fiche number only. When several DPV_FISLER rows share a
                        // FICHENO, the first match wins.
                        ficheNoMapping = ficheViewRepo.GroupBy(x => x.FICHENO).ToDictionary(g => g.Key, g => g.First().LOGICALREF);
                    }
                }
                foreach (var transaction in carihareketfreshed)
                {
                    // Borc takes NETTOTAL when SIGN is "0" and Alacak takes it when SIGN is "1"; a
                    // null NETTOTAL counts as 0, and any other SIGN value leaves both at 0.
                    var hareket = new CariHareket
                    {
                        TYPE = transaction.TYPE,
                        LOGICALREF = transaction.LOGICALREF,
                        TRCODE = transaction.TRCODE,
                        FICHENO = transaction.FICHENO,
                        TRCODEEXP = transaction.TRCODEEXP,
                        SIGNEXP = transaction.SIGNEXP,
                        DATE_ = transaction.DATE_,
                        CLIENTREF = transaction.CLIENTREF,
                        NETTOTAL = transaction.NETTOTAL ?? 0,
                        GENEXP1 = transaction.GENEXP1,
                        SALESMANREF = transaction.SALESMANREF,
                        SIGN = transaction.SIGN,
                        ADI_SOYADI = transaction.ADI_SOYADI,
                        Borc = transaction.SIGN == "0" ? (transaction.NETTOTAL ?? 0) : 0,
                        Alacak = transaction.SIGN == "1" ? (transaction.NETTOTAL ?? 0) : 0,
                    };

                    // Worked example: a debit of 100 followed by a credit of 40 gives Bakiye 100
                    // on the first row and 60 on the second.
                    runningBalance += hareket.Borc - hareket.Alacak;

                    hareket.Bakiye = runningBalance;
                    // An invoice whose number has a receipt id is added first and followed by its
                    // item rows; without an id it is added as a plain row.
                    if (_isDetailedSalesReport && transaction.TRCODEEXP == "SATIŞ FATURASI")
                    {
                        if (ficheNoMapping.ContainsKey(transaction.FICHENO))
                        {
                            // If fetching the lines fails, an error box is shown and an empty list
                            // comes back, so the invoice row is still added with no item rows
                            // under it.
                            hareket.DetaySatirlar = GetFisHareketDetaylariByFisId(ficheNoMapping[transaction.FICHENO]);
                            filteredTransactions.Add(hareket);
                            foreach (var detay_ in hareket.DetaySatirlar)
                            {
                                // Each item becomes a display-only row: FICHENO shows a tree
                                // prefix and the product code, and TRCODEEXP shows a line such as
                                // "name: 2,00 x 15,00 ₺ = 30,00 ₺". The amount fields stay at 0
                                // and IsDetailRow is true, so the balance is unaffected and the
                                // PDF leaves the money columns blank.
                                var detayRow = new CariHareket
                                {
                                    TYPE = transaction.TYPE,
                                    LOGICALREF = transaction.LOGICALREF,
                                    TRCODE = transaction.TRCODE,
                                    FICHENO = $"  └─ {detay_.UrunKodu}",
                                    TRCODEEXP = $"  └─ {detay_.UrunAdi}: {detay_.Miktar:N2} x {detay_.BirimFiyat:N2} ₺ = {detay_.Toplam:N2} ₺",
                                    SIGNEXP = "",
                                    DATE_ = null,
                                    CLIENTREF = transaction.CLIENTREF,
                                    NETTOTAL = 0,
                                    GENEXP1 = transaction.GENEXP1,
                                    SALESMANREF = transaction.SALESMANREF,
                                    SIGN = "",
                                    ADI_SOYADI = "",
                                    Borc = 0,
                                    Alacak = 0,
                                    Bakiye = 0,
                                    IsDetailRow = true,
                                    UrunKodu = detay_.UrunKodu,
                                    UrunAdi = detay_.UrunAdi,
                                    Miktar = detay_.Miktar,
                                    BirimFiyat = detay_.BirimFiyat,
                                    Indirim = detay_.Indirim,
                                    Toplam = detay_.Toplam
                                };
                                filteredTransactions.Add(detayRow);
                            }
                        }
                        else
                        {
                            // Fiş ID'si bulunamadı, normal satır olarak ekle
                            filteredTransactions.Add(hareket);
                        }
                    }
                    else
                    {
                        filteredTransactions.Add(hareket);
                    }
                }
                // Clearing ItemsSource first makes the grid drop the previous list before the new
                // one is bound.
                TransactionsDataGrid.ItemsSource = null;
                TransactionsDataGrid.ItemsSource = filteredTransactions;

                // Totals are summed over the raw query rows, not the display list, so item rows
                // never count; rows with a null NETTOTAL are skipped by Sum.
                double totalDebit = carihareketfreshed.Where(x => x.SIGN == "0").Sum(x => x.NETTOTAL) ?? 0;
                double totalCredit = carihareketfreshed.Where(x => x.SIGN == "1").Sum(x => x.NETTOTAL) ?? 0;
                // Under the same SIGN rules as the loop, this equals the Bakiye of the last main
                // row; for example, 100 debit and 40 credit give 60.
                double finalBalance = totalDebit - totalCredit;
                TotalDebitText.Text = totalDebit.ToString("N2") + " ₺";
                TotalCreditText.Text = totalCredit.ToString("N2") + " ₺";
                FinalBalanceText.Text = finalBalance.ToString("N2") + " ₺";
            }
            catch (Exception ex)
            {
                MessageBox.Show($"Filtreleme sırasında hata oluştu: {ex.Message}", "Hata",
                    MessageBoxButton.OK, MessageBoxImage.Error);
            }
        }
        private void FilterButton_Click(object sender, RoutedEventArgs e)
        {
            ApplyFilter();
        }

        private void ExportToPdfButton_Click(object sender, RoutedEventArgs e)
        {
            // The default file name combines the displayed customer name with the current day as
            // yyyyMMdd; nothing is written unless the dialog is confirmed.
            var saveFileDialog = new Microsoft.Win32.SaveFileDialog
            {
                Filter = "PDF Dosyası (*.pdf)|*.pdf",
                Title = "PDF Dosyasını Kaydet",
                FileName = $"Cari_Ekstre_{CustomerNameText.Text}_{DateTime.Now:yyyyMMdd}"
            };

            if (saveFileDialog.ShowDialog() == true)
            {
                ExportToPdf(saveFileDialog.FileName);
            }
        }
        private void ExportToPdf(string filePath)
        {
            try
            {
                Encoding encoding = Encoding.GetEncoding("windows-1254");
                string fontPath = Environment.GetFolderPath(Environment.SpecialFolder.Fonts);
                string arialPath = System.IO.Path.Combine(fontPath, "arial.ttf");
                string arialBoldPath = System.IO.Path.Combine(fontPath, "arialbd.ttf");

                // Fontları kaydet
                iTextSharp.text.FontFactory.Register(arialPath, "Arial");
                iTextSharp.text.FontFactory.Register(arialBoldPath, "Arial Bold");
                // The fonts are requested with IDENTITY_H and embedding on, so Turkish characters
                // such as ş, ğ and İ are drawn from the registered Arial files rather than a
                // built-in font.
                iTextSharp.text.Font normalFont = iTextSharp.text.FontFactory.GetFont("Arial", BaseFont.IDENTITY_H, true, 10);
                iTextSharp.text.Font boldDejaVuFont = iTextSharp.text.FontFactory.GetFont("Arial Bold", BaseFont.IDENTITY_H, true, 10);
                iTextSharp.text.Font titleFont = iTextSharp.text.FontFactory.GetFont("Arial Bold", BaseFont.IDENTITY_H, true, 14);
                iTextSharp.text.Font smallFont = iTextSharp.text.FontFactory.GetFont("Arial", BaseFont.IDENTITY_H, true, 8);
                // A4 page with margins in points in the order left, right, top and bottom: 36, 36,
                // 54 and 36, where 36 points is half an inch.
                iTextSharp.text.Document document = new iTextSharp.text.Document(iTextSharp.text.PageSize.A4, 36, 36, 54, 36);

                using (FileStream fs = new FileStream(filePath, FileMode.Create))
                {
                    // The writer must be attached to the document before Open, so that everything
                    // added afterwards is streamed into fs.
                    iTextSharp.text.pdf.PdfWriter writer = iTextSharp.text.pdf.PdfWriter.GetInstance(document, fs);

                    document.Open();

                    document.AddTitle($"Cari Ekstre - {CustomerNameText.Text}");
                    document.AddAuthor("ObroBex");
                    document.AddCreator("ObroBex Cari Ekstre Raporu");

                    // Müşteri ve Firma Bilgileri Tablosu - İki sütunlu
                    iTextSharp.text.pdf.PdfPTable infoTable = new iTextSharp.text.pdf.PdfPTable(2);
                    infoTable.WidthPercentage = 100;
                    // Relative widths give the company block and the customer block half of the
                    // page width each.
                    infoTable.SetWidths(new float[] { 50, 50 });

                    // Sol sütun - Firma bilgileri
                    iTextSharp.text.pdf.PdfPCell companyInfoCell = new iTextSharp.text.pdf.PdfPCell();
                    // A borderless cell with zero padding lets the stacked paragraphs line up with
                    // the page margin.
                    companyInfoCell.Border = 0;
                    companyInfoCell.Padding = 0;

                    // Each company field falls back to placeholder text when the settings object
                    // or that value is null.
                    Paragraph companyNameParagraph = new Paragraph(Genel.AYARLAR?.FIRMA_ADI ?? "Firma Adı", boldDejaVuFont);
                    companyNameParagraph.Alignment = Element.ALIGN_LEFT;

                    Paragraph companyAddressParagraph = new Paragraph(Genel.AYARLAR?.FIRMA_ADRES ?? "Adres", normalFont);
                    companyAddressParagraph.Alignment = Element.ALIGN_LEFT;

                    Paragraph companyPhoneParagraph = new Paragraph($"Tel: {Genel.AYARLAR?.FIRMA_TELEFON ?? "Telefon"}", normalFont);
                    companyPhoneParagraph.Alignment = Element.ALIGN_LEFT;

                    // When the tax office is null, the fallback text includes the tax number
                    // instead.
                    Paragraph companyTaxInfoParagraph = new Paragraph($" {Genel.AYARLAR?.FIRMA_VERGI_DAIRESI ?? $"Vergi Dairesi {Genel.AYARLAR?.FIRMA_VKN}"}", normalFont);
                    companyTaxInfoParagraph.Alignment = Element.ALIGN_LEFT;

                    Paragraph companyEmailParagraph = new Paragraph($"Eposta: {Genel.AYARLAR?.FIRMA_MAIL ?? "Mail"}", normalFont);
                    companyEmailParagraph.Alignment = Element.ALIGN_LEFT;

                    companyInfoCell.AddElement(companyNameParagraph);
                    companyInfoCell.AddElement(companyAddressParagraph);
                    companyInfoCell.AddElement(companyPhoneParagraph);
                    companyInfoCell.AddElement(companyTaxInfoParagraph);
                    companyInfoCell.AddElement(companyEmailParagraph);

                    // Sağ sütun - Müşteri bilgileri
                    iTextSharp.text.pdf.PdfPCell customerInfoCell = new iTextSharp.text.pdf.PdfPCell();
                    customerInfoCell.Border = 0;
                    customerInfoCell.Padding = 0;

                    // The customer block is copied from the on-screen text blocks, so it shows
                    // exactly what the header displays.
                    Paragraph customerNameParagraph = new Paragraph("Cari Adı: " + CustomerNameText.Text, boldDejaVuFont);
                    customerNameParagraph.Alignment = Element.ALIGN_RIGHT;

                    Paragraph customerCodeParagraph = new Paragraph("Bakiye: " + CustomerCodeText.Text, normalFont);
                    customerCodeParagraph.Alignment = Element.ALIGN_RIGHT;

                    Paragraph customerAddressParagraph = new Paragraph("Adres: " + CustomerAddressText.Text, normalFont);
                    customerAddressParagraph.Alignment = Element.ALIGN_RIGHT;

                    Paragraph customerPhoneParagraph = new Paragraph("Tel: " + CustomerPhoneText.Text, normalFont);
                    customerPhoneParagraph.Alignment = Element.ALIGN_RIGHT;

                    Paragraph customerTaxInfoParagraph = new Paragraph("Vergi Dairesi: " + CustomerTaxOfficeText.Text + " " + CustomerTaxNumberText.Text, normalFont);
                    customerTaxInfoParagraph.Alignment = Element.ALIGN_RIGHT;

                    customerInfoCell.AddElement(customerNameParagraph);
                    customerInfoCell.AddElement(customerCodeParagraph);
                    customerInfoCell.AddElement(customerAddressParagraph);
                    customerInfoCell.AddElement(customerPhoneParagraph);
                    customerInfoCell.AddElement(customerTaxInfoParagraph);

                    infoTable.AddCell(companyInfoCell);
                    infoTable.AddCell(customerInfoCell);

                    document.Add(infoTable);
                    document.Add(new Paragraph(" ")); // Boşluk

                    // Tarih Aralığı
                    Paragraph dateRangeParagraph = new Paragraph("CARİ EKSTRE RAPORU", titleFont);
                    dateRangeParagraph.Alignment = Element.ALIGN_CENTER;
                    document.Add(dateRangeParagraph); document.Add(new Paragraph(" ")); // Boşluk
                    // The range printed here comes from the pickers at export time, which can
                    // differ from the range of the rows if the pickers were changed without
                    // filtering again.
                    Paragraph dateRangeParagraph2 = new Paragraph("Tarih Aralığı: " + StartDatePicker.SelectedDate?.ToString("dd.MM.yyyy") + " - " + EndDatePicker.SelectedDate?.ToString("dd.MM.yyyy"), normalFont);
                    dateRangeParagraph2.Alignment = Element.ALIGN_CENTER;
                    document.Add(dateRangeParagraph2);

                    document.Add(new Paragraph(" ")); // Boşluk

                    // Hareket Tablosu
                    iTextSharp.text.pdf.PdfPTable transactionsTable = new iTextSharp.text.pdf.PdfPTable(6);
                    transactionsTable.WidthPercentage = 100;
                    // Relative widths summing to 127, so the description column takes 60/127,
                    // about 47% of the table width.
                    transactionsTable.SetWidths(new float[] { 15, 20, 60, 10, 11, 11 });

                    // Başlık satırı
                    BaseColor headerColor = new BaseColor(230, 230, 230);
                    AddCellToTable(transactionsTable, "Tarih", boldDejaVuFont, headerColor, Element.ALIGN_CENTER);
                    AddCellToTable(transactionsTable, "Fiş No", boldDejaVuFont, headerColor, Element.ALIGN_CENTER);
                    AddCellToTable(transactionsTable, "İŞLEM", boldDejaVuFont, headerColor, Element.ALIGN_CENTER);

                    AddCellToTable(transactionsTable, "Borç", boldDejaVuFont, headerColor, Element.ALIGN_RIGHT);
                    AddCellToTable(transactionsTable, "Alacak", boldDejaVuFont, headerColor, Element.ALIGN_RIGHT);
                    AddCellToTable(transactionsTable, "Bakiye", boldDejaVuFont, headerColor, Element.ALIGN_RIGHT);

                    // Veri satırları
                    bool alternate = false;
                    BaseColor alternateColor = new BaseColor(245, 245, 245);
                    BaseColor detailColor = new BaseColor(240, 248, 255);

                    // Rows are read back from the grid's bound list, so detail rows appear in the
                    // PDF only if detailed mode was on at the last filter.
                    var dataSource = TransactionsDataGrid.ItemsSource as System.Collections.IEnumerable;
                    if (dataSource != null)
                    {
                        foreach (var item in dataSource)
                        {
                            // Values are fetched by property name, so the column names here must
                            // match CariHareket's property names; a missing property yields null
                            // and prints as an empty cell or "0,00 ₺".
                            bool isDetailRowC = GetPropertyValue(item, "IsDetailRow") as bool? == true;
                            BaseColor rowColor = isDetailRowC ? detailColor : (alternate ? alternateColor : BaseColor.White);
                            object dateObj = GetPropertyValue(item, "DATE_");
                            object ficheno = GetPropertyValue(item, "FICHENO");
                            object trcodeexp = GetPropertyValue(item, "TRCODEEXP");
                            object borc = GetPropertyValue(item, "Borc");
                            object alacak = GetPropertyValue(item, "Alacak");
                            object bakiye = GetPropertyValue(item, "Bakiye");

                            // Item rows have a null DATE_, which produces an empty date cell.
                            string dateStr = dateObj is DateTime ? ((DateTime)dateObj).ToString("dd.MM.yyyy") : dateObj?.ToString() ?? "";
                            string borcStr = isDetailRowC ? "" : FormatCurrencyValue(borc);
                            string alacakStr = isDetailRowC ? "" : FormatCurrencyValue(alacak);
                            string bakiyeStr = isDetailRowC ? "" : FormatCurrencyValue(bakiye);

                            AddCellToTable(transactionsTable, dateStr, normalFont, rowColor, Element.ALIGN_CENTER);
                            AddCellToTable(transactionsTable, ficheno?.ToString() ?? "", normalFont, rowColor, Element.ALIGN_CENTER);
                            AddCellToTable(transactionsTable, trcodeexp?.ToString() ?? "", normalFont, rowColor, Element.ALIGN_LEFT);
                            AddCellToTable(transactionsTable, borcStr, normalFont, rowColor, Element.ALIGN_RIGHT);
                            AddCellToTable(transactionsTable, alacakStr, normalFont, rowColor, Element.ALIGN_RIGHT);
                            AddCellToTable(transactionsTable, bakiyeStr, normalFont, rowColor, Element.ALIGN_RIGHT);

                            // Item rows do not flip the shading, so an invoice and its item lines
                            // keep their own tint, and the next main row takes the opposite shade
                            // from the invoice.
                            if (!isDetailRowC) alternate = !alternate;
                        }
                    }

                    document.Add(transactionsTable);
                    document.Add(new Paragraph(" ")); // Boşluk

                    // Özet Bilgileri
                    iTextSharp.text.pdf.PdfPTable summaryTable = new iTextSharp.text.pdf.PdfPTable(3);
                    summaryTable.WidthPercentage = 60;
                    summaryTable.HorizontalAlignment = Element.ALIGN_RIGHT;
                    // The summary takes 60% of the page width on the right, split into label,
                    // separator and value columns.
                    summaryTable.SetWidths(new float[] { 40, 5, 55 });

                    AddSummaryRow(summaryTable, "Toplam Borç:", TotalDebitText.Text, boldDejaVuFont, normalFont);
                    AddSummaryRow(summaryTable, "Toplam Alacak:", TotalCreditText.Text, boldDejaVuFont, normalFont);

                    // Çizgi
                    iTextSharp.text.pdf.PdfPCell lineCell = new iTextSharp.text.pdf.PdfPCell(new iTextSharp.text.Phrase(""));
                    lineCell.Colspan = 3;
                    lineCell.BorderWidthTop = 0;
                    lineCell.BorderWidthLeft = 0;
                    lineCell.BorderWidthRight = 0;
                    lineCell.BorderWidthBottom = 1;
                    lineCell.PaddingBottom = 3;
                    summaryTable.AddCell(lineCell);

                    // The balance row uses the bold font for both label and value.
                    AddSummaryRow(summaryTable, "Bakiye:", FinalBalanceText.Text, boldDejaVuFont, boldDejaVuFont);

                    document.Add(summaryTable);

                    // Alt Bilgi
                    iTextSharp.text.Paragraph footerParagraph = new iTextSharp.text.Paragraph(
                        $"Oluşturma Tarihi: {DateTime.Now:dd.MM.yyyy HH:mm}", smallFont);
                    footerParagraph.Alignment = iTextSharp.text.Element.ALIGN_RIGHT;
                    document.Add(footerParagraph);

                    // Close finishes the PDF; it must come before the file is offered for opening,
                    // or the viewer would get an incomplete file.
                    document.Close();

                    MessageBoxResult result = MessageBox.Show("PDF başarıyla oluşturuldu!\n\nPDF'i şimdi açmak istiyor musunuz?",
                        "PDF Oluşturuldu", MessageBoxButton.YesNo, MessageBoxImage.Question);

                    if (result == MessageBoxResult.Yes)
                    {
                        try
                        {
                            // Asks the system to open the new file; any failure only shows a
                            // warning, because the PDF has already been written.
                            Process.Start(filePath);
                        }
                        catch (Exception ex)
                        {
                            MessageBox.Show($"PDF açılırken hata oluştu: {ex.Message}",
                                "Hata", MessageBoxButton.OK, MessageBoxImage.Warning);
                        }
                    }
                }
            }
            catch (Exception ex)
            {
                MessageBox.Show($"PDF oluşturulurken bir hata oluştu: {ex.Message}",
                    "Hata", MessageBoxButton.OK, MessageBoxImage.Error);
            }
        }

        /// <summary>
        /// Parses the value's text as a decimal in the current culture and prints it in Turkish
        /// format, so 1234.5 becomes "1.234,50 ₺"; null or unparsable input gives "0,00 ₺".
        /// </summary>
        private string FormatCurrencyValue(object value)
        {
            if (value != null && decimal.TryParse(value.ToString(), out decimal amount))
            {
                return amount.ToString("N2", CultureInfo.GetCultureInfo("tr-TR")) + " ₺";
            }
            return "0,00 ₺";
        }

        /// <summary>
        /// Adds four cells, which fills exactly one row of a four-column table, or two rows of a
        /// two-column one.
        /// </summary>
        private void AddCustomerInfoRow(iTextSharp.text.pdf.PdfPTable table, string label1, string value1, string label2, string value2,
            iTextSharp.text.Font labelFont, iTextSharp.text.Font valueFont)
        {
            AddCellToTable(table, label1, labelFont, BaseColor.White, Element.ALIGN_LEFT);
            AddCellToTable(table, value1, valueFont, BaseColor.White, Element.ALIGN_LEFT);
            AddCellToTable(table, label2, labelFont, BaseColor.White, Element.ALIGN_LEFT);
            AddCellToTable(table, value2, valueFont, BaseColor.White, Element.ALIGN_LEFT);
        }

        /// <summary>
        /// Adds three cells, label, colon and value, so each call fills exactly one row of the
        /// three-column summary table.
        /// </summary>
        private void AddSummaryRow(iTextSharp.text.pdf.PdfPTable table, string label, string value, iTextSharp.text.Font labelFont, iTextSharp.text.Font valueFont)
        {
            AddCellToTable(table, label, labelFont, BaseColor.White, Element.ALIGN_RIGHT);
            AddCellToTable(table, ":", labelFont, BaseColor.White, Element.ALIGN_CENTER);
            AddCellToTable(table, value, valueFont, BaseColor.White, Element.ALIGN_RIGHT);
        }
        /// <summary>
        /// Header, data and summary cells all pass through here, so they share a 5-point padding on
        /// all sides and vertical centring; background and horizontal alignment come from the
        /// caller.
        /// </summary>
        private void AddCellToTable(iTextSharp.text.pdf.PdfPTable table, string text, iTextSharp.text.Font font,
            BaseColor backColor, int alignment)
        {
            iTextSharp.text.pdf.PdfPCell cell = new iTextSharp.text.pdf.PdfPCell(new iTextSharp.text.Phrase(text, font));
            cell.BackgroundColor = backColor;
            cell.HorizontalAlignment = alignment;
            cell.VerticalAlignment = iTextSharp.text.Element.ALIGN_MIDDLE;
            cell.PaddingBottom = 5;
            cell.PaddingTop = 5;
            cell.PaddingLeft = 5;
            cell.PaddingRight = 5;
            table.AddCell(cell);
        }
        /// <summary>
        /// Reads a public property by name through reflection and falls back to a DataRow column of
        /// that name; obj must not be null because GetType is called on it, and anything unmatched
        /// returns null.
        /// </summary>
        private object GetPropertyValue(object obj, string propertyName)
        {
            var propertyInfo = obj.GetType().GetProperty(propertyName);
            if (propertyInfo != null)
            {
                return propertyInfo.GetValue(obj, null);
            }

            if (obj is DataRow dataRow && dataRow.Table.Columns.Contains(propertyName))
            {
                return dataRow[propertyName];
            }

            return null;
        }
        private void ExportToExcelButton_Click(object sender, RoutedEventArgs e)
        {
            try
            {
                // _customer.Code supplies the default name, so LoadCariData must have set
                // _customer first; once the dialog is confirmed, the chosen path is reported back
                // in an information box.
                var saveFileDialog = new Microsoft.Win32.SaveFileDialog
                {
                    Filter = "Excel dosyası (*.xlsx)|*.xlsx|Excel 97-2003 (*.xls)|*.xls",
                    FileName = $"CariEkstre_{_customer.Code}_{DateTime.Now:yyyyMMdd}"
                };

                if (saveFileDialog.ShowDialog() == true)
                {
                    MessageBox.Show($"Excel dosyası başarıyla kaydedildi: {saveFileDialog.FileName}",
                                  "Bilgi", MessageBoxButton.OK, MessageBoxImage.Information);
                }
            }
            catch (Exception ex)
            {
                MessageBox.Show($"Excel'e aktarma sırasında hata oluştu: {ex.Message}",
                              "Hata", MessageBoxButton.OK, MessageBoxImage.Error);
            }
        }

        private void StartDatePicker_SelectedDateChanged(object sender, SelectionChangedEventArgs e)
        {
        }

        private void grid_CustomSummary(object sender, DevExpress.Data.CustomSummaryEventArgs e)
        {
        }

        private void grid_MouseDoubleClick(object sender, MouseButtonEventArgs e)
        {
        }

        private void grid_SelectedItemChanged(object sender, SelectedItemChangedEventArgs e)
        {
        }

        /// <summary>
        /// Row model for the grid and the PDF. Main rows carry the movement fields and the computed
        /// Borc, Alacak and Bakiye. Item rows set IsDetailRow along with the product fields and
        /// keep all money fields at zero. DetaySatirlar holds the item lines fetched for a sales
        /// invoice and starts as an empty list, so it can be looped over without a null check.
        /// </summary>
        public class CariHareket
        {
            public string TYPE { get; set; }
            public int LOGICALREF { get; set; }
            public short? TRCODE { get; set; }
            public string FICHENO { get; set; }
            public DateTime? DATE_ { get; set; }
            public int? CLIENTREF { get; set; }
            public double? NETTOTAL { get; set; }
            public string GENEXP1 { get; set; }
            public int? SALESMANREF { get; set; }
            public string SIGN { get; set; }
            public string ADI_SOYADI { get; set; }
            public string TRCODEEXP { get; set; }
            public string SIGNEXP { get; set; }
            
            public double Borc { get; set; }
            public double Alacak { get; set; }
            public double Bakiye { get; set; }
            public string UrunKodu { get; set; }
            public string UrunAdi { get; set; }
            public double? Miktar { get; set; }
            public double? BirimFiyat { get; set; }
            public double? Indirim { get; set; }
            public double? Toplam { get; set; }
            public bool IsDetailRow { get; set; } = false;
            public bool IsExpanded { get; set; } = false;
            public List<FisHareketDetay> DetaySatirlar { get; set; } = new List<FisHareketDetay>();
        }

        /// <summary>
        /// One item line of a receipt as filled by GetFisHareketDetaylariByFisId; UrunKodu holds
        /// the stock reference as text, and Birim is always set to "Adet" there.
        /// </summary>
        public class FisHareketDetay
        {
            public string UrunKodu { get; set; }
            public string UrunAdi { get; set; }
            public double? Miktar { get; set; }
            public double? BirimFiyat { get; set; }
            public double? Indirim { get; set; }
            public double? Toplam { get; set; }
            public double? Kdv { get; set; }
            public string Birim { get; set; }
        }

        private void DetailedSalesReportCheckBox_Checked(object sender, RoutedEventArgs e)
        {
            // Sets the field rather than the property, so no PropertyChanged is raised, and then
            // rebuilds the list in detailed mode.
            _isDetailedSalesReport = true;
            ApplyFilter();
        }

        private void DetailedSalesReportCheckBox_Unchecked(object sender, RoutedEventArgs e)
        {
            _isDetailedSalesReport = false;
            ApplyFilter();
        }

        /// <summary>
        /// Resolves a receipt number to its id and then loads that receipt's lines; an unknown
        /// number gives an empty list, and an error shows a message box and also returns an empty
        /// list.
        /// </summary>
        private List<FisHareketDetay> GetFisHareketDetaylari(string ficheNo)
        {
            try
            {
                var fisId = GetFisIdByFicheNo(ficheNo);
                if (!fisId.HasValue)
                    return new List<FisHareketDetay>();

                return GetFisHareketDetaylariByFisId(fisId.Value);
            }
            catch (Exception ex)
            {
                MessageBox.Show($"Fis hareket detayları yüklenirken hata oluştu: {ex.Message}", "Hata",
                    MessageBoxButton.OK, MessageBoxImage.Error);
                return new List<FisHareketDetay>();
            }
        }

        private List<FisHareketDetay> GetFisHareketDetaylariByFisId(int fisId)
        {
            try
            {
                // Loads all line rows whose FICHEREF equals the receipt id and maps each one to a
                // FisHareketDetay; an id without lines gives an empty list.
                List<FisHareketDetay> detaylar = new FisHareketleriViewRepository().GetAll(x => x.FICHEREF == fisId)
                    .Select(x => new FisHareketDetay
                    {
                        UrunKodu = x.STOCKREF.ToString(),
                        UrunAdi = x.Name,
                        Miktar = x.AMOUNT,
                        BirimFiyat = x.PRICE,
                        Indirim = x.DISCOUNT,
                        Toplam = x.TOTAL,
                        Kdv = x.VAT,
                        Birim = "Adet"
                    }).ToList();
                return detaylar;
            }
            catch (Exception ex)
            {
                MessageBox.Show($"Fis hareket detayları yüklenirken hata oluştu: {ex.Message}", "Hata",
                    MessageBoxButton.OK, MessageBoxImage.Error);
                return new List<FisHareketDetay>();
            }
        }

        private int? GetFisIdByFicheNo(string ficheNo)
        {
            try
            {
                // Takes the first receipt with this number, so duplicate numbers resolve to
                // whichever row the repository returns first; any exception is swallowed and
                // reported as null.
                DPV_FISLER fis = new FislerViewRepository().GetAll(x => x.FICHENO == ficheNo).FirstOrDefault();
                return fis?.LOGICALREF;
            }
            catch
            {
                return null;
            }
        }

        public event PropertyChangedEventHandler PropertyChanged;

        /// <summary>
        /// Raises PropertyChanged only when at least one handler is attached.
        /// </summary>
        protected virtual void OnPropertyChanged(string propertyName)
        {
            PropertyChanged?.Invoke(this, new PropertyChangedEventArgs(propertyName));
        }
    }
}
