using System.Windows;
using System.Windows.Controls;
using InventoryPlus.ViewModel;

namespace InventoryPlus.Views.CustomControl
{
    /// <summary>
    /// The company tab of the settings dialog (SettingsDlg puts it in plnCompanyDetails): the open company's details,
    /// saved through SettingsViewModel.SaveCompany.
    /// </summary>
    public partial class UCCompanySettings : UserControl
    {
        public SettingsViewModel Vm { get; private set; }

        public UCCompanySettings()
        {
            InitializeComponent();
            Vm = ViewModelFactory.GetSettingsViewModel();
            DataContext = Vm;
            Loaded += (sender, e) => Vm.LoadDefault();
        }

        private void btnSave_Click(object sender, RoutedEventArgs e)
        {
            Vm.SaveCompany();
            MessageBox.Show("Company details saved.", "Company", MessageBoxButton.OK, MessageBoxImage.Information);
        }
    }
}
