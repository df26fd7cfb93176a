// Stand-in for DevExpress.Mvvm.INotificationService / INotification / NotificationResult and DevExpress.Mvvm.UI
// (NotificationService, NotificationPosition, Interaction.Behaviors), written from the calls in 007_InventoryPlus: a
// notification is a small window near a screen corner that closes itself after a few seconds (TimedOut) or when clicked
// (Activated).
using System;
using System.Threading.Tasks;
using System.Windows;
using System.Windows.Controls;
using System.Windows.Threading;
using DevExpress.Mvvm.UI;

namespace DevExpress.Mvvm
{
    public enum NotificationResult { Activated, UserCanceled, TimedOut, ApplicationHidden, Dropped }

    public interface INotification
    {
        Task<NotificationResult> ShowAsync();
        void Hide();
    }

    public interface INotificationService
    {
        INotification CreatePredefinedNotification(string text1, string text2, string text3, System.Windows.Media.ImageSource image = null);
        INotification CreateCustomNotification(object viewModel);
    }
}

namespace DevExpress.Mvvm.UI.Interactivity
{
    /// <summary>Something attached to an element (its AssociatedObject) through Interaction.Behaviors.</summary>
    public class Behavior : Freezable
    {
        public DependencyObject AssociatedObject { get; private set; }

        internal void Attach(DependencyObject element)
        {
            AssociatedObject = element;
            OnAttached();
        }

        internal void Detach()
        {
            OnDetaching();
            AssociatedObject = null;
        }

        protected virtual void OnAttached() { }
        protected virtual void OnDetaching() { }

        protected override Freezable CreateInstanceCore() => (Freezable)Activator.CreateInstance(GetType());
    }

    /// <summary>The behaviors of one element: each is attached to it when added and detached when removed.</summary>
    public class BehaviorCollection : FreezableCollection<Behavior>
    {
        internal BehaviorCollection(DependencyObject owner)
        {
            ((System.Collections.Specialized.INotifyCollectionChanged)this).CollectionChanged += (s, e) =>
            {
                if (e.OldItems != null) foreach (Behavior b in e.OldItems) b.Detach();
                if (e.NewItems != null) foreach (Behavior b in e.NewItems) b.Attach(owner);
            };
        }
    }

    public static class Interaction
    {
        public static readonly DependencyProperty BehaviorsProperty =
            DependencyProperty.RegisterAttached("BehaviorsInternal", typeof(BehaviorCollection), typeof(Interaction));

        public static BehaviorCollection GetBehaviors(DependencyObject element)
        {
            var behaviors = (BehaviorCollection)element.GetValue(BehaviorsProperty);
            if (behaviors == null) element.SetValue(BehaviorsProperty, behaviors = new BehaviorCollection(element));
            return behaviors;
        }
    }
}

namespace DevExpress.Mvvm.UI
{
    /// <summary>Runs Command when the element's event EventName is raised (with the event's arguments as the parameter when
    /// PassEventArgsToCommand is set).</summary>
    public class EventToCommand : Interactivity.Behavior
    {
        public static readonly DependencyProperty CommandProperty =
            DependencyProperty.Register(nameof(Command), typeof(System.Windows.Input.ICommand), typeof(EventToCommand));

        public static readonly DependencyProperty CommandParameterProperty =
            DependencyProperty.Register(nameof(CommandParameter), typeof(object), typeof(EventToCommand));

        System.Reflection.EventInfo subscribedEvent;
        Delegate handler;

        public string EventName { get; set; }
        public bool PassEventArgsToCommand { get; set; }

        public System.Windows.Input.ICommand Command
        {
            get { return (System.Windows.Input.ICommand)GetValue(CommandProperty); }
            set { SetValue(CommandProperty, value); }
        }

        public object CommandParameter
        {
            get { return GetValue(CommandParameterProperty); }
            set { SetValue(CommandParameterProperty, value); }
        }

        protected override void OnAttached()
        {
            subscribedEvent = string.IsNullOrEmpty(EventName) ? null : AssociatedObject.GetType().GetEvent(EventName);
            if (subscribedEvent == null) return;
            handler = Delegate.CreateDelegate(subscribedEvent.EventHandlerType, this, typeof(EventToCommand).GetMethod(nameof(OnEvent), System.Reflection.BindingFlags.NonPublic | System.Reflection.BindingFlags.Instance));
            subscribedEvent.AddEventHandler(AssociatedObject, handler);
        }

        protected override void OnDetaching()
        {
            if (subscribedEvent != null && handler != null) subscribedEvent.RemoveEventHandler(AssociatedObject, handler);
            subscribedEvent = null;
            handler = null;
        }

        void OnEvent(object sender, EventArgs e)
        {
            object parameter = PassEventArgsToCommand ? e : CommandParameter;
            if (Command != null && Command.CanExecute(parameter)) Command.Execute(parameter);
        }
    }

    public enum NotificationPosition { TopRight, BottomRight }

    public class NotificationService : Interactivity.Behavior, INotificationService
    {
        public NotificationPosition CustomNotificationPosition { get; set; } = NotificationPosition.TopRight;
        public DataTemplate CustomNotificationTemplate { get; set; }
        public DataTemplate PredefinedNotificationTemplate { get; set; }

        /// <summary>How long a notification stays up before it times out.</summary>
        internal static readonly TimeSpan NotificationDuration = TimeSpan.FromSeconds(6);

        public INotification CreatePredefinedNotification(string text1, string text2, string text3, System.Windows.Media.ImageSource image = null)
        {
            var panel = new StackPanel { Margin = new Thickness(10) };
            if (image != null) panel.Children.Add(new Image { Source = image, Width = 32, Height = 32, HorizontalAlignment = HorizontalAlignment.Left });
            foreach (string text in new[] { text1, text2, text3 })
                if (!string.IsNullOrEmpty(text)) panel.Children.Add(new TextBlock { Text = text, TextWrapping = TextWrapping.Wrap });
            return new ToastNotification(panel, this);
        }

        public INotification CreateCustomNotification(object viewModel) =>
            new ToastNotification(new ContentControl { Content = viewModel, ContentTemplate = CustomNotificationTemplate }, this);

        sealed class ToastNotification : INotification
        {
            readonly FrameworkElement content;
            readonly NotificationService owner;
            Window window;

            public ToastNotification(FrameworkElement content, NotificationService owner)
            {
                this.content = content;
                this.owner = owner;
            }

            public Task<NotificationResult> ShowAsync()
            {
                var result = new TaskCompletionSource<NotificationResult>();
                window = new Window
                {
                    Content = content,
                    Width = 320,
                    SizeToContent = SizeToContent.Height,
                    WindowStyle = WindowStyle.ToolWindow,
                    ShowInTaskbar = false,
                    Topmost = true,
                    ShowActivated = false,
                };
                var timer = new DispatcherTimer { Interval = NotificationDuration };
                timer.Tick += (s, e) => { timer.Stop(); result.TrySetResult(NotificationResult.TimedOut); window.Close(); };
                window.MouseLeftButtonUp += (s, e) => { timer.Stop(); result.TrySetResult(NotificationResult.Activated); window.Close(); };
                window.Closed += (s, e) => { timer.Stop(); result.TrySetResult(NotificationResult.UserCanceled); };
                window.Loaded += (s, e) =>
                {
                    Rect area = SystemParameters.WorkArea;
                    window.Left = area.Right - window.ActualWidth - 8;
                    window.Top = owner.CustomNotificationPosition == NotificationPosition.TopRight ? area.Top + 8 : area.Bottom - window.ActualHeight - 8;
                };
                window.Show();
                timer.Start();
                return result.Task;
            }

            public void Hide() => window?.Close();
        }
    }
}
