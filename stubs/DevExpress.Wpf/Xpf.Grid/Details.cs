// Stand-in for DevExpress.Xpf.Grid detail descriptors, format conditions and the grid lookup editor (DevExpress WPF grid),
// written from the XAML and code of 007_InventoryPlus and 012_ObroBexWpf.
using System.Collections.ObjectModel;
using System.Windows;
using System.Windows.Controls;
using System.Windows.Data;
using System.Windows.Markup;
using DevExpress.Xpf.Editors;

namespace DevExpress.Xpf.Grid
{
    public abstract class DetailDescriptorBase : DependencyObject
    {
    }

    /// <summary>A detail grid whose rows come from ItemsSourceBinding applied to the master row.</summary>
    [ContentProperty("DataControl")]
    public class DataControlDetailDescriptor : DetailDescriptorBase
    {
        public BindingBase ItemsSourceBinding { get; set; }
        public DataControlBase DataControl { get; set; }
    }

    public class TabViewDetailDescriptor : DetailDescriptorBase
    {
        public ObservableCollection<DetailDescriptorBase> DetailDescriptors { get; } = new ObservableCollection<DetailDescriptorBase>();
    }

    public class FormatCondition : DependencyObject
    {
        public string Expression { get; set; }
        public string FieldName { get; set; }
        public string PredefinedFormatName { get; set; }
    }

    public class FormatConditionCollection : ObservableCollection<FormatCondition>
    {
    }
}

namespace DevExpress.Xpf.Grid.LookUp
{
    public class SearchLookUpEditStyleSettings : BaseEditStyleSettings
    {
    }

    /// <summary>A combo-like editor whose popup shows a grid (PopupContentTemplate).</summary>
    public class LookUpEdit : LookUpEditBase
    {
        public static readonly DependencyProperty PopupContentTemplateProperty =
            DependencyProperty.Register(nameof(PopupContentTemplate), typeof(ControlTemplate), typeof(LookUpEdit));

        public ControlTemplate PopupContentTemplate
        {
            get { return (ControlTemplate)GetValue(PopupContentTemplateProperty); }
            set { SetValue(PopupContentTemplateProperty, value); }
        }
    }
}
