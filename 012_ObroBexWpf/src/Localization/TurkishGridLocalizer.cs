/*
 * Supplies Turkish interface text for the DevExpress WPF grid by overriding the grid localizer's
 * lookup method with one large switch over string identifiers. Each listed identifier returns a
 * fixed Turkish literal, either plain text for menus, buttons, hints and placeholders, or a
 * composite format string whose numbered slots are filled with values such as summary results,
 * column names or counts. Identifiers that have no case fall through to the base localizer, so the
 * grid still gets text for them. The class keeps no state of its own: every call depends only on
 * the identifier passed in, and repeated calls return the same string.
 */
using DevExpress.Xpf.Grid;

namespace ObroBex.Wpf.Localization
{
    /// <summary>
    /// Derives from GridControlLocalizer and changes only GetLocalizedString, so everything else
    /// the base localizer does stays as it is; the class holds no fields, so one instance can
    /// answer any number of lookups.
    /// </summary>
    public class TurkishGridLocalizer : GridControlLocalizer
    {


        /// <summary>
        /// Returns the text for one grid string identifier. A listed id returns its literal
        /// straight from the switch, and any other id returns whatever the base implementation
        /// gives. Nothing is cached or built at runtime, so changing a translation means editing
        /// the literal in its case.
        /// </summary>
        public override string GetLocalizedString(GridControlStringId id)
        {
            // C# allows each enum value to appear as a case label only once, so adding a case for
            // an id that already has one is a compile error rather than a silent override. The
            // order of the cases has no effect on the result; they are grouped by grid area only
            // so they are easier to read.
            switch (id)
            {
                // Plain-text entries such as this one contain no braces, so they are shown exactly
                // as written; if a literal brace is ever needed in a format entry below, it has to
                // be written as {{ or }} or formatting will fail.
                case GridControlStringId.GroupPanelText:
                    return "Gruplamak için bir sütun başlığını buraya sürükleyin";
                case GridControlStringId.AddNewRowText:
                    return "Yeni satır eklemek için buraya tıklayın";
                case GridControlStringId.ErrorWindowTitle:
                    return "Hata";
                case GridControlStringId.ErrorWindowText:
                    return "Değeri düzeltmek istiyor musunuz?";
                // Two-slot format: {0} and {1} are filled in order, so "{0}: {1}" puts the first
                // supplied value, a colon and a space, then the second.
                case GridControlStringId.CardFieldTextFormat:
                    return "{0}: {1}";
                // The fixed-total, group-footer, group-summary and footer families below share one
                // layout: the count formats use only {0}, while min, max, average and sum put {1}
                // first and the value {0} after the label. A label of "Fiyat" and a value of 7
                // give "Fiyat Minimum: 7".
                case GridControlStringId.FixedTotalSummary_CountFormat:
                    return "Adet={0}";
                case GridControlStringId.FixedTotalSummary_MinFormat:
                    return "{1} Minimum: {0}";
                case GridControlStringId.FixedTotalSummary_MaxFormat:
                    return "{1} Maksimum: {0}";
                // The custom specifier #.## keeps at most two decimals and prints no digit before
                // the point when the integer part is zero: 12.5 becomes "12.5", 3 becomes "3", 0.5
                // becomes ".5", and 0 becomes an empty string, so the line reads "{label}
                // Ortalama: " with nothing after it.
                case GridControlStringId.FixedTotalSummary_AverageFormat:
                    return "{1} Ortalama: {0:#.##}";
                case GridControlStringId.FixedTotalSummary_SumFormat:
                    return "{1} Toplam: {0:#.##}";
                case GridControlStringId.GroupFooter_CountFormat:
                    return "Adet={0}";
                case GridControlStringId.GroupFooter_MinFormat:
                    return "{1} Minimum: {0}";
                case GridControlStringId.GroupFooter_MaxFormat:
                    return "{1} Maksimum: {0}";
                case GridControlStringId.GroupFooter_AverageFormat:
                    return "{1} Ortalama: {0:#.##}";
                case GridControlStringId.GroupFooter_SumFormat:
                    return "{1} Toplam: {0:#.##}";
                // Group-row summaries use shorter labels than the footer entries above (Min, Max,
                // Ort, Top), so a long group caption leaves room for the value; the slot order,
                // label first and value second, is the same.
                case GridControlStringId.GroupSummary_CountFormat:
                    return "Adet={0}";
                case GridControlStringId.GroupSummary_MinFormat:
                    return "{1} Min: {0}";
                case GridControlStringId.GroupSummary_MaxFormat:
                    return "{1} Max: {0}";
                case GridControlStringId.GroupSummary_AverageFormat:
                    return "{1} Ort: {0:#.##}";
                case GridControlStringId.GroupSummary_SumFormat:
                    return "{1} Top: {0:#.##}";
                // Footer formats, like the _Ex group-footer entries below, use 0.## rather than
                // #.##, so a zero integer part is still printed: 0.5 becomes "0.5" and 0 becomes
                // "0", unlike the fixed-total and group entries above.
                case GridControlStringId.FooterTextFormat_Count:
                    return "Adet={0}";
                case GridControlStringId.FooterTextFormat_Min:
                    return "{1} Minimum: {0}";
                case GridControlStringId.FooterTextFormat_Max:
                    return "{1} Maksimum: {0}";
                case GridControlStringId.FooterTextFormat_Average:
                    return "{1} Ortalama: {0:0.##}";
                case GridControlStringId.FooterTextFormat_Sum:
                    return "{1} Toplam: {0:0.##}";
                // The _Ex entries carry only the value slot {0} and no column-name slot, so any
                // column label has to come from somewhere other than these strings.
                case GridControlStringId.GroupFooter_GeneralFormat:
                    return "Adet={0}";
                case GridControlStringId.GroupFooter_MinFormat_Ex:
                    return "Min={0}";
                case GridControlStringId.GroupFooter_MaxFormat_Ex:
                    return "Max={0}";
                case GridControlStringId.GroupFooter_AverageFormat_Ex:
                    return "Ort={0:0.##}";
                case GridControlStringId.GroupFooter_SumFormat_Ex:
                    return "Top={0:0.##}";
                // The parentheses around these filter items are part of the visible text, as a
                // whole item in the list of auto-filter values.
                case GridControlStringId.AutoFilterCellAllItemText:
                    return "(Tümü)";
                case GridControlStringId.AutoFilterCellBlanksItemText:
                    return "(Boşlar)";
                case GridControlStringId.AutoFilterCellNonblanksItemText:
                    return "(Boş Olmayanlar)";
                case GridControlStringId.PopupMenuColumnChooserHeaderCaption:
                    return "Özelleştirme";
                case GridControlStringId.PopupMenuColumnChooserBandHeaderCaption:
                    return "Özelleştirme";
                // {0} in the hint caption receives a value from the grid and is followed by the
                // Turkish label, so the caption keeps that value first.
                case GridControlStringId.ColumnChooserHintCaption:
                    return "{0}: Sütun Seçici";
                case GridControlStringId.ColumnChooserHintText:
                    return "Yerleşimi özelleştirmek için bir sütunu buraya sürükleyin";
                case GridControlStringId.ColumnChooserHintBandText:
                    return "Yerleşimi özelleştirmek için bir bandı buraya sürükleyin";
                case GridControlStringId.ColumnChooserTabColumns:
                    return "Sütunlar";
                case GridControlStringId.ColumnChooserTabBands:
                    return "Bantlar";
                case GridControlStringId.DateTimeAutoFilterDateText:
                    return "Tarih";
                case GridControlStringId.DateTimeAutoFilterMonthText:
                    return "Ay";
                case GridControlStringId.DateTimeAutoFilterYearText:
                    return "Yıl";
                case GridControlStringId.FilterWindowEnumeratorFilterAllItemText:
                    return "Tümü";
                case GridControlStringId.FilterWindowValuesText:
                    return "Filtre Değerleri";
                case GridControlStringId.FilterWindowRulesText:
                    return "Filtre Kuralları";
                case GridControlStringId.FilterWindowClearRulesText:
                    return "Filtreyi Temizle";
                // The comparison-editor title and the range editor's "from" label return the same
                // literal, but each sits in its own case, so changing one leaves the other
                // unchanged.
                case GridControlStringId.FilterWindowComparisonEditorTitle:
                    return "Başlangıç:";
                case GridControlStringId.FilterWindowRangeEditorFromLabel:
                    return "Başlangıç:";
                case GridControlStringId.FilterWindowToken_EnumeratorFilterContainsItemText:
                    return "Ara";
                case GridControlStringId.FilterWindowToken_EnumeratorFilterContainsItemTextAll:
                    return "Ara (Tümü)";
                case GridControlStringId.FilterWindowToken_EnumeratorFilterContainsItemTextYear:
                    return "Yıl Ara";
                case GridControlStringId.FilterWindowToken_EnumeratorFilterContainsItemTextMonth:
                    return "Ay Ara";
                case GridControlStringId.FilterWindowToken_EnumeratorFilterContainsItemTextDay:
                    return "Tarih Ara";
                case GridControlStringId.FilterWindowValueEditor_NullValueWatermarkText:
                    return "Bir değer girin…";
                case GridControlStringId.FilterWindowValueEditor_NullValueEnumeratorWatermarkText:
                    return "Bir değer seçin…";
                case GridControlStringId.FilterWindowValueEditor_NullValueDateEditorWatermarkText:
                    return "Bir tarih seçin…";
                case GridControlStringId.FilterWindowValuesListBoxPanel_AddToFilterButtonContent:
                    return "Geçerli seçimi filtreye ekle";
                // The trailing ellipsis here and in other entries is the single character U+2026,
                // not three dots; swapping it for three periods changes the text width and the
                // string's length.
                case GridControlStringId.FindPanelFindModeColumn:
                    return "Sütunları Ara…";
                case GridControlStringId.FindPanelFindModeColumnAndBand:
                    return "Sütun ve Bantları Ara…";
                // Sort, summary and group menu entries repeat words used elsewhere (Artan Sırala,
                // Toplam, Yok); each case returns its own literal, so editing one menu item never
                // changes the others.
                case GridControlStringId.PopupMenuExpandAll:
                    return "Tümünü Genişlet";
                case GridControlStringId.PopupMenuCollapseAll:
                    return "Tümünü Daralt";
                case GridControlStringId.PopupMenuClearGrouping:
                    return "Gruplamayı Temizle";
                case GridControlStringId.PopupMenuSortAsc:
                    return "Artan Sırala";
                case GridControlStringId.PopupMenuSortDesc:
                    return "Azalan Sırala";
                case GridControlStringId.PopupMenuGroupSortAsc:
                    return "Artan Sırala";
                case GridControlStringId.PopupMenuGroupSortDesc:
                    return "Azalan Sırala";
                case GridControlStringId.PopupMenuSummaryMax:
                    return "Maksimum";
                case GridControlStringId.PopupMenuSummaryMin:
                    return "Minimum";
                case GridControlStringId.PopupMenuSummaryCount:
                    return "Adet";
                case GridControlStringId.PopupMenuSummaryAverage:
                    return "Ortalama";
                case GridControlStringId.PopupMenuSummarySum:
                    return "Toplam";
                case GridControlStringId.PopupMenuClearSorting:
                    return "Sıralamayı Temizle";
                case GridControlStringId.PopupMenuClearGroupSorting:
                    return "Gruplamayı Kaldır";
                case GridControlStringId.PopupMenuGroupSortByThisColumn:
                    return "Bu Sütuna Göre Grupla";
                case GridControlStringId.PopupMenuShowGroupPanel:
                    return "Grup Panelini Göster";
                case GridControlStringId.PopupMenuHideGroupPanel:
                    return "Grup Panelini Gizle";
                case GridControlStringId.PopupMenuGroupInterval:
                    return "Grup Aralığı";
                case GridControlStringId.PopupMenuGroupIntervalNone:
                    return "Yok";
                case GridControlStringId.PopupMenuGroupIntervalDay:
                    return "Gün";
                case GridControlStringId.PopupMenuGroupIntervalLunisolarMonth:
                    return "Ay";
                case GridControlStringId.PopupMenuGroupIntervalLunisolarYear:
                    return "Yıl";
                case GridControlStringId.PopupMenuGroupIntervalHybrid:
                    return "Akıllı";
                case GridControlStringId.PopupMenuShowColumnChooser:
                    return "Sütun Seçiciyi Göster";
                case GridControlStringId.PopupMenuHideColumnChooser:
                    return "Sütun Seçiciyi Gizle";
                case GridControlStringId.PopupMenuShowColumnBandChooser:
                    return "Sütun/Bant Seçiciyi Göster";
                case GridControlStringId.PopupMenuHideColumnBandChooser:
                    return "Sütun/Bant Seçiciyi Gizle";
                case GridControlStringId.PopupMenuClearGroupSummarySorting:
                    return "Özet Sıralamasını Temizle";
                case GridControlStringId.PopupMenuGroupSummarySortByThisSummary:
                    return "Özete Göre Sırala";
                // Three-slot format: the grid fills {0}, {1} and {2}, and this layout shows {1},
                // then {0} in single quotes, then {2}, with " - " between them. If a caller
                // supplies fewer arguments than the highest index used here, string.Format throws
                // FormatException, so slots may be reordered or dropped but never raised past {2}.
                case GridControlStringId.GroupSummaryCaption:
                    return "{1} - '{0}' - {2}";
                case GridControlStringId.PopupMenuEditGroupSummaries:
                    return "Grup Özeti Düzenleyici…";
                case GridControlStringId.PopupMenuBestFit:
                    return "En Uygun Genişlik";
                case GridControlStringId.PopupMenuBestFitAllColumns:
                    return "En Uygun Genişlik (tüm sütunlar)";
                case GridControlStringId.FilterWindow_FilterEditorBtn:
                    return "İfade Düzenleyici…";
                case GridControlStringId.FilterWindow_ClearFilterBtn:
                    return "Filtreyi Temizle";
                case GridControlStringId.FilterWindow_FilterBuilderBtn:
                    return "Filtre Düzenleyici…";
                // The three options below are indexed 0, 1 and 2 by their ids and map to none,
                // left and right in that order; keep each text on its own id if any is changed.
                case GridControlStringId.PopupMenuSummaryCurrent:
                    return "Sabitlenme Stili";
                case GridControlStringId.PopupMenuSummaryCurrentOption0:
                    return "Yok";
                case GridControlStringId.PopupMenuSummaryCurrentOption1:
                    return "Sol";
                case GridControlStringId.PopupMenuSummaryCurrentOption2:
                    return "Sağ";
                case GridControlStringId.PopupMenuShowFindPanel:
                    return "Arama Panelini Göster";
                case GridControlStringId.PopupMenuHideFindPanel:
                    return "Arama Panelini Gizle";
                case GridControlStringId.SummaryItemTypeSum:
                    return "Toplam";
                case GridControlStringId.SummaryItemTypeMin:
                    return "Minimum";
                case GridControlStringId.SummaryItemTypeMax:
                    return "Maksimum";
                case GridControlStringId.SummaryItemTypeCount:
                    return "Adet";
                case GridControlStringId.SummaryItemTypeAverage:
                    return "Ortalama";
                case GridControlStringId.SummaryItemTypeCustom:
                    return "Özel";
                case GridControlStringId.SummaryItemTypeCustomizeSummary:
                    return "Özelleştir…";
                case GridControlStringId.PopupMenuShowFixedTotalSummary:
                    return "Satır sayısını göster";
                case GridControlStringId.RowGroupSummaries:
                    return "Grup Özetleri";
                // Both entries here wrap {0} in single quotes, so the value the grid supplies
                // shows quoted, followed by the Turkish phrase.
                case GridControlStringId.PopupMenuSummarySame:
                    return "'{0}' için Toplamlar";
                case GridControlStringId.FilterPopupGroupSummaryCheckSourceFormat:
                    return "'{0}' için Toplamlar";
                case GridControlStringId.PopupMenuGroupSummaryItems:
                    return "Öğeler";
                case GridControlStringId.PopupMenuGroupSummarySorting:
                    return "Sıralama";
                case GridControlStringId.PopupMenuOption_Left:
                    return "Sol taraf";
                case GridControlStringId.PopupMenuOption_Right:
                    return "Sağ taraf";
                case GridControlStringId.PopupMenuSummarySortingAndPositioning:
                    return "Sıralama ve Hizalama";
                case GridControlStringId.PopupMenuOption_Up:
                    return "Yukarı";
                case GridControlStringId.PopupMenuOption_Down:
                    return "Aşağı";
                case GridControlStringId.FilterBuilder:
                    return "Filtre Düzenleyici";
                // {0} is the only slot, so any text after the colon comes from the grid's own
                // layout and not from this string.
                case GridControlStringId.FilterPopupOperatorImplicitOrColumnName:
                    return "{0} filtresi:";
                case GridControlStringId.FilterPopupOperatorColumnNameImplicitFilter:
                    return "{0}:";
                // {0} sits inside parentheses at the end, so any error detail the grid supplies
                // shows after the Turkish sentence.
                case GridControlStringId.ServerModeErrorText:
                    return "Sunucu isteği işlenirken hata oluştu ({0})";
                case GridControlStringId.NavigatorInfo_Loading:
                    return "Veri yükleniyor";
                case GridControlStringId.NavigatorInfo_Cancel:
                    return "İptal";
                case GridControlStringId.NavigatorInfo_Cancelling:
                    return "İptal ediliyor";
                case GridControlStringId.BubbleHintMessage_EditValue_Invalid:
                    return "Geçersiz Değer";
                // This entry and the "; " separator further down are returned as bare separators
                // and include their trailing space; trimming them would join adjacent values with
                // no gap.
                case GridControlStringId.SelectedRowsEvaluatorProviderFormat:
                    return ", ";
                case GridControlStringId.SelectedRowsDataPagerDataSelected:
                    return "Seçim";
                case GridControlStringId.CardItem_CollapseHint:
                    return "Kartı genişlet";
                case GridControlStringId.CardItem_ExpandHint:
                    return "Kartı daralt";
                case GridControlStringId.DataPagerFirstButton:
                    return "İlk";
                case GridControlStringId.DataPagerPreviousPageButton:
                    return "Önceki Sayfa";
                case GridControlStringId.DataPagerPreviousButton:
                    return "Önceki";
                case GridControlStringId.DataPagerNextButton:
                    return "Sonraki";
                case GridControlStringId.DataPagerNextPageButton:
                    return "Sonraki Sayfa";
                case GridControlStringId.DataPagerLastButton:
                    return "Son";
                case GridControlStringId.DataPagerAppendButton:
                    return "Ekle";
                case GridControlStringId.DataPagerRemoveButton:
                    return "Sil";
                case GridControlStringId.DataPagerEditButton:
                    return "Düzenle";
                // The two slots are reversed relative to reading order: {1} comes first and {0} is
                // followed by a period, so values 3 and 50 give "50 kayıttan 3. kayıt".
                case GridControlStringId.DataPagerInfoFormat:
                    return "{1} kayıttan {0}. kayıt";
                case GridControlStringId.PopupMenuSelectAll:
                    return "Tümünü göster";
                case GridControlStringId.DateTimeAutoFilterSpecificDate:
                    return "Belirli tarihe göre filtrele";
                // The period entries from here down are short phrases with no placeholders, so
                // they are shown exactly as written whatever the current date.
                case GridControlStringId.FilterWindow_TreeList_DateTime_PeriodBeforeLastYear:
                    return "Bu yıldan önce";
                case GridControlStringId.FilterWindow_TreeList_DateTime_PeriodLThisYear:
                    return "Bu yılın başında";
                case GridControlStringId.FilterWindow_TreeList_DateTime_PeriodLastMonth:
                    return "Bu ayın başında";
                case GridControlStringId.FilterWindow_TreeList_DateTime_PeriodLastWeek:
                    return "Geçen hafta";
                case GridControlStringId.FilterWindow_TreeList_DateTime_PeriodThisWeek:
                    return "Bu haftanın başında";
                case GridControlStringId.FilterWindow_TreeList_DateTime_PeriodYesterday:
                    return "Dün";
                case GridControlStringId.FilterWindow_TreeList_DateTime_PeriodToday:
                    return "Bugün";
                case GridControlStringId.FilterWindow_TreeList_DateTime_PeriodTomorrow:
                    return "Yarın";
                case GridControlStringId.FilterWindow_TreeList_DateTime_PeriodEndOfThisWeek:
                    return "Bu haftanın sonunda";
                case GridControlStringId.FilterWindow_TreeList_DateTime_PeriodNextWeek:
                    return "Gelecek hafta";
                case GridControlStringId.FilterWindow_TreeList_DateTime_PeriodEndOfThisMonth:
                    return "Bu ayın sonunda";
                case GridControlStringId.FilterWindow_TreeList_DateTime_PeriodEndOfThisYear:
                    return "Bu yılın sonunda";
                case GridControlStringId.FilterWindow_TreeList_DateTime_PeriodAfterLastYear:
                    return "Bu yıldan sonra";
                case GridControlStringId.FilterWindow_TreeList_DateTime_PeriodFuture:
                    return "Sonrasında";
                case GridControlStringId.FilterWindow_TreeList_DateTime_PeriodLastMonthShortName:
                    return "Bu hafta";
                case GridControlStringId.FilterWindow_TreeList_DateTime_PeriodLastYearShortName:
                    return "Bu ay";
                case GridControlStringId.FilterWindow_TreeList_DateTime_PeriodThisWeekShortName:
                    return "Daha erken";
                case GridControlStringId.FilterWindow_TreeList_EmptyValue:
                    return "Boş";
                case GridControlStringId.BubbleHint_AddRow:
                    return "Satır ekle";
                case GridControlStringId.DragDrop_NotSupported:
                    return "Buraya bırakılamaz";
                // {0} is filled with a number of rows, so 4 gives "4 satır sürükleniyor"; the
                // single-row entry below has the count written into the text and takes no
                // argument.
                case GridControlStringId.BubbleHint_DragAndDropSource_NRows:
                    return "{0} satır sürükleniyor";
                case GridControlStringId.BubbleHint_DragAndDropSource_CurrentRow:
                    return "1 satır sürükleniyor:";
                // The insert and move hints end in a colon with no slot, so whatever the grid
                // shows after them, such as the target row, is added outside this string.
                case GridControlStringId.BubbleHint_DragAndDropInsertDestination_RowIndex:
                    return "Satırdan sonra ekle:";
                case GridControlStringId.BubbleHint_DragAndDropInsertDestination_RelativeRow:
                    return "Satırdan önce ekle:";
                case GridControlStringId.BubbleHint_DragAndDropCollectionDestination_Descendant_Relative:
                    return "Alt koleksiyona taşı:";
                case GridControlStringId.BubbleHint_DragAndDropCollectionDestination_Append:
                    return "Gruba taşı:";
                // Edit-form captions, buttons and confirmation texts are separate ids even where
                // the words repeat, so the cancel text here and the optional-editor cancel below
                // can differ if needed.
                case GridControlStringId.EditForm_Caption:
                    return "Satır";
                case GridControlStringId.EditForm_AcceptButtonCommand_Edit:
                    return "Güncelle";
                case GridControlStringId.EditForm_CancelButtonCommand_Edit:
                    return "İptal";
                case GridControlStringId.EditForm_ConfirmationMessage_Edit:
                    return "Verileriniz değiştirildi. Değişiklikleri kaydetmek istiyor musunuz?";
                case GridControlStringId.EditForm_ConfirmCancelMessage_Edit:
                    return "Düzenlemeyi iptal etmek istiyor musunuz?";
                case GridControlStringId.EditForm_ConfirmationCaption:
                    return "Uyarı";
                case GridControlStringId.DetailsAtRowTop:
                    return "Üst";
                case GridControlStringId.DetailsAtRowNone:
                    return "Yok";
                case GridControlStringId.DetailsAtRowBottom:
                    return "Alt";
                case GridControlStringId.ShowGroupedColumnsBoth:
                    return "Gruplar Halinde Göster";
                case GridControlStringId.ShowGroupedColumnsNone:
                    return "Yok";
                case GridControlStringId.ShowGroupedColumnsAbove:
                    return "Artan";
                case GridControlStringId.ShowGroupedColumnsBelow:
                    return "Azalan";
                case GridControlStringId.FilterPopupOfStrLengthFormat:
                    return "Göre";
                case GridControlStringId.FilterPopup:
                    return "Filtre";
                case GridControlStringId.FilterPopupSortingMenusRoot:
                    return "Sırala";
                case GridControlStringId.FilterPopupSortReversing:
                    return "Sıralamayı Tersine Çevir";
                case GridControlStringId.DataPagerLoadingError_RetryButton:
                    return "Yeniden Dene";
                case GridControlStringId.LoadDataIncrementaly_LoadMoreButton:
                    return "Daha Fazla Yükle";
                case GridControlStringId.NoDataPlaceholderText:
                    return "Kayıt Yok";
                case GridControlStringId.NoDataPlaceholderFilteredOutText:
                    return "Kayıt Bulunamadı";
                case GridControlStringId.Editor_Optional_Edit:
                    return "Güncelle";
                case GridControlStringId.Editor_Optional_Cancel:
                    return "İptal";
                case GridControlStringId.Search_Text:
                    return "Ekle";
                case GridControlStringId.FilterWithCaption:
                    return "Filtre";
                // The separator includes a trailing space; a change here alters every place the
                // grid joins filter conditions with this string.
                case GridControlStringId.FilterPopupOperatorAndSeparator:
                    return "; ";
                // Two slots in reading order: {0} is the item and {1} the column's visible index,
                // so values 5 and 2 give "Öğe: 5, Sütun Görüntü Dizini: 2".
                case GridControlStringId.NavigatorTextStringFormat:
                    return "Öğe: {0}, Sütun Görüntü Dizini: {1}";
                case GridControlStringId.AutoFilterCell:
                    return "Otomatik Filtre Hücresi";
                case GridControlStringId.NewItemRow:
                    return "Yeni Öğe Satırı Hücresi";
                // One string holding many period names separated by semicolons, with runs of empty
                // segments and a trailing semicolon. When split on ';', each empty segment is a
                // slot of its own, so removing or adding a semicolon moves every later name one
                // slot, and a name placed in an empty slot fills that position instead of leaving
                // it blank. Edit only the text between the separators.
                case GridControlStringId.DateTimeAutoFilter_PeriodNames:
                    return "Daha Eski;Geçen Ay;Bu Ayın Başında;Üç Hafta Önce;İki Hafta Önce;Geçen Hafta;;;;;;;;Dün;Bugün;Yarın;;;;;;;;Gelecek Hafta;İki Hafta Sonra;Üç Hafta Sonra;Bu Ayın Sonunda;Gelecek Ay;Gelecek Aydan Sonra;";
                // Any identifier not listed above, including ones added to the enum later, gets
                // the base class's text, so the grid gets a string for every id even where this
                // class gives no Turkish text.
                default:
                    return base.GetLocalizedString(id);
            }
        }
    }
}
