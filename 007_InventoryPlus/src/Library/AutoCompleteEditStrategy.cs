/*
 * Two edit strategies for DevExpress editors narrow the drop-down list as the user types. Each
 * builds a filter matching rows where any of the editor's ColumnsToFilter contains the typed text,
 * and hands it to the items provider. The lookup and combo-box versions differ only in the editor
 * type they cast to.
 */
using DevExpress.Data.Filtering;
using DevExpress.Xpf.Editors;
using DevExpress.Xpf.Editors.EditStrategy;
using DevExpress.Xpf.Grid.LookUp;
using System;
using System.Collections.Generic;
using System.Linq;

namespace InventoryPlus.Library
{
   public class AutoCompleteEditStrategy : LookUpEditStrategy
    {
        public AutoCompleteEditStrategy(LookUpEdit editor) : base(editor)
        {
        }
        public override void UpdateDisplayFilter()
        {
            // The filter is posted to the editor's dispatcher, so it is applied after the current
            // UI work finishes and uses AutoSearchText as it stands then.
            Editor.Dispatcher.BeginInvoke(new Action(() =>
            {
                ItemsProvider.SetDisplayFilterCriteria(CreateDisplayFilterCriteria(AutoSearchText), CurrentDataViewHandle);
            }));
        }

        protected CriteriaOperator CreateDisplayFilterCriteria(string text)
        {

            // Any LookUpEdit that is not an AutoCompleteLookup makes this cast throw
            // InvalidCastException.
            var editor = (AutoCompleteLookup)this.Editor;

                var desiredExpression = new GroupOperator()
                {
                    OperatorType = GroupOperatorType.Or
                };
                // For columns Name and Code and text "ab", this yields Contains([Name], 'ab') Or
                // Contains([Code], 'ab'); with no columns the group has no operands.
                foreach (var column in editor.ColumnsToFilter)
                    desiredExpression.Operands.Add(new FunctionOperator(FunctionOperatorType.Contains,         new List<CriteriaOperator>() { new OperandProperty() { PropertyName = column.FieldName }, new OperandValue()
                         {
                             Value = text
                         }

                         }));
                return desiredExpression;
           
        }
    }


    public class AutoCompleteComboBoxEditStrategy : ComboBoxEditStrategy
    {
        public AutoCompleteComboBoxEditStrategy(AutoCompleteComboBoxEdit editor) : base(editor)
        {
        }
        public override void UpdateDisplayFilter()
        {
            Editor.Dispatcher.BeginInvoke(new Action(() =>
            {
                ItemsProvider.SetDisplayFilterCriteria
                    (CreateDisplayFilterCriteria(AutoSearchText), CurrentDataViewHandle);
            }));
        }
     
        protected CriteriaOperator CreateDisplayFilterCriteria(string text)
        {

            // Any other ComboBoxEdit type makes this cast throw InvalidCastException.
            var editor = (AutoCompleteComboBoxEdit)this.Editor;
            
            var desiredExpression = new GroupOperator()
                {
                    OperatorType = GroupOperatorType.Or
                };
                foreach (var column in editor.ColumnsToFilter)
                    desiredExpression.Operands.Add(new FunctionOperator(FunctionOperatorType.Contains, new List<CriteriaOperator>() { new OperandProperty() { PropertyName = column.FieldName }, new OperandValue()
                         {
                             Value = text
                         }

                         }));
                return desiredExpression;
           
        }
    }
}
