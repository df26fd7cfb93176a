// Stand-in for DevExpress.Xpf.Grid.GridControlLocalizer / GridControlStringId (DevExpress WPF grid), written from
// 012_ObroBexWpf (TurkishGridLocalizer, App): the grid's interface texts by id; an id without a text of its own reads as
// its name.
using DevExpress.Utils.Localization;

namespace DevExpress.Xpf.Grid
{
    public enum GridControlStringId
    {
        GroupPanelText, AddNewRowText, ErrorWindowTitle, ErrorWindowText, CardFieldTextFormat,
        FixedTotalSummary_CountFormat, FixedTotalSummary_MinFormat, FixedTotalSummary_MaxFormat,
        FixedTotalSummary_AverageFormat, FixedTotalSummary_SumFormat, GroupFooter_CountFormat, GroupFooter_MinFormat,
        GroupFooter_MaxFormat, GroupFooter_AverageFormat, GroupFooter_SumFormat, GroupSummary_CountFormat,
        GroupSummary_MinFormat, GroupSummary_MaxFormat, GroupSummary_AverageFormat, GroupSummary_SumFormat,
        FooterTextFormat_Count, FooterTextFormat_Min, FooterTextFormat_Max, FooterTextFormat_Average,
        FooterTextFormat_Sum, GroupFooter_GeneralFormat, GroupFooter_MinFormat_Ex, GroupFooter_MaxFormat_Ex,
        GroupFooter_AverageFormat_Ex, GroupFooter_SumFormat_Ex, AutoFilterCellAllItemText,
        AutoFilterCellBlanksItemText, AutoFilterCellNonblanksItemText, PopupMenuColumnChooserHeaderCaption,
        PopupMenuColumnChooserBandHeaderCaption, ColumnChooserHintCaption, ColumnChooserHintText,
        ColumnChooserHintBandText, ColumnChooserTabColumns, ColumnChooserTabBands, DateTimeAutoFilterDateText,
        DateTimeAutoFilterMonthText, DateTimeAutoFilterYearText, FilterWindowEnumeratorFilterAllItemText,
        FilterWindowValuesText, FilterWindowRulesText, FilterWindowClearRulesText, FilterWindowComparisonEditorTitle,
        FilterWindowRangeEditorFromLabel, FilterWindowToken_EnumeratorFilterContainsItemText,
        FilterWindowToken_EnumeratorFilterContainsItemTextAll, FilterWindowToken_EnumeratorFilterContainsItemTextYear,
        FilterWindowToken_EnumeratorFilterContainsItemTextMonth,
        FilterWindowToken_EnumeratorFilterContainsItemTextDay, FilterWindowValueEditor_NullValueWatermarkText,
        FilterWindowValueEditor_NullValueEnumeratorWatermarkText,
        FilterWindowValueEditor_NullValueDateEditorWatermarkText,
        FilterWindowValuesListBoxPanel_AddToFilterButtonContent, FindPanelFindModeColumn,
        FindPanelFindModeColumnAndBand, PopupMenuExpandAll, PopupMenuCollapseAll, PopupMenuClearGrouping,
        PopupMenuSortAsc, PopupMenuSortDesc, PopupMenuGroupSortAsc, PopupMenuGroupSortDesc, PopupMenuSummaryMax,
        PopupMenuSummaryMin, PopupMenuSummaryCount, PopupMenuSummaryAverage, PopupMenuSummarySum,
        PopupMenuClearSorting, PopupMenuClearGroupSorting, PopupMenuGroupSortByThisColumn, PopupMenuShowGroupPanel,
        PopupMenuHideGroupPanel, PopupMenuGroupInterval, PopupMenuGroupIntervalNone, PopupMenuGroupIntervalDay,
        PopupMenuGroupIntervalLunisolarMonth, PopupMenuGroupIntervalLunisolarYear, PopupMenuGroupIntervalHybrid,
        PopupMenuShowColumnChooser, PopupMenuHideColumnChooser, PopupMenuShowColumnBandChooser,
        PopupMenuHideColumnBandChooser, PopupMenuClearGroupSummarySorting, PopupMenuGroupSummarySortByThisSummary,
        GroupSummaryCaption, PopupMenuEditGroupSummaries, PopupMenuBestFit, PopupMenuBestFitAllColumns,
        FilterWindow_FilterEditorBtn, FilterWindow_ClearFilterBtn, FilterWindow_FilterBuilderBtn,
        PopupMenuSummaryCurrent, PopupMenuSummaryCurrentOption0, PopupMenuSummaryCurrentOption1,
        PopupMenuSummaryCurrentOption2, PopupMenuShowFindPanel, PopupMenuHideFindPanel, SummaryItemTypeSum,
        SummaryItemTypeMin, SummaryItemTypeMax, SummaryItemTypeCount, SummaryItemTypeAverage, SummaryItemTypeCustom,
        SummaryItemTypeCustomizeSummary, PopupMenuShowFixedTotalSummary, RowGroupSummaries, PopupMenuSummarySame,
        FilterPopupGroupSummaryCheckSourceFormat, PopupMenuGroupSummaryItems, PopupMenuGroupSummarySorting,
        PopupMenuOption_Left, PopupMenuOption_Right, PopupMenuSummarySortingAndPositioning, PopupMenuOption_Up,
        PopupMenuOption_Down, FilterBuilder, FilterPopupOperatorImplicitOrColumnName,
        FilterPopupOperatorColumnNameImplicitFilter, ServerModeErrorText, NavigatorInfo_Loading, NavigatorInfo_Cancel,
        NavigatorInfo_Cancelling, BubbleHintMessage_EditValue_Invalid, SelectedRowsEvaluatorProviderFormat,
        SelectedRowsDataPagerDataSelected, CardItem_CollapseHint, CardItem_ExpandHint, DataPagerFirstButton,
        DataPagerPreviousPageButton, DataPagerPreviousButton, DataPagerNextButton, DataPagerNextPageButton,
        DataPagerLastButton, DataPagerAppendButton, DataPagerRemoveButton, DataPagerEditButton, DataPagerInfoFormat,
        PopupMenuSelectAll, DateTimeAutoFilterSpecificDate, FilterWindow_TreeList_DateTime_PeriodBeforeLastYear,
        FilterWindow_TreeList_DateTime_PeriodLThisYear, FilterWindow_TreeList_DateTime_PeriodLastMonth,
        FilterWindow_TreeList_DateTime_PeriodLastWeek, FilterWindow_TreeList_DateTime_PeriodThisWeek,
        FilterWindow_TreeList_DateTime_PeriodYesterday, FilterWindow_TreeList_DateTime_PeriodToday,
        FilterWindow_TreeList_DateTime_PeriodTomorrow, FilterWindow_TreeList_DateTime_PeriodEndOfThisWeek,
        FilterWindow_TreeList_DateTime_PeriodNextWeek, FilterWindow_TreeList_DateTime_PeriodEndOfThisMonth,
        FilterWindow_TreeList_DateTime_PeriodEndOfThisYear, FilterWindow_TreeList_DateTime_PeriodAfterLastYear,
        FilterWindow_TreeList_DateTime_PeriodFuture, FilterWindow_TreeList_DateTime_PeriodLastMonthShortName,
        FilterWindow_TreeList_DateTime_PeriodLastYearShortName,
        FilterWindow_TreeList_DateTime_PeriodThisWeekShortName, FilterWindow_TreeList_EmptyValue, BubbleHint_AddRow,
        DragDrop_NotSupported, BubbleHint_DragAndDropSource_NRows, BubbleHint_DragAndDropSource_CurrentRow,
        BubbleHint_DragAndDropInsertDestination_RowIndex, BubbleHint_DragAndDropInsertDestination_RelativeRow,
        BubbleHint_DragAndDropCollectionDestination_Descendant_Relative,
        BubbleHint_DragAndDropCollectionDestination_Append, EditForm_Caption, EditForm_AcceptButtonCommand_Edit,
        EditForm_CancelButtonCommand_Edit, EditForm_ConfirmationMessage_Edit, EditForm_ConfirmCancelMessage_Edit,
        EditForm_ConfirmationCaption, DetailsAtRowTop, DetailsAtRowNone, DetailsAtRowBottom, ShowGroupedColumnsBoth,
        ShowGroupedColumnsNone, ShowGroupedColumnsAbove, ShowGroupedColumnsBelow, FilterPopupOfStrLengthFormat,
        FilterPopup, FilterPopupSortingMenusRoot, FilterPopupSortReversing, DataPagerLoadingError_RetryButton,
        LoadDataIncrementaly_LoadMoreButton, NoDataPlaceholderText, NoDataPlaceholderFilteredOutText,
        Editor_Optional_Edit, Editor_Optional_Cancel, Search_Text, FilterWithCaption, FilterPopupOperatorAndSeparator,
        NavigatorTextStringFormat, AutoFilterCell, NewItemRow, DateTimeAutoFilter_PeriodNames
    }

    public class GridControlLocalizer : XtraLocalizer<GridControlStringId>
    {
    }
}
