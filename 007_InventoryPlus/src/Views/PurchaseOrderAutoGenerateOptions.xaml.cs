/*
 * Collects filters for auto-generating purchase orders and hands them to the purchase order view
 * model, then routes the user to the result. On load, the view model is initialised and loaded,
 * and the PO date is defaulted and capped from the login date. Generating shows a busy indicator,
 * reloads the view model and inventory items, and generates. If any invoices result, the owner
 * window's frame navigates to the auto-generate page; otherwise the view model's screen is
 * cleared.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Windows;
using System.Windows.Controls;
using System.Windows.Documents;
using System.Windows.Navigation;
using InventoryPlus.Library;
using Business.Data;
using NLog;
using InventoryPlus.ViewModel;
using InventoryPlus.Service;
using DevExpress.Xpf.Core;
namespace InventoryPlus.Views
{
    public partial class PurchaseOrderAutoGenerateOptions : ThemedWindow
    {
        public PurchaseOrderViewModel Vm { get; private set; }
        public List<InvoiceSummaryReport> purchaseDetail;
        public PurchaseOrderAutoGenerateOptions()
        {
            InitializeComponent();
            Vm = ViewModelFactory.GetPurchaseOrderViewModel();
            this.DataContext = Vm;
            Loaded += OnLoad;
           
        }
        void OnLoad(object sender, RoutedEventArgs e)
        {

			Vm.OnInitialise();
			Vm.OnLoad();
			this.Icon = new Library.BitmapToImageSourceConverter().ConvertBitmapToImageSource(Properties.Resources.InventoryPlusIcon);
            txtPODate.EditValue = Utility.Instance.LoginDate;
            // Allows a PO date up to one day after the login date, so the next day can be picked
            // but nothing later.
            txtPODate.MaxValue = Utility.Instance.LoginDate.AddDays(1);
        }
		private async void btnGenerate_Click(object sender, RoutedEventArgs e)
		{
			Button btnSingin = sender as Button;
			if (btnSingin.Name.Equals("btnGenerate"))
			{
				UiHelper.BeginBusyCheck();
				Vm.OnLoad();
				// Generation runs only after this awaited reload finishes.
				await ServiceFactory.Inventory.LoadAllItemsAsync(false);

				// A null IsChecked counts as unchecked, so every flag passed here is a plain true
				// or false.
				Vm.GeneratePurchaseOrder(chkSelectProduct.IsChecked.GetValueOrDefault(false), cmbProducts.EditValue, chkSelectCategory.IsChecked.GetValueOrDefault(false), cmbCategory.EditValue, chkSelectSuppliers.IsChecked.GetValueOrDefault(false), cmbParty.EditValue, rbtnReorderLevel.IsChecked.GetValueOrDefault(false), rbtnPurchaseQty.IsChecked.GetValueOrDefault(false), txtPODate.DateTime);
				this.DialogResult = true;
				if (Vm.PurchaseInvoice.Count() > 0)
				{
					(this.Owner as MainWindow)._mainFrame.NavigationService.Navigate(new PurchaseOrderAutoGenerate());
				}
				else
				{
					Vm.ClearScreen();
				}
				this.Close();
			}

			if (btnSingin.Name.Equals("btnClose"))
			{
				this.Close();
			}
		}
    }
}
