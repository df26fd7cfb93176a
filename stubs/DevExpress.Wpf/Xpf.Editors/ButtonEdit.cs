// Stand-in for DevExpress.Xpf.Editors.ButtonEdit / ButtonInfo / PopupBaseEdit (DevExpress WPF editors), written from
// the XAML and code of 007_InventoryPlus and 012_ObroBexWpf: a text editor with buttons and the Click /
// DefaultButtonClick events the code wires (no button is drawn here), and a popup editor with an open/closed state.
using System.Collections.ObjectModel;
using System.Windows;
using System.Windows.Input;
using System.Windows.Markup;

namespace DevExpress.Xpf.Editors
{
    public enum GlyphKind { None, User, Custom, DropDown, Regular, Right, Left, Up, Down, Cancel, Apply, Plus, Minus, Redo, Undo, Refresh, Search, NextPage, PrevPage, Last, First, Edit }

    [ContentProperty("Content")]
    public class ButtonInfo : FrameworkContentElement
    {
        public static readonly DependencyProperty ContentProperty =
            DependencyProperty.Register(nameof(Content), typeof(object), typeof(ButtonInfo));

        public static readonly DependencyProperty GlyphKindProperty =
            DependencyProperty.Register(nameof(GlyphKind), typeof(GlyphKind), typeof(ButtonInfo), new PropertyMetadata(GlyphKind.Regular));

        public static readonly DependencyProperty CommandProperty =
            DependencyProperty.Register(nameof(Command), typeof(ICommand), typeof(ButtonInfo));

        public object Content
        {
            get { return GetValue(ContentProperty); }
            set { SetValue(ContentProperty, value); }
        }

        public GlyphKind GlyphKind
        {
            get { return (GlyphKind)GetValue(GlyphKindProperty); }
            set { SetValue(GlyphKindProperty, value); }
        }

        public ICommand Command
        {
            get { return (ICommand)GetValue(CommandProperty); }
            set { SetValue(CommandProperty, value); }
        }

        public event RoutedEventHandler Click;
    }

    public class ButtonInfoCollection : ObservableCollection<ButtonInfo>
    {
    }

    [ContentProperty("Buttons")]
    public class ButtonEdit : TextEdit
    {
        public static readonly DependencyProperty AllowDefaultButtonProperty =
            DependencyProperty.Register(nameof(AllowDefaultButton), typeof(bool?), typeof(ButtonEdit), new PropertyMetadata(null));

        public static readonly DependencyProperty NullValueButtonPlacementProperty =
            DependencyProperty.Register(nameof(NullValueButtonPlacement), typeof(EditorPlacement?), typeof(ButtonEdit), new PropertyMetadata(null));

        public static readonly RoutedEvent DefaultButtonClickEvent =
            EventManager.RegisterRoutedEvent(nameof(DefaultButtonClick), RoutingStrategy.Direct, typeof(RoutedEventHandler), typeof(ButtonEdit));

        public ButtonEdit()
        {
            Buttons = new ButtonInfoCollection();
        }

        public ButtonInfoCollection Buttons { get; }

        public bool? AllowDefaultButton
        {
            get { return (bool?)GetValue(AllowDefaultButtonProperty); }
            set { SetValue(AllowDefaultButtonProperty, value); }
        }

        public EditorPlacement? NullValueButtonPlacement
        {
            get { return (EditorPlacement?)GetValue(NullValueButtonPlacementProperty); }
            set { SetValue(NullValueButtonPlacementProperty, value); }
        }

        public event RoutedEventHandler DefaultButtonClick
        {
            add { AddHandler(DefaultButtonClickEvent, value); }
            remove { RemoveHandler(DefaultButtonClickEvent, value); }
        }
    }

    public class PopupBaseEdit : ButtonEdit
    {
        public static readonly DependencyProperty IsPopupOpenProperty =
            DependencyProperty.Register(nameof(IsPopupOpen), typeof(bool), typeof(PopupBaseEdit),
                new FrameworkPropertyMetadata(false, FrameworkPropertyMetadataOptions.BindsTwoWayByDefault, (d, e) => ((PopupBaseEdit)d).OnIsPopupOpenChanged((bool)e.NewValue)));

        public static readonly RoutedEvent PopupOpenedEvent =
            EventManager.RegisterRoutedEvent(nameof(PopupOpened), RoutingStrategy.Direct, typeof(RoutedEventHandler), typeof(PopupBaseEdit));

        public bool IsPopupOpen
        {
            get { return (bool)GetValue(IsPopupOpenProperty); }
            set { SetValue(IsPopupOpenProperty, value); }
        }

        public event RoutedEventHandler PopupOpened
        {
            add { AddHandler(PopupOpenedEvent, value); }
            remove { RemoveHandler(PopupOpenedEvent, value); }
        }

        public void ClosePopup() => IsPopupOpen = false;

        void OnIsPopupOpenChanged(bool open)
        {
            if (open) RaiseEvent(new RoutedEventArgs(PopupOpenedEvent, this));
        }
    }

    public class MemoEdit : PopupBaseEdit
    {
        public static readonly DependencyProperty ShowIconProperty =
            DependencyProperty.Register(nameof(ShowIcon), typeof(bool), typeof(MemoEdit), new PropertyMetadata(true));

        public bool ShowIcon
        {
            get { return (bool)GetValue(ShowIconProperty); }
            set { SetValue(ShowIconProperty, value); }
        }
    }
}
