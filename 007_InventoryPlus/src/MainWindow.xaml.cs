/*
 * Hosts the main ribbon window: the constructor gets the main view model from the factory, makes
 * it the data context, and hooks the window's key and load events. Ctrl+Alt letter shortcuts open
 * the purchase, sales, voucher, item, trader and customer screens. Each shortcut works only while
 * its ribbon menu item is enabled, so the shortcuts follow menu availability. After a dialog
 * shortcut, focus may be handed back to a sales entry page shown in the main frame.
 */
using System;
using System.ComponentModel;
using System.Threading.Tasks;
using System.IO;
using System.Windows;
using System.Windows.Controls;
using System.Windows.Documents;
using System.Windows.Input;
using System.Windows.Interop;
using DevExpress.Mvvm.UI;
using InventoryPlus.Reports;
using InventoryPlus.Services;
using InventoryPlus.ViewModel;
using InventoryPlus.Views;
using DevExpress.Xpf.Ribbon;
using System.Threading;
using System.Windows.Controls.Primitives;
using NLog;
using Timer = System.Timers.Timer;
using Business.Data;

namespace InventoryPlus
{
    /// <summary>
    /// Interaction logic for MainWindow.xaml
    /// </summary>
    public partial class MainWindow : DXRibbonWindow
    {
        private bool isLoaded;
        private ViewModel.MainViewModel viewModel;
        /// <summary>
        /// The new modifier hides the inherited IsInitialized property, so references to
        /// IsInitialized inside this class read this private field instead.
        /// </summary>
        private new bool IsInitialized;

        public ViewModel.MainViewModel ViewModel
        {
            get { return viewModel; }
            set { viewModel = value; }
        }
        #region Constructor
        public MainWindow()
        {
            
            InitializeComponent();
            // PreviewKeyDown tunnels, so the window sees shortcuts before the focused child
            // control does.
            this.PreviewKeyDown += new KeyEventHandler(OnMainKeyDown);
            this.Loaded += new RoutedEventHandler(OnWindowLoaded);
            // The view model is stored before it becomes the DataContext, so bindings resolve
            // against it from the start.
            ViewModel = ViewModelFactory.GetMainViewModel();
            this.DataContext = ViewModel;
        }


        private void OnMainKeyDown(object sender, KeyEventArgs e)
        {
            // F1 is checked on its own, so it works with any modifiers and the event is not marked
            // handled.
            if (e.Key == Key.F1)
            {
                ShowCurrentCompanyMessage();
            }
            // The bitwise tests only require that Control and Alt are among the pressed modifiers,
            // so Ctrl+Alt+Shift+S still opens the sales screen.
            if ((Keyboard.Modifiers & ModifierKeys.Control) == ModifierKeys.Control)
            {
                if (e.Key == Key.B && (Keyboard.Modifiers & ModifierKeys.Alt) == ModifierKeys.Alt)
                {
                    UiHelper.BeginBusyCheck();
                    if (this.mnuPurchase.IsEnabled)
                    {
                        LoadPurchaseScreen();
                    }
                }
                if ((Keyboard.Modifiers & ModifierKeys.Alt) == ModifierKeys.Alt && e.Key == Key.S)
                {
                    if (this.mnuSales.IsEnabled)
                    {
                        UiHelper.BeginBusyCheck();
                        LoadSalesScreen();
                    }
                }
                if ((Keyboard.Modifiers & ModifierKeys.Alt) == ModifierKeys.Alt && e.Key == Key.D)
                {
                    UiHelper.BeginBusyCheck();
                    if (this.mnuPayment.IsEnabled)
                        this._mainFrame.NavigationService.Navigate(new Views.Voucher());
                }
                if ((Keyboard.Modifiers & ModifierKeys.Alt) == ModifierKeys.Alt && e.Key == Key.I)
                {
                    if (this.mnuItemDetails.IsEnabled)
                    {
                        UiHelper.BeginBusyCheck();
                        OpenItemsDetail();
                        this.FocusSalesSearchField(e);
                    }
                }
                if ((Keyboard.Modifiers & ModifierKeys.Alt) == ModifierKeys.Alt && e.Key == Key.T)
                {
                    if (this.mnuTrader.IsEnabled)
                    {
                        UiHelper.BeginBusyCheck();
                        ShowTradersDialog();
                        this.FocusSalesSearchField(e);
                    }
                }
                if ((Keyboard.Modifiers & ModifierKeys.Alt) == ModifierKeys.Alt && e.Key == Key.O)
                {
                    if (this.mnuCustomer.IsEnabled)
                    {
                        UiHelper.BeginBusyCheck();
                        ShowCustomersDialog();
                        this.FocusSalesSearchField(e);
                    }


                }
            }
        }

        /// <summary>
        /// The search field is flagged only when the frame shows a sales entry page that does not
        /// already hold keyboard focus.
        /// </summary>
        private void FocusSalesSearchField(KeyEventArgs e)
        {
            var salesEntry = _mainFrame.Content as Views.SalesEntry;
            if (salesEntry == null || salesEntry.IsKeyboardFocusWithin)
                return;
            salesEntry.focusSearch = true;
            // Marking the key as handled stops it from tunnelling on to controls inside the
            // window.
            e.Handled = true;
        }

        #endregion


    }
}
