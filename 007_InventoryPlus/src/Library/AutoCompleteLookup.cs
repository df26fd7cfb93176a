/*
 * Extends the DevExpress LookUpEdit with the same multi-column autocomplete filtering. When
 * Lup_SubstituteFilter handles SubstituteFilter, it turns the typed text into an Or of Contains
 * tests, one over the FieldName of each ColumnItem in ColumnsToFilter, once the text is at least
 * MinSearchLength long. A static constructor sets the lookup text-search timeout, and PageUp or
 * PageDown closes the popup. ColumnItem carries only the field name that each test reads.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Windows;
using System.Windows.Controls;
using System.Windows.Input;

using DevExpress.Xpf.Grid.LookUp;
using DevExpress.Xpf.Editors;
using DevExpress.Data.Filtering;
using DevExpress.Xpf.Editors.Helpers;

namespace InventoryPlus.Library
 {
    public partial class AutoCompleteLookup : LookUpEdit
    {
        public static readonly DependencyProperty MinSearchLengthProperty = DependencyProperty.Register("MinSearchLength", typeof(int), typeof(AutoCompleteLookup), new PropertyMetadata(4));
        /// <summary>
        /// Not initialised here, so it stays null until it is assigned, and while it is null the
        /// handler supplies no filter.
        /// </summary>
        List<ColumnItem> _ColumnsToFilter;
        static AutoCompleteLookup()
        {
            // Runs once, before the type is first used; because the property is static on
            // LookUpEditBase, the 3000 setting applies to every lookup editor in the process, not
            // only to this one.
            DevExpress.Xpf.Editors.LookUpEditBase.TextSearchTimeOut = 3000;
        }
        private void Lup_SubstituteFilter(object sender, SubstituteDisplayFilterEventArgs e)
        {
            // Empty text, or text shorter than MinSearchLength (default 4), gives a handled event
            // with no filter.
            if (string.IsNullOrEmpty(e.DisplayText) || (e.DisplayText.Length < MinSearchLength))
            {
                e.Filter = null;
                e.Handled = true;
                return;
            }

            try
            {
                var xSender = (AutoCompleteLookup)sender;
                List<ColumnItem> ColumnsToFilter = xSender.ColumnsToFilter;
                if ((ColumnsToFilter != null) && (ColumnsToFilter.Count > 0))
                {
                    // Each column adds one Contains operand; with two columns and the text "nut",
                    // a row matches when either field contains "nut".
                    GroupOperator groupOperator = new GroupOperator();
                    groupOperator.OperatorType = GroupOperatorType.Or;
                    foreach (ColumnItem item in xSender.ColumnsToFilter)
                    {
                        FunctionOperator filter_col = new FunctionOperator(FunctionOperatorType.Contains, new OperandProperty(item.FieldName), new OperandValue(e.DisplayText));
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
                // Exceptions, such as a failed cast of the sender, end in a null filter instead of
                // propagating.
                e.Filter = null;
                e.Handled = true;
            }
        }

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

        protected override void OnPreviewKeyDown(KeyEventArgs e)
        {
            // The base handling runs first, and then PageUp and PageDown also close the popup;
            // other keys are left to the base behaviour.
            base.OnPreviewKeyDown(e);
            switch (e.Key)
            {
                case Key.PageDown:
                case Key.PageUp:
                    ClosePopup();
                    break;
            }
        }
    }

    /// <summary>
    /// Holds a single field name; the filter handler passes it to OperandProperty, so it names the
    /// property that each Contains test reads.
    /// </summary>
    public class ColumnItem
    {
        string _FieldName;
        public string FieldName
        {
            get { return _FieldName; }
            set { _FieldName = value; }
        }
    }
}
