// Stand-in for DevExpress.Xpf.Editors.EditStrategy (LookUpEditStrategy, ComboBoxEditStrategy) and the items provider of a
// list editor (DevExpress WPF editors), written from InventoryPlus.Library.AutoCompleteEditStrategy (007_InventoryPlus):
// the strategy of an editor turns the typed text (AutoSearchText) into the display filter of the editor's items.
using DevExpress.Data.Filtering;
using DevExpress.Xpf.Grid.LookUp;

namespace DevExpress.Xpf.Editors
{
    /// <summary>The items of a list editor as the list shows them.</summary>
    public class ItemsProvider
    {
        readonly LookUpEditBase editor;
        internal ItemsProvider(LookUpEditBase editor) { this.editor = editor; }

        /// <summary>Narrows the listed items to those meeting the criteria (null: all items).</summary>
        public void SetDisplayFilterCriteria(CriteriaOperator criteria, object handle) => editor.DisplayFilter = criteria;
    }
}

namespace DevExpress.Xpf.Editors.EditStrategy
{
    public abstract class LookUpEditStrategyBase
    {
        protected LookUpEditStrategyBase(LookUpEditBase editor)
        {
            Editor = editor;
        }

        public LookUpEditBase Editor { get; }

        public ItemsProvider ItemsProvider => Editor.ItemsProvider;

        /// <summary>The text typed into the editor.</summary>
        public string AutoSearchText => Editor.Text;

        /// <summary>The view of the items the filter applies to (one view per editor here).</summary>
        public object CurrentDataViewHandle => Editor;

        /// <summary>Narrows the items to those whose text starts with the typed text.</summary>
        public virtual void UpdateDisplayFilter() =>
            ItemsProvider.SetDisplayFilterCriteria(string.IsNullOrEmpty(AutoSearchText) ? null
                : new FunctionOperator(FunctionOperatorType.StartsWith, new OperandProperty(Editor.DisplayMember), new OperandValue(AutoSearchText)), CurrentDataViewHandle);
    }

    public class LookUpEditStrategy : LookUpEditStrategyBase
    {
        public LookUpEditStrategy(LookUpEdit editor) : base(editor) { }
    }

    public class ComboBoxEditStrategy : LookUpEditStrategyBase
    {
        public ComboBoxEditStrategy(ComboBoxEdit editor) : base(editor) { }
    }
}
