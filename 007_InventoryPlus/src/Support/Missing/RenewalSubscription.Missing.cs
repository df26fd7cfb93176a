// Members 007's code calls that no file of the first commit defines, written from their callers (names, parameter
// and result types from the calling code; "sites" name the callers).
// OWN:InventoryPlus.Views.Others.RenewalSubscription   sites: RenewalSubscription.xaml.cs:76
namespace InventoryPlus.Views.Others {
partial class RenewalSubscription {
    // the message sent through the Messenger when the subscription is renewed: its notification key and the message shown
    sealed class NotificationMessage {
        public NotificationMessage(string notification, Message content) { Notification = notification; Content = content; }   // RenewalSubscription.xaml.cs:76
        public string Notification { get; }
        public Message Content { get; }
    }
}
}
