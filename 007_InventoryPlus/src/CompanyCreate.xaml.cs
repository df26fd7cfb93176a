/*
 * Themed WPF dialog that collects a new company's name, financial-year start date, business type,
 * country and data folder, and builds the company's folder path into txtFullPath from them. The
 * Loaded handler fills in defaults, and every change to the name or the date rebuilds the path
 * through ControlsChanged. Save runs val_data, which checks the name, the path and the Blank.mdb
 * template, then asks for confirmation before closing with DialogResult true.
 */
using DevExpress.Xpf.Editors;
using DevExpress.Xpf.Editors.Validation;
using InventoryPlus.Library;
using InventoryPlus.ViewModel;
using System;
using System.Data;
using System.Windows;
using System.Windows.Controls;
using System.Linq;
using System.Windows.Markup;
using System.Windows.Navigation;
using static Business.Data.Constants;
using Business.Data;
using DevExpress.Mvvm.Native;

namespace InventoryPlus
{
    /// <summary>
    /// Interaction logic for CompanyCreate.xaml
    /// </summary>
    public partial class CompanyCreate : DevExpress.Xpf.Core.ThemedWindow
    {
        MainViewModel vm;

        public CompanyCreate()
        {
            InitializeComponent();
            Loaded += (s, e) => {
                Language = XmlLanguage.GetLanguage(System.Globalization.CultureInfo.CurrentCulture.IetfLanguageTag);

                // The default data folder is a Data subfolder beside the executing assembly. The
                // trailing backslash lets ControlsChanged append the folder name directly.
                txtServer.Text = new System.IO.FileInfo(System.Reflection.Assembly.GetExecutingAssembly().Location).DirectoryName + @"\Data\";
                // Each software_type value becomes a ChoiceList item, with its int value as id and
                // its description (or its name) as the text.
                cmbBusinessType.ItemsSource = ((software_type[])Enum.GetValues(typeof(software_type))).Cast<software_type>()
                                             .Select(_softwareType => new ChoiceList { id = (int)_softwareType, cText = _softwareType.GetDescriptionOrValue() }).ToList();
                DateTime dt = DateTime.Today;
                // Defaults to the financial year starting 1 April. On 15 Feb 2024 this gives 1 Apr
                // 2023, and on 10 May 2024 it gives 1 Apr 2024.
                if (dt.Month < 4)
                {
                    txtFyearFromDate.EditValue = new DateTime(dt.Year - 1, 4, 1);
                }
                else
                {
                    txtFyearFromDate.EditValue = new DateTime(dt.Year, 4, 1);
                }
                cmbBusinessType.SelectedIndex = 0;
                cmbCountry.ItemsSource = Utility.Instance.CountryList();
                // Preselects the country by the English name of the current culture's region, so
                // the match only works if CountryList holds that same name.
                var cur = new System.Globalization.RegionInfo(System.Globalization.CultureInfo.CurrentCulture.Name);
                cmbCountry.EditValue = cur.EnglishName;
            };
        }

        public MainViewModel Vm
        {
            get { return vm; }
            set { vm = value; }
        }

        /// <summary>
        /// One handler serves three buttons and tells them apart by their Content text, so changing
        /// a caption in the XAML changes which branch runs.
        /// </summary>
        private void ButButClicked(object sender, RoutedEventArgs e)
        {
            Button btn = sender as Button;

            if (btn is Button && btn.Content.ToString() == "...")
            {
                System.Windows.Forms.FolderBrowserDialog fbd = new System.Windows.Forms.FolderBrowserDialog();
                fbd.SelectedPath = new System.IO.FileInfo(System.Reflection.Assembly.GetExecutingAssembly().Location).DirectoryName + @"\Data";
                // The dialog result is not checked, so cancelling still writes SelectedPath back,
                // with a backslash appended.
                fbd.ShowDialog();
                txtServer.Text = fbd.SelectedPath + @"\";
                return;

            }

            if ((btn is Button) && ((btn.Content.ToString()) == "_Save"))
            {
                // The returned bool is ignored; a failed check simply leaves the window open.
                val_data();
            }

            if ((btn is Button) && ((btn.Content.ToString()) == "_Cancel"))
            {
                Close(); ;
            };
        }

        private void txtCompanyName_TextChanged(object sender, TextChangedEventArgs e)
        {
            ControlsChanged();
        } //event

        private void ControlsChanged()
        {
            // The path is cleared first so that an empty company name leaves no stale path behind.
            txtFullPath.Text = "";
            if (String.IsNullOrEmpty(txtCompanyName.Text)) return;
            string fName = Utility.Instance.LoadFileContent(txtCompanyName.Text.Replace("_invp_", ""));
            var timeNow = txtFyearFromDate.DateTime;
            // A January start uses the year alone, e.g. Acme_2024. Any other month gives a year
            // range: a start of 1 Apr 2024 yields Acme_invp_2024_2025, and the full path becomes
            // server folder + that name + backslash.
            if (timeNow.Month == 1)
            {
                fName = fName + "_" + txtFyearFromDate.DateTime.Year;
            }
            else
            {
                string[] otherString = new string[] { fName, "_invp_", $"{txtFyearFromDate.DateTime.Year}", "_", $"{txtFyearFromDate.DateTime.AddYears(1).Year}" };

                fName = string.Concat(otherString);
            }
            txtFullPath.Text = txtServer.Text + $@"{fName}\";
        }

        private void dateFrom_ValidateValue(object sender, ValidationEventArgs e)
        {
            // Validation is skipped until the window has loaded.
            if (!IsLoaded) return;

            var _value = (DateTime)e.Value;
            // Only January, April, June and July are accepted as the first month of a financial
            // year.
            if (_value.Month != 4 && _value.Month != 1 && _value.Month != 6 && _value.Month != 7)
            {
                e.ErrorContent = "From date should be in January, April, June or July";
                e.IsValid = false;
                return;
            }
            e.IsValid = true;
        }//end event validation

        private void EditValueChanged(object sender, EditValueChangedEventArgs e)
        {
            ControlsChanged();
        }

        private bool val_data()
        {
            if (String.IsNullOrWhiteSpace(txtCompanyName.Text))
            {
                return false;
            }

            string appFolder = new System.IO.FileInfo(System.Reflection.Assembly.GetExecutingAssembly().Location).DirectoryName;
            string templateFile = "Blank.mdb";
            string companyName = txtCompanyName.Text;
            // An underscore anywhere after the first character rejects the name, since underscores
            // are the separators ControlsChanged puts into the folder name.
            if (companyName.IndexOf("_invp_") > 0 || companyName.IndexOf("_") > 0)
            {
                MessageBox.Show("Company name should not contain underscore '_'", AppVariables.toStr, MessageBoxButton.OK, MessageBoxImage.Information);
                return false;
            }

            string full_path = txtFullPath.Text;
            // An existing folder at the computed path means that company and year have already
            // been set up.
            if (System.IO.Directory.Exists(full_path))
            {
                MessageBox.Show("Database name already exists, please choose different file name/year", AppVariables.toStr, MessageBoxButton.OK, MessageBoxImage.Information);
                return false;
            }

            // The template is looked for beside the executable, not in the chosen server folder.
            if (!System.IO.File.Exists(appFolder + @"\" + templateFile))
            {
                MessageBox.Show("Data file is does not exist, please copy it to  the server location is it does not exist", AppVariables.toStr, MessageBoxButton.OK, MessageBoxImage.Information);
                return false;
            }

            if (MessageBox.Show("Are you sure this company does not exist in the server?", AppVariables.toStr, MessageBoxButton.YesNo, MessageBoxImage.Question)
                    == MessageBoxResult.No)
            {
                return false;
            }

            // Starts the busy state, then sets DialogResult true, which makes ShowDialog return
            // true to whoever opened this window.
            UiHelper.BeginBusyCheck();
            this.DialogResult = true;
            Close();
            return true;
        }

        private void Hyperlink_RequestNavigate(object sender, RequestNavigateEventArgs e)
        {
            try
            {
                System.Version versionInfo = System.Reflection.Assembly.GetExecutingAssembly().GetName().Version;
                // Appends "&v=" and the assembly version to the link, which assumes the URI
                // already has a query string. Any exception is swallowed, so a link that fails to
                // open does so silently.
                System.Diagnostics.Process.Start(new System.Diagnostics.ProcessStartInfo(e.Uri.ToString() + "&v=" + versionInfo.ToString()));
                e.Handled = true;
            }
            catch { }
        }

        /// <summary>
        /// A blank folder or one that does not exist reverts to the default Data folder. A valid
        /// path typed without a trailing backslash is kept as typed.
        /// </summary>
        private void txtServer_LostFocus(object sender, RoutedEventArgs e)
        {
            if (String.IsNullOrWhiteSpace(txtServer.Text))
            {
                txtServer.Text = new System.IO.FileInfo(System.Reflection.Assembly.GetExecutingAssembly().Location).DirectoryName + @"\Data\";
            }

            if (!System.IO.Directory.Exists(txtServer.Text))
            {
                txtServer.Text = new System.IO.FileInfo(System.Reflection.Assembly.GetExecutingAssembly().Location).DirectoryName + @"\Data\";
            }
        }//
    }
}
