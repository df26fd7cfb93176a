/*
 * Builds WPF command bindings for Escape, F1 to F12, Delete and Ctrl+F9, and turns each execution
 * into a public event raised with this instance as sender. A host such as JalmevexPopup adds the
 * returned list to its CommandBindings and subscribes to the events it needs; an F-key or Delete
 * with no subscriber does nothing. Escape gets extra handling: the press is recorded in
 * escYeBasildi, and the handler may close the source window itself instead of only raising
 * ESC_Press.
 */
using System.Collections.Generic;
using System.Windows;
using System.Windows.Input;

namespace ObroBex.Wpf.Classes
{
    public class HotKeyPress
    {
        /// <summary>
        /// Each call creates new RoutedCommand objects, so two returned lists never share a command
        /// and each list routes only to this instance's handlers.
        /// </summary>
        public List<CommandBinding> HotKeyPressList(bool? escEnabled = true)
        {
            RoutedCommand EscCommand = new RoutedCommand();
            EscCommand.InputGestures.Add(new KeyGesture(Key.Escape));

            RoutedCommand F1Command = new RoutedCommand();
            F1Command.InputGestures.Add(new KeyGesture(Key.F1));

            RoutedCommand F2Command = new RoutedCommand();
            F2Command.InputGestures.Add(new KeyGesture(Key.F2));

            RoutedCommand F3Command = new RoutedCommand();
            F3Command.InputGestures.Add(new KeyGesture(Key.F3));

            RoutedCommand F4Command = new RoutedCommand();
            F4Command.InputGestures.Add(new KeyGesture(Key.F4));

            RoutedCommand F5Command = new RoutedCommand();
            F5Command.InputGestures.Add(new KeyGesture(Key.F5));

            RoutedCommand F6Command = new RoutedCommand();
            F6Command.InputGestures.Add(new KeyGesture(Key.F6));

            RoutedCommand F7Command = new RoutedCommand();
            F7Command.InputGestures.Add(new KeyGesture(Key.F7));

            RoutedCommand F8Command = new RoutedCommand();
            F8Command.InputGestures.Add(new KeyGesture(Key.F8));

            RoutedCommand F9Command = new RoutedCommand();
            F9Command.InputGestures.Add(new KeyGesture(Key.F9));

            RoutedCommand F10Command = new RoutedCommand();
            F10Command.InputGestures.Add(new KeyGesture(Key.F10));

            RoutedCommand F11Command = new RoutedCommand();
            F11Command.InputGestures.Add(new KeyGesture(Key.F11));

            RoutedCommand F12Command = new RoutedCommand();
            F12Command.InputGestures.Add(new KeyGesture(Key.F12));

            // KeyGesture compares modifiers exactly, so plain F9 and Ctrl+F9 go to separate
            // bindings.
            RoutedCommand Ctrl_F9Command = new RoutedCommand();
            Ctrl_F9Command.InputGestures.Add(new KeyGesture(Key.F9, ModifierKeys.Control));

            RoutedCommand DeleteCommand = new RoutedCommand();
            DeleteCommand.InputGestures.Add(new KeyGesture(Key.Delete));

            List<CommandBinding> hotKypress = new List<CommandBinding>();
            // Only an explicit true binds Escape; with null or false the list holds fourteen
            // bindings and Escape is not handled here.
            if (escEnabled == true) hotKypress.Add(new CommandBinding(EscCommand, Key_ESC_Press));
            hotKypress.Add(new CommandBinding(F1Command, Key_F1_Press));
            hotKypress.Add(new CommandBinding(F2Command, Key_F2_Press));
            hotKypress.Add(new CommandBinding(F3Command, Key_F3_Press));
            hotKypress.Add(new CommandBinding(F4Command, Key_F4_Press));
            hotKypress.Add(new CommandBinding(F5Command, Key_F5_Press));
            hotKypress.Add(new CommandBinding(F6Command, Key_F6_Press));
            hotKypress.Add(new CommandBinding(F7Command, Key_F7_Press));
            hotKypress.Add(new CommandBinding(F8Command, Key_F8_Press));
            hotKypress.Add(new CommandBinding(F9Command, Key_F9_Press));
            hotKypress.Add(new CommandBinding(F10Command, Key_F10_Press));
            hotKypress.Add(new CommandBinding(F11Command, Key_F11_Press));
            hotKypress.Add(new CommandBinding(F12Command, Key_F12_Press));
            hotKypress.Add(new CommandBinding(DeleteCommand, Key_Delete_Press));
            hotKypress.Add(new CommandBinding(Ctrl_F9Command, Key_CTRL_F9_Press));

            return hotKypress;
        }

        /// <summary>
        /// Every Key_* handler follows this shape: it raises the matching event if anyone has
        /// subscribed, and it passes this HotKeyPress as sender, not the original sender.
        /// </summary>
        void Key_CTRL_F9_Press(object sender, ExecutedRoutedEventArgs e)
        {
            if (Ctrl_F9_Press != null) Ctrl_F9_Press(this, e);
        }

        void Key_Delete_Press(object sender, ExecutedRoutedEventArgs e)
        {
            if (Delete_Press != null) Delete_Press(this, e);
        }

        /// <summary>
        /// JalmevexPopup subscribes here to set its escBasildi flag, set DialogResult to false and
        /// close itself.
        /// </summary>
        public event ExecutedRoutedEventHandler ESC_Press;
        /// <summary>
        /// Set on every Escape that reaches the binding and stays true until
        /// JalmevexPopup.ESCDurumunuSifirla clears it.
        /// </summary>
        public bool escYeBasildi = false;
        /// <summary>
        /// Each event fires only after the returned bindings are attached to an element and its key
        /// reaches that element.
        /// </summary>
        public event ExecutedRoutedEventHandler F1_Press;
        public event ExecutedRoutedEventHandler F2_Press;
        public event ExecutedRoutedEventHandler F3_Press;
        public event ExecutedRoutedEventHandler F4_Press;
        public event ExecutedRoutedEventHandler F5_Press;
        public event ExecutedRoutedEventHandler F6_Press;
        public event ExecutedRoutedEventHandler F7_Press;
        public event ExecutedRoutedEventHandler F8_Press;
        public event ExecutedRoutedEventHandler F9_Press;
        public event ExecutedRoutedEventHandler F10_Press;
        public event ExecutedRoutedEventHandler F11_Press;
        public event ExecutedRoutedEventHandler F12_Press;
        public event ExecutedRoutedEventHandler Delete_Press;
        public event ExecutedRoutedEventHandler Ctrl_F9_Press;

        void Key_F1_Press(object sender, ExecutedRoutedEventArgs e)
        {
            if (F1_Press != null) F1_Press(this, e);
        }

        void Key_F2_Press(object sender, ExecutedRoutedEventArgs e)
        {
            if (F2_Press != null) F2_Press(this, e);
        }

        void Key_F3_Press(object sender, ExecutedRoutedEventArgs e)
        {
            if (F3_Press != null) F3_Press(this, e);
        }

        void Key_F4_Press(object sender, ExecutedRoutedEventArgs e)
        {
            if (F4_Press != null) F4_Press(this, e);
        }

        void Key_F5_Press(object sender, ExecutedRoutedEventArgs e)
        {
            if (F5_Press != null) F5_Press(this, e);
        }

        void Key_F6_Press(object sender, ExecutedRoutedEventArgs e)
        {
            if (F6_Press != null) F6_Press(this, e);
        }

        void Key_F7_Press(object sender, ExecutedRoutedEventArgs e)
        {
            if (F7_Press != null) F7_Press(this, e);
        }

        void Key_F8_Press(object sender, ExecutedRoutedEventArgs e)
        {
            if (F8_Press != null) F8_Press(this, e);
        }

        void Key_F9_Press(object sender, ExecutedRoutedEventArgs e)
        {
            if (F9_Press != null) F9_Press(this, e);
        }

        void Key_F10_Press(object sender, ExecutedRoutedEventArgs e)
        {
            if (F10_Press != null) F10_Press(this, e);
        }

        void Key_F11_Press(object sender, ExecutedRoutedEventArgs e)
        {
            if (F11_Press != null) F11_Press(this, e);
        }

        void Key_F12_Press(object sender, ExecutedRoutedEventArgs e)
        {
            if (F12_Press != null) F12_Press(this, e);
        }

        /// <summary>
        /// The popup check must stay before the Window check: JalmevexPopup is itself a Window and
        /// would otherwise take the close-the-window branch.
        /// </summary>
        void Key_ESC_Press(object sender, ExecutedRoutedEventArgs e)
        {
            // Escape is recorded before any branch runs, so the flag is set even when the handler
            // later throws.
            try
            {
                // ESC basıldı olarak işaretle
                escYeBasildi = true;

                // Eğer kaynak bir popup ise, ESC basılınca o popup'a özel bir işlem yap
                if (e.Source is JalmevexPopup popup)
                {
                    // ESC'nin bilindiğini göster
                    e.Handled = true;

                    // ESC event'ini tetikle
                    if (ESC_Press != null) ESC_Press(this, e);

                    // Returning here keeps the call at the end from raising ESC_Press a second
                    // time; a source that is neither a popup nor a window falls through to that
                    // call.
                    return; // Fonksiyondan çık
                }

                // Kaynak Window ise (herhangi bir pencere), DialogResult'u false yapıp kapat
                if (e.Source is Window window)
                {
                    // For a window not shown with ShowDialog, setting DialogResult throws
                    // InvalidOperationException. The catch below then logs it and the final
                    // ESC_Press call still runs, while the window stays open.
                    window.DialogResult = false;
                    window.Close();
                    // A window closed here does not raise ESC_Press.
                    e.Handled = true;
                    return; // Fonksiyondan çık
                }
            }
            catch (System.Exception ex)
            {
                // Errors go only to debug output and are not rethrown, so execution continues to
                // the event call below.
                System.Diagnostics.Debug.WriteLine("ESC tuşu işlenirken hata: " + ex.Message);
            }

            // Normal ESC işlemi (event ile bilgilendirme)
            if (ESC_Press != null) ESC_Press(this, e);
        }
    }
}
