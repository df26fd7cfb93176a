/*
 * Extends the DevExpress ComboBoxEdit so that typed text filters its items across several fields
 * at once. The constructor turns on editable text, incremental filtering and an immediate popup,
 * and hooks Lup_SubstituteFilter to SubstituteFilter. Once the text reaches MinSearchLength, that
 * handler replaces the editor's display filter with an Or of Contains tests, one for each entry in
 * ColumnsToFilter.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Dynamic;
using System.Windows;
using DevExpress.Xpf.Editors;
using DevExpress.Data.Filtering;
using DevExpress.Xpf.Editors.Helpers;

namespace InventoryPlus.Library
{
    public class AutoCompleteComboBoxEdit : ComboBoxEdit
    {
        /// <summary>
        /// Registered with a default of 4, so by default text shorter than four characters builds
        /// no filter.
        /// </summary>
        public static readonly DependencyProperty MinSearchLengthProperty = DependencyProperty.Register("MinSearchLength", typeof(int), typeof(AutoCompleteComboBoxEdit), new PropertyMetadata(4));
        List<ColumnItem> _ColumnsToFilter;
        public AutoCompleteComboBoxEdit()
        {
            // Starts empty, so until columns are added the handler supplies no filter, even for
            // text that is long enough.
            _ColumnsToFilter = new List<ColumnItem>();
            SubstituteFilter += new EventHandler<SubstituteDisplayFilterEventArgs>(Lup_SubstituteFilter);
            IncrementalFiltering = true;
            IsTextEditable = true;
            ImmediatePopup = true;
        }

        private void Lup_SubstituteFilter(object sender, SubstituteDisplayFilterEventArgs e)
        {
            // Below the threshold the event is still marked handled, with a null filter; with the
            // default of 4, typing "abc" builds nothing while "abcd" builds a filter.
            if (string.IsNullOrEmpty(e.DisplayText) || (e.DisplayText.Length < MinSearchLength))
            {
                e.Filter = null;
                e.Handled = true;
                return;
            }

            try
            {
                var xSender = (AutoCompleteComboBoxEdit)sender;
                List<ColumnItem> ColumnsToFilter = xSender.ColumnsToFilter;
                if ((ColumnsToFilter != null) && (ColumnsToFilter.Count > 0))
                {
                    // Or means a row passes if any one column matches: for columns Code and Name
                    // and the text "bolt", the filter is Contains(Code, 'bolt') Or Contains(Name,
                    // 'bolt').
                    GroupOperator groupOperator = new GroupOperator();
                    groupOperator.OperatorType = GroupOperatorType.Or;
                    foreach (ColumnItem item in xSender.ColumnsToFilter)
                    {
                        FunctionOperator filter_col = new FunctionOperator(FunctionOperatorType.Contains,
                                                                            new OperandProperty(item.FieldName),
                                                                            new OperandValue(e.DisplayText));
                        groupOperator.Operands.Add(filter_col);
                    }
                    e.Filter = groupOperator;
                }
                else
                    e.Filter = null;
                e.Handled = true;
            }
            catch (Exception)
            {
                // Any failure while building the filter, such as a sender of another type failing
                // the cast, falls back to a null filter instead of letting the exception leave the
                // event.
                e.Filter = null;
                e.Handled = true;
            }
        }

        /// <summary>
        /// The setter accepts null, which the handler treats the same as an empty list.
        /// </summary>
        public List<ColumnItem> ColumnsToFilter
        {
            get { return _ColumnsToFilter; }
            set { _ColumnsToFilter = value; }
        }

        public int MinSearchLength
        {
            get { return (int)GetValue(MinSearchLengthProperty); }
            set { SetValue(MinSearchLengthProperty, value); }
        }
    }
}
