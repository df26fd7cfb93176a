/*
 * An on-screen keypad dialog that edits a copy of a ButtonEdit's value. The constructor shows
 * either the plain or the password grid and seeds Result. Each click changes Result and copies it
 * into both editors. ESC or RETURN closes the dialog through DialogResult, and the caller then
 * reads Result.
 */
using DevExpress.Xpf.Editors;
using System.ComponentModel;
using System.Windows;
using System.Windows.Controls;

namespace ObroBex.Wpf.KeyBoard
{
    /// <summary>
    /// NumPad.xaml etkileşim mantığı
    /// </summary>
    public partial class NumPad : Window, INotifyPropertyChanged
    {
        private string _result;
        /// <summary>
        /// Decides what an empty entry becomes on RETURN.
        /// </summary>
        private readonly bool _isPassword;

        public string Result
        {
            get => _result;
            private set
            {
                _result = value;
                OnPropertyChanged("Result");
            }
        }

        public NumPad(Window owner, ButtonEdit value, bool isPassword)
        {
            InitializeComponent();
            _isPassword = isPassword;
            if (isPassword)
            {
                button19.IsEnabled = false;
                txt_sifre.EditValue = value.EditValue;
                Result = txt_sifre.Text;
                grid_text.Visibility = Visibility.Hidden;
                grid_password.Visibility = Visibility.Visible;
            }
            else
            {
                // A source text of "0" leaves the field empty and Result null, so typing starts
                // fresh instead of appending to the zero.
                if (value.Text != "0")
                {
                    txt.EditValue = value.EditValue;
                    Result = txt.Text;
                }
                // The source's mask settings are copied so the keypad field formats input the same
                // way.
                txt.Mask = value.Mask;
                txt.MaskType = value.MaskType;
                txt.MaskUseAsDisplayFormat = value.MaskUseAsDisplayFormat;

                grid_text.Visibility = Visibility.Visible;
                grid_password.Visibility = Visibility.Hidden;
            }
            DataContext = this;
        }



        private void button_Click(object sender, RoutedEventArgs e)
        {
            var btn = sender as Button;
            // CommandParameter names the action; any other value appends the button's Content,
            // e.g. "12" plus a "3" button gives "123".
            switch (btn.CommandParameter.ToString())
            {
                case "ESC":
                    DialogResult = false;
                    break;

                case "RETURN":
                    // An empty string becomes null for passwords or "0" otherwise; a null Result
                    // is left as is.
                    if (Result == "") Result = _isPassword ? null : "0";
                    DialogResult = true;
                    break;

                case "BACK":
                    // On "123" this gives "12"; on null or empty it does nothing.
                    if (!string.IsNullOrEmpty(Result))
                        Result = Result.Remove(Result.Length - 1);
                    break;

                default:
                    Result += btn.Content.ToString();
                    break;
            }
            // Both editors are updated on every click, so the visible one always matches Result.
            txt.EditValue = Result;
            txt_sifre.EditValue = Result;
        }

        public event PropertyChangedEventHandler PropertyChanged;

        private void OnPropertyChanged(string info)
        {
            PropertyChanged?.Invoke(this, new PropertyChangedEventArgs(info));
        }
    }
}
