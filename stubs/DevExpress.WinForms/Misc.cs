// Stand-in for the DevExpress pieces SelvaVan's designer files name without using them at run
// time: XtraLayout (LayoutControl, LayoutControlGroup, LayoutControlItem), XtraScheduler.UI
// (ResourcesPopupCheckedListBoxControl), XtraBars.Docking2010 (WindowsUIButtonPanel,
// WindowsUISeparator, TabbedView), FluentDesignFormContainer, ButtonPanel.IBaseButton. Plain
// containers and holders over System.Windows.Forms.
using System;
using System.Collections.ObjectModel;
using System.ComponentModel;
using System.Windows.Forms;

namespace DevExpress.XtraEditors.ButtonPanel
{
    /// <summary>A button of a button panel.</summary>
    public interface IBaseButton
    {
        string Caption { get; set; }
        bool Visible { get; set; }
    }
}

namespace DevExpress.XtraBars.Docking2010
{
    using DevExpress.XtraEditors.ButtonPanel;

    public class WindowsUISeparator : IBaseButton
    {
        public string Caption { get; set; } = "";
        public bool Visible { get; set; } = true;
    }

    public class BaseButtonCollection : Collection<IBaseButton>
    {
        public void AddRange(IBaseButton[] buttons) { foreach (var b in buttons) Add(b); }
    }

    /// <summary>A panel that holds buttons (the buttons are held only).</summary>
    public class WindowsUIButtonPanel : Panel
    {
        public BaseButtonCollection Buttons { get; } = new BaseButtonCollection();
    }
}

namespace DevExpress.XtraBars.Docking2010.Views.Tabbed
{
    /// <summary>A document manager view (held only).</summary>
    public class TabbedView : Component, ISupportInitialize
    {
        public TabbedView() { }
        public TabbedView(IContainer container) { container?.Add(this); }
        public void BeginInit() { }
        public void EndInit() { }
    }
}

namespace DevExpress.XtraBars.FluentDesignSystem
{
    /// <summary>The content area of a fluent form: a panel.</summary>
    public class FluentDesignFormContainer : Panel { }
}

namespace DevExpress.XtraLayout
{
    /// <summary>A layout container: a panel.</summary>
    public class LayoutControl : Panel, ISupportInitialize
    {
        public void BeginInit() { }
        public void EndInit() { }
    }

    public class LayoutControlGroup : Component, ISupportInitialize
    {
        public void BeginInit() { }
        public void EndInit() { }
    }

    public class LayoutControlItem : Component, ISupportInitialize
    {
        public void BeginInit() { }
        public void EndInit() { }
    }
}

namespace DevExpress.XtraScheduler.UI
{
    using DevExpress.XtraEditors;

    /// <summary>A drop-down of checked resources: a CheckedComboBoxEdit with its list control.</summary>
    public class ResourcesPopupCheckedListBoxControl : CheckedComboBoxEdit
    {
        public ResourcesCheckedListBoxControl ResourcesCheckedListBoxControl { get; } = new ResourcesCheckedListBoxControl();
    }

    public class ResourcesCheckedListBoxControl : CheckedListBox, ISupportInitialize
    {
        public void BeginInit() { }
        public void EndInit() { }
    }
}
