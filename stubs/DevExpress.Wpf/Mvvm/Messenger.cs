// Stand-in for DevExpress.Mvvm.Messenger / IMessenger (DevExpress MVVM Framework), written from the calls in
// 007_InventoryPlus: Send delivers the message to every recipient registered for its type and token.
using System;
using System.Collections.Generic;

namespace DevExpress.Mvvm
{
    public interface IMessenger
    {
        void Register<TMessage>(object recipient, object token, Action<TMessage> action);
        void Send<TMessage>(TMessage message, object token);
        void Unregister(object recipient);
    }

    public class Messenger : IMessenger
    {
        static IMessenger defaultMessenger;
        public static IMessenger Default
        {
            get { return defaultMessenger ?? (defaultMessenger = new Messenger()); }
            set { defaultMessenger = value; }
        }

        sealed class Subscription
        {
            public WeakReference Recipient;
            public object Token;
            public Type MessageType;
            public Delegate Action;
        }

        readonly List<Subscription> subscriptions = new List<Subscription>();

        public void Register<TMessage>(object recipient, object token, Action<TMessage> action)
        {
            lock (subscriptions)
                subscriptions.Add(new Subscription { Recipient = new WeakReference(recipient), Token = token, MessageType = typeof(TMessage), Action = action });
        }

        public void Send<TMessage>(TMessage message, object token)
        {
            List<Subscription> targets = new List<Subscription>();
            lock (subscriptions)
            {
                subscriptions.RemoveAll(s => !s.Recipient.IsAlive);
                foreach (Subscription s in subscriptions)
                    if (s.MessageType.IsAssignableFrom(typeof(TMessage)) && Equals(s.Token, token))
                        targets.Add(s);
            }
            foreach (Subscription s in targets) s.Action.DynamicInvoke(message);
        }

        public void Unregister(object recipient)
        {
            lock (subscriptions) subscriptions.RemoveAll(s => !s.Recipient.IsAlive || ReferenceEquals(s.Recipient.Target, recipient));
        }
    }

    public static class MessengerExtensions
    {
        public static void Send<TMessage>(this IMessenger messenger, TMessage message) => messenger.Send(message, null);
        public static void Register<TMessage>(this IMessenger messenger, object recipient, Action<TMessage> action) => messenger.Register(recipient, null, action);
    }
}
