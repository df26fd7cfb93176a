/*
 * Settings dialog for item options. On load it sets the window culture, calls LoadDefault on the
 * view model and builds two combo lists. Save asks for confirmation and switches off the deeper
 * category-loading flags when the first level is off. It then saves defaults and system parameters
 * and shuts the application down, so the settings take effect on restart.
 */
using DevExpress.Xpf.Core;
using DevExpress.Xpf.Editors;
using Business.Data;
using Business.Data.Common;
using static Business.Data.Constants;
using InventoryPlus.ViewModel;
using Common.Utilities;
using System.Collections.Generic;
using System.Linq;
using System.Windows;
using System.Windows.Markup;

namespace InventoryPlus.Views
{
    public partial class ItemsOptions : ThemedWindow
    {
        public SettingsViewModel Vm { get; private set; }

        public ItemsOptions()
        {
            InitializeComponent();
            this.Loaded += new RoutedEventHandler(OnLoaded);
            Vm = ViewModelFactory.GetSettingsViewModel();
            this.DataContext = Vm;
        }

        private void OnLoaded(object sender, RoutedEventArgs e)
        {
            System.Windows.Markup.XmlLanguage xmlLanguage = XmlLanguage.GetLanguage(System.Globalization.CultureInfo.CurrentCulture.Name);
            this.Language = xmlLanguage;

            Vm.LoadDefault();

            var appIni = GlobalProperty.GetAppIni();
            // Each StockClosingValueType member becomes a ChoiceList with Id set to its numeric
            // value and Description set to its member name. A member whose value is 2 gives Id 2.
            // The list is stored on the app ini object.
            var _lstItems = typeof(StockClosingValueType).GetEnumValues().Cast<StockClosingValueType>().Select(_stockValueType => new ChoiceList() { Id = (int)_stockValueType, Description = _stockValueType.ToString() }).ToObservableCollection();
            appIni.ListStockValueTypes = _lstItems;
            cmbExpireDate.ItemsSource = NoOfMonthsBeforeExpireDate();
            cmbStockvalueType.ItemsSource = GlobalProperty.GetAppIni().ListStockValueTypes;
        }

        /// <summary>
        /// Five fixed choices; Id is the month count, from 0 to 4.
        /// </summary>
        private List<ChoiceList> NoOfMonthsBeforeExpireDate()
        {
            var values = new List<ChoiceList>();
            values.Add(new ChoiceList { Id = 0, Description = "0 month" });
            values.Add(new ChoiceList { Id = 1, Description = "1 month" });
            values.Add(new ChoiceList { Id = 2, Description = "2 months" });
            values.Add(new ChoiceList { Id = 3, Description = "3 months" });
            values.Add(new ChoiceList { Id = 4, Description = "4 months" });
            return values;
        }

        private void btnSave_Click(object sender, RoutedEventArgs e)
        {
            var result = System.Windows.MessageBox.Show(ShowMessage("This will close InventoryPlus and will ask you to restart the application to view effect of the settings you saved. Do you want to save the settings now?"), QuestionMessage, MessageBoxButton.YesNo, MessageBoxImage.Question);
            // Answering No returns before anything is saved, and the window stays open.
            if (result == MessageBoxResult.No)
                return;

            UiHelper.BeginBusyCheck();

            // With level-1 loading off, the level-2 and level-3 flags are forced off. This way the
            // saved defaults never enable a deeper level without the first.
            if (!Vm.Defaults.load1of3level)
            {
                Vm.Defaults.load2of3levelCategory = false;
                Vm.Defaults.load3of3levelSubCategory = false;
            }
            Vm.SaveDefaults();

            Vm.SaveSystemParameter();

            System.Windows.MessageBox.Show(ShowMessage("Thanks for applying new settings. Application will be closed now."), QuestionMessage, MessageBoxButton.OK, MessageBoxImage.Information);
            // Shutdown ends the whole application, not just this window.
            System.Windows.Application.Current.Shutdown();
        }

        /// <summary>
        /// Closes without calling SaveDefaults or SaveSystemParameter.
        /// </summary>
        private void btnClose_Click(object sender, RoutedEventArgs e)
        {
            this.Close();
        }
    }
}
