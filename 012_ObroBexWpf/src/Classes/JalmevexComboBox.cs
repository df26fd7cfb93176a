/*
 * Extends the DevExpress combo box with a nullable Searcable flag. When the control loads, the
 * flag switches auto-complete, incremental filtering and the immediate popup on or off together.
 */
using DevExpress.Xpf.Editors;
using System.Windows;

namespace ObroBex.Wpf.Classes
{
    public class JalmevexComboBox : ComboBoxEdit
    {
        public static readonly DependencyProperty SearcableProperty =
            DependencyProperty.Register("Searcable", typeof(bool?), typeof(JalmevexComboBox));

        public bool? Searcable
        {
            get => GetValue(SearcableProperty) as bool?;
            set => SetValue(SearcableProperty, value);
        }

        public JalmevexComboBox()
        {
            Loaded += JalmevexComboBox_Loaded;
        }

        private void JalmevexComboBox_Loaded(object sender, RoutedEventArgs e)
        {
            // Only true turns the three options on; null and false both turn them off. The flag is
            // read on Loaded, so a value set later has no effect until Loaded fires again.
            if (Searcable == true)
            {
                AutoComplete = true;
                IncrementalFiltering = true;
                ImmediatePopup = true;
            }
            else
            {
                AutoComplete = false;
                IncrementalFiltering = false;
                ImmediatePopup = false;
            }
        }
    }
}
