/*
 * Builds a request key from this machine's disk serial and Windows account for the user to send
 * out, then takes back a returned key, checks it, and saves it. Window_Loaded fills txtKey, and
 * btnLisansla_Click reads txtLisansNo.
 */
using ObroBex.DAL;
using ObroBex.DAL.Dto;
using ObroBex.Wpf.Classes;
using Newtonsoft.Json;
using System.Windows;
using System.Windows.Controls;
using System.Windows.Input;

namespace ObroBex.Wpf.Popup
{
    /// <summary>
    /// Lisanslama.xaml etkileşim mantığı
    /// </summary>
    /// 

    public partial class Lisanslama : Window
    {

        string gelenHDD = "";
        string gelenUserAccont = ""; bool OncedenKayitVarmi = false;


        int GelenLogicalRef = 0;
        int uygulamaID = -1;
        public Lisanslama()
        {
            InitializeComponent();
        }

        private void Window_Loaded(object sender, RoutedEventArgs e)
        {
            string gelenSeriFromLicense = KeyGetir.HDDSeriNo;
            string gelenSeriFromPc = KeyGetir.WindowsAccount;

            Lisans newLisans = new Lisans();
            newLisans.HDD_SERI = gelenSeriFromLicense;
            newLisans.WINDOWS_KULLANICISI = gelenSeriFromPc;
            // Setting -1 marks the key as a request only, so pasting this same text back as the
            // registration key fails the UygulamaID <= 0 check.
            newLisans.UygulamaID = -1;

            string lisansnewDlyJsonformat = JsonConvert.SerializeObject(newLisans, Newtonsoft.Json.Formatting.Indented);

            txtKey.Text = CryptorEngine.Encrypt(lisansnewDlyJsonformat,false);

        }

        private void btnLisansla_Click(object sender, RoutedEventArgs e)
        {
            string lisansnewDly = CryptorEngine.Decrypt(txtLisansNo.Text, false);

            Lisans response = JsonConvert.DeserializeObject<Lisans>(lisansnewDly);

            if (response.UygulamaID <= 0)
            {
                JalmevexMessageBox.Alert("Geçersiz Registration Key");
                return;
            }

            // Both values must equal this machine's, so a key issued for another disk or Windows
            // account is refused.
            if (KeyGetir.HDDSeriNo != response.HDD_SERI || KeyGetir.WindowsAccount != response.WINDOWS_KULLANICISI)
            {
                JalmevexMessageBox.Alert("Geçersiz Registration Key");
                return;
            }

            // The stored value is re-serialized from the parsed object rather than copied from the
            // typed text.
            string LisansPost = JsonConvert.SerializeObject(response, Newtonsoft.Json.Formatting.Indented);

            var lisansEncrypted = CryptorEngine.Encrypt(LisansPost, false);

            Register reg = new Register();
            // The entry is stored under the current Windows account name.
            reg.Write(KeyGetir.WindowsAccount, lisansEncrypted);
            JalmevexMessageBox.Information("Lisanslama İşlemi Başarılı..");
            this.Close();

        }
    }
}
