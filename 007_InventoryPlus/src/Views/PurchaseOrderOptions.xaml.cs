using InventoryPlus.ViewModel;
using System;
using System.Windows;
using System.Windows.Controls;
using System.Windows.Input;
using InventoryPlus.Library;
using System.ServiceModel.Discovery;
using System.Windows.Controls.Primitives;
using DevExpress.Xpf.Core;

namespace InventoryPlus.Views
{
    public partial class PurchaseOrderOptions : ThemedWindow
    {
        public PurchaseOrderViewModel Vm { get; private set; }

		protected override void OnKeyDown(KeyEventArgs e)
		{
			// Escape closes the window, and the key is still passed to the base handler
			// afterwards.
			var asci = e.Key;
			if (asci == Key.Escape)
				this.Close();
			base.OnKeyDown(e);

		}
        public PurchaseOrderOptions()
        {
            InitializeComponent();
            Vm = ViewModelFactory.GetPurchaseOrderViewModel();
            this.DataContext = Vm;     
			this.Icon = new Library.BitmapToImageSourceConverter().ConvertBitmapToImageSource(Properties.Resources.InventoryPlusIcon);
        }

		private void btnGenerate_Click(object sender, RoutedEventArgs e)
		{
			Button btnSingin = sender as Button;
			if (btnSingin.Name.Equals("btnClose"))
				this.Close();
			if (btnSingin.Name.Equals("btnSave"))
			{
				if (MessageBox.Show("Are you sure you want to save?", Library.Utility.ApplicationName, MessageBoxButton.YesNo, MessageBoxImage.Question) == MessageBoxResult.No) return;
				ViewModelFactory.GetSettingsViewModel().SaveSystemParameter();
				MessageBox.Show("Saved for Reports and Documents", Library.Utility.ApplicationName, MessageBoxButton.OK);
			}
			if (btnSingin.Name.Equals("btnSaveOptions"))
			{
				// An empty purchase order number returns before any confirmation prompt, so
				// nothing is saved.
				if (txtpurchaseOrderNo.Text.Length <= 0) return;
				if (MessageBox.Show("Are you sure you want to save?", Library.Utility.ApplicationName, MessageBoxButton.YesNo, MessageBoxImage.Question) == MessageBoxResult.No) return;

				Vm.SavePurchaseOrderNo(txtpurchaseOrderNo.EditValue.ToString());
				// Refreshes the view model after the new number is saved.
				Vm.Refresh();


				MessageBox.Show("Saved for Reports and Documents", Library.Utility.ApplicationName, MessageBoxButton.OK);
			}
			if (btnSingin.Name.Equals("btnSaveReportOption"))
			{
				if (MessageBox.Show("Are you sure you want to save?", Library.Utility.ApplicationName, MessageBoxButton.YesNo, MessageBoxImage.Question) == MessageBoxResult.No) return;
				// This local Vm hides the window's Vm property for the rest of the block, so
				// this.Vm is needed to reach the purchase order view model.
				SettingsViewModel Vm = ViewModelFactory.GetSettingsViewModel();
				Vm.Company = this.Vm.CompanySettings;
				Vm.SaveCompany();
			}
		}

		private void cmbBillTemplate_SelectionChanged(object sender, SelectionChangedEventArgs e)
		{
			// Rebuilds the report layout each time the bill template selection changes.
			Vm.BuildReportLayout();
		}
	}
}
