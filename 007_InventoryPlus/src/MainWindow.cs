namespace InventoryPlus
{
    using DevExpress.Xpf.Bars;
    using DevExpress.Xpf.Ribbon;
    using InventoryPlus.ViewModel;
    using InventoryPlus.Views;
    using InventoryPlus.Views.Sales;
    using System;
    using System.Linq;
    using System.Windows;
    using System.Windows.Controls;
    using System.Windows.Markup;
    using System.Windows.Navigation;
    public partial class MainWindow : DXRibbonWindow, IComponentConnector, IStyleConnector
    {
        public void LoadSalesScreen()
        {
            UiHelper.BeginBusyCheck();
            if (_mainFrame.Content.ToString() == ResourceTable.GetString(33983))
            {
                SalesDialogContext context = new SalesDialogContext();
                context.salesscr = (SalesEntry)_mainFrame.Content;
                GridViewFlagSetter.Apply(context.salesscr.gvSales, true);
                SalesEntry salesEntry = new SalesEntry();
                salesEntry.btnOpenNewSalesWindow.Visibility = Visibility.Collapsed;
                context.SalesDialog = new SalesDlg();
                context.SalesDialog.Owner = (MainWindow)Window.GetWindow(this);
                DialogSizeSetter.Apply(context.SalesDialog, ConstantProvider.DecodeDouble(5));
                context.SalesDialog.Width = ConstantProvider.DecodeDouble(6);
                CheckStateSetter.Apply(context.SalesDialog, salesEntry);
                salesEntry.IsPopupWindow = true;
                GridViewFlagSetter.Apply(salesEntry.gvSales, true);
                DialogInitializer.Apply(context.SalesDialog);
                WindowPresenter.Present(context.SalesDialog);
                context.SalesDialog.Focus();
                PreviewShower.Apply(context.SalesDialog, true);
                WindowPresenter.Present(context.SalesDialog);
                context.SalesDialog.Closed += context.OnSalesDialogClosed;
                salesEntry.btnImportSales.Visibility = Visibility.Collapsed;
                salesEntry.btnEditScreenLayout.Visibility = Visibility.Collapsed;
                salesEntry.btnSaveScreenLayout.Visibility = Visibility.Collapsed;
                salesEntry.btnResetScreenLayout.Visibility = Visibility.Collapsed;
                salesEntry.btnImportSales.Visibility = Visibility.Collapsed;
                return;
            }
            SalesEntry page = AppStartup.GetPage<SalesEntry>();
            if (page != null)
            {
                _mainFrame.Content = page;
                return;
            }
            _mainFrame.NavigationService.Navigate(new SalesEntry());
        }

        private void OnSalesClick(object sender, ItemClickEventArgs e)
        {
            LoadSalesScreen();
        }

        private void OnPurchaseClick(object sender, ItemClickEventArgs e)
        {
            LoadPurchaseScreen();
        }

        public void LoadPurchaseScreen()
        {
            Purchase page = AppStartup.GetPage<Purchase>();
            if (page != null)
            {
                _mainFrame.Content = page;
                return;
            }
            _mainFrame.NavigationService.Navigate(new Purchase());
        }

        private void RefreshScreen(string screen)
        {
            if (_mainFrame.Content.ToString() == ResourceTable.GetString(33944))
            {
                TaskStarter.Start(ActionDelegateFactory.Create(obj => ViewModelFactory.GetPurchaseViewModel().OnInitialise(), ResourceTable.GetString(34043)));
            }
            if (_mainFrame.Content.ToString() == ResourceTable.GetString(34011))
            {
                TaskStarter.Start(ActionDelegateFactory.Create(obj => ViewModelFactory.GetVoucherViewModel().loadAccounts(), ResourceTable.GetString(33591)));
            }
            if (_mainFrame.Content.ToString() == ResourceTable.GetString(33552))
            {
                SalesEntry salesEntry = (SalesEntry)_mainFrame.Content;
                salesEntry.Vm.RefreshInfoCustomer(true, true);
                if (screen == ResourceTable.GetString(33649))
                {
                    salesEntry.Vm.RefreshItemSearchColl();
                }
            }
        }

        private void OnMainFrameNavigating(object sender, NavigatingCancelEventArgs e)
        {
            if (_mainFrame.Content == null)
            {
                return;
            }
            if (_mainFrame.Content.ToString() == ResourceTable.GetString(33657))
            {
                PurchaseViewModel purchaseViewModel = ViewModelFactory.GetPurchaseViewModel();
                if (purchaseViewModel != null && purchaseViewModel.PurchaseInvoice != null && purchaseViewModel.PurchaseInvoice.Count() > 0)
                {
                    ViewModel.IsBusy = false;
                    if ((int)MessageBoxPresenter.Show(CancelButtonProvider.GetMessage(), AppTitleProvider.GetTitle(), (MessageBoxButton)ConstantProvider.DecodeInt(8), (MessageBoxImage)ConstantProvider.DecodeInt(60)) == ConstantProvider.DecodeInt(11))
                    {
                        e.Cancel = true;
                        return;
                    }
                    ViewModel.IsBusy = true;
                }
            }
            if (_mainFrame.Content.ToString() == ResourceTable.GetString(33620))
            {
                SalesEntry salesEntry = (SalesEntry)_mainFrame.Content;
                if (salesEntry != null && salesEntry.Vm != null && salesEntry.Vm.SalesInvoice != null && salesEntry.Vm.SalesInvoice.Count() > 0)
                {
                    ViewModel.IsBusy = false;
                    if ((int)MessageBoxPresenter.Show(CancelButtonProvider.GetMessage(), AppTitleProvider.GetTitle(), (MessageBoxButton)ConstantProvider.DecodeInt(8), (MessageBoxImage)ConstantProvider.DecodeInt(60)) == ConstantProvider.DecodeInt(11))
                    {
                        e.Cancel = true;
                        return;
                    }
                    ViewModel.IsBusy = true;
                }
            }
            if (_mainFrame.Content.ToString() == ResourceTable.GetString(33717))
            {
                VoucherViewModel voucherViewModel = ViewModelFactory.GetVoucherViewModel();
                if (voucherViewModel != null
                    && ((voucherViewModel.Adjustment != null && voucherViewModel.Adjustment.Count() > 0)
                        || (voucherViewModel.Voucher != null && voucherViewModel.Voucher.Count() > 0)))
                {
                    ViewModel.IsBusy = false;
                    if ((int)MessageBoxPresenter.Show(CancelButtonProvider.GetMessage(), AppTitleProvider.GetTitle(), (MessageBoxButton)ConstantProvider.DecodeInt(8), (MessageBoxImage)ConstantProvider.DecodeInt(60)) == ConstantProvider.DecodeInt(11))
                    {
                        e.Cancel = true;
                        return;
                    }
                    ViewModel.IsBusy = true;
                }
            }
            if (_mainFrame.Content.ToString() == ResourceTable.GetString(33681))
            {
                EstimationViewModel estimationViewModel = ViewModelFactory.GetEstimationViewModel();
                if (estimationViewModel != null && estimationViewModel.EstimationDetails != null && estimationViewModel.EstimationDetails.Count() > 0)
                {
                    ViewModel.IsBusy = false;
                    if ((int)MessageBoxPresenter.Show(CancelButtonProvider.GetMessage(), AppTitleProvider.GetTitle(), (MessageBoxButton)ConstantProvider.DecodeInt(8), (MessageBoxImage)ConstantProvider.DecodeInt(60)) == ConstantProvider.DecodeInt(11))
                    {
                        e.Cancel = true;
                        return;
                    }
                    ViewModel.IsBusy = true;
                }
            }
            if (_mainFrame.Content.ToString() == ResourceTable.GetString(33778))
            {
                WorkOrderViewModel workOrderViewModel = ViewModelFactory.GetWorkOrderViewModel();
                if (workOrderViewModel != null
                    && ((workOrderViewModel.StockLedgerSource != null && workOrderViewModel.StockLedgerSource.Count() > 0)
                        || (workOrderViewModel.StockLedgerTarget != null && workOrderViewModel.StockLedgerTarget.Count() > 0)))
                {
                    ViewModel.IsBusy = false;
                    if ((int)MessageBoxPresenter.Show(CancelButtonProvider.GetMessage(), AppTitleProvider.GetTitle(), (MessageBoxButton)ConstantProvider.DecodeInt(8), (MessageBoxImage)ConstantProvider.DecodeInt(60)) == ConstantProvider.DecodeInt(11))
                    {
                        e.Cancel = true;
                        return;
                    }
                    ViewModel.IsBusy = true;
                }
            }
            if (_mainFrame.Content.ToString() == ResourceTable.GetString(33312))
            {
                StockJournalViewModel stockJournalViewModel = ViewModelFactory.GetStockJournalViewModel();
                if (stockJournalViewModel != null
                    && ((stockJournalViewModel.StockLedgerSource != null && stockJournalViewModel.StockLedgerSource.Count() > 0)
                        || (stockJournalViewModel.StockLedgerTarget != null && stockJournalViewModel.StockLedgerTarget.Count() > 0)))
                {
                    ViewModel.IsBusy = false;
                    if ((int)MessageBoxPresenter.Show(CancelButtonProvider.GetMessage(), AppTitleProvider.GetTitle(), (MessageBoxButton)ConstantProvider.DecodeInt(8), (MessageBoxImage)ConstantProvider.DecodeInt(60)) == ConstantProvider.DecodeInt(11))
                    {
                        e.Cancel = true;
                        return;
                    }
                    ViewModel.IsBusy = true;
                }
            }
            if (_mainFrame.Content.ToString() == ResourceTable.GetString(33293))
            {
                StockVerificationViewModel stockVerificationViewModel = ViewModelFactory.GetStockVerificationViewModel();
                if (stockVerificationViewModel != null && stockVerificationViewModel.StockLedger != null && stockVerificationViewModel.StockLedger.Count() > 0)
                {
                    ViewModel.IsBusy = false;
                    if ((int)MessageBoxPresenter.Show(CancelButtonProvider.GetMessage(), AppTitleProvider.GetTitle(), (MessageBoxButton)ConstantProvider.DecodeInt(8), (MessageBoxImage)ConstantProvider.DecodeInt(60)) == ConstantProvider.DecodeInt(11))
                    {
                        e.Cancel = true;
                        return;
                    }
                    ViewModel.IsBusy = true;
                }
            }
        }

        private void CloseOpenWindows()
        {
            if (OwnedWindows.Count > 0)
            {
                foreach (Window window in OwnedWindows)
                {
                    window.Close();
                }
            }
        }

        private void InitializeServices()
        {
            if (ServiceConnectionManager.Instance.repositoryClient != null
                && (int)DatabaseTypeResolver.Resolve(InvPlusDbHelper.Instance) == ConstantProvider.DecodeInt(1))
            {
                AppStartup.Refresh();
            }
            if (ServiceConnectionManager.Instance.repositoryHost != null
                && (int)DatabaseTypeResolver.Resolve(InvPlusDbHelper.Instance) == ConstantProvider.DecodeInt(1))
            {
                AppStartup.Reload();
            }
            RepositoryServiceRouter.Instance.SmartClientServiceDoEvent += () =>
            {
                if (isLoaded)
                {
                    return;
                }
                try
                {
                    AppStartup.InitializeNetworkMenu();
                }
                catch (Exception ex)
                {
                    Log.Debug(ResourceTable.GetString(33448) + (ex?.ToString() ?? ""));
                }
            };
        }

        private void OnHomeClick(object sender, ItemClickEventArgs e)
        {
            NavigatetoHome();
        }

        [System.CodeDom.Compiler.GeneratedCodeAttribute("PresentationBuildTasks", "4.0.0.0")]
        public void InitializeComponent()
        {
            if (IsInitialized)
            {
                return;
            }
            IsInitialized = true;
            System.Uri resourceLocater = new System.Uri(ResourceTable.GetString(33401), System.UriKind.Relative);
            Application.LoadComponent(this, resourceLocater);
        }
    }
}
