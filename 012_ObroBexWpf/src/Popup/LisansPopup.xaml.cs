/*
 * Lets the user register the application on this machine: it shows an activation key, takes a
 * pasted registration key and checks that key against the current machine. When it loads, it finds
 * the JalmevexPopup window that hosts it and fills in the activation key from KeyGetir. If the key
 * matches, the register button saves it through Register and closes the popup with a true result.
 * Closing without a license ends the whole process.
 */
using ObroBex.Wpf.Classes;
using System;
using System.Windows;
using System.Windows.Controls;
using System.Windows.Input;

namespace ObroBex.Wpf.Popup
{
    /// <summary>
    /// Interaction logic for LisansPopup.xaml
    /// </summary>
    public partial class LisansPopup : UserControl
    {
        JalmevexPopup popup = null;
        bool isLisans = false;

        public LisansPopup()
        {
            InitializeComponent();
            this.Loaded += LisansPopup_Loaded;
        }

        private void LisansPopup_Loaded(object sender, RoutedEventArgs e)
        {
            // The cast needs the control to sit inside a JalmevexPopup, because every button
            // handler uses popup to set the dialog result or close it.
            popup = (JalmevexPopup)Window.GetWindow(this);

            activationkey.Text = KeyGetir.ActivationKey();

        }

        private void btn_tmm_my_Click(object sender, EventArgs e)
        {
            // The key is Base64-decoded and split on '|', and it passes only with exactly three
            // fields. For example, "account|hdd|x" gives the account at index 0 and the HDD serial
            // at index 1, and the third field is not compared.
            string regKey = Base64Prosess.Base64Decode(regiskey.Text);
            var kontrol = regKey.Split('|');

            if (kontrol.Length == 3)
            {
                var hdd = kontrol[1];
                var account = kontrol[0];

                if (KeyGetir.HDDSeriNo == hdd && KeyGetir.WindowsAccount == account)
                {
                    Register register = new Register();
                    // The key is stored under the Windows account name in its still-encoded form,
                    // as typed.
                    register.Write(KeyGetir.WindowsAccount, regiskey.Text);                  
                    JalmevexMessageBox.Information("Lisanslama İşlemi Başarılı..");
                    popup.DialogResult = true;
                    popup.Close();

                }
                else
                {
                    JalmevexMessageBox.Alert("Geçersiz Registration Key");
                    isLisans = false;
                }
            }
            else
            {
                JalmevexMessageBox.Alert("Geçersiz Registration Key");
                isLisans = false;
            }
        }

        private void btn_kapat_my_Click(object sender, EventArgs e)
        {
            if (isLisans == true)
            {
                popup.DialogResult = true;
                popup.Close();
            }
            else
            {
                // Environment.Exit then ends the process at once with code 10, after Shutdown has
                // been asked for with code 110.
                popup.DialogResult = false;
                Application.Current.Shutdown(110);
                System.Environment.Exit(10);
            }
        }

        private void btn_Copy_my_Click(object sender, EventArgs e)
        {
            System.Windows.Forms.Clipboard.SetText(activationkey.Text);
        }

        private void btn_Copy1_my_Click(object sender, EventArgs e)
        {
            // The registration key box is replaced with whatever text is on the clipboard.
            regiskey.Text = System.Windows.Forms.Clipboard.GetText();
        }
    }
}
