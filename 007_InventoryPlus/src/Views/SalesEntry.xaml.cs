/*
 * Code-behind for a sales entry page. The constructor makes a new SalesViewModel the page's
 * DataContext, starts asynchronous initialization and attaches control and service event handlers.
 * When the page loads, it wires further events and applies access rights. Access rights and the
 * license membership then decide which editing controls, columns and the bundle-offer search
 * remain usable. Assigning focusSearch moves keyboard focus to whichever search box matches the
 * current search-type button.
 */
using System;
using System.Windows;
using DevExpress.Xpf.Editors;
using DevExpress.Xpf.Grid;
using System.Collections.Generic;
using InventoryPlus.Views.Sales;
using InventoryPlus.ViewModel;
using static Business.Data.Constants;
using InventoryPlus.Library;
using InventoryPlus.Service;
using Dapper;
using Business.Data;
using System.Windows.Controls;
using InventoryPlus.Views.Reports;
using DevExpress.Xpf.PivotGrid.Internal;
using DevExpress.Xpf.Bars;
using System.Threading;
using FluentScheduler;
using DevExpress.Xpf.LayoutControl;
using DevExpress.Xpf.LayoutControl.Internal.LayoutFlowPanel;

namespace InventoryPlus.Views
{
    /// <summary>
    /// Interaction logic for SalesEntry.xaml
    /// </summary>
    public partial class SalesEntry : Page, IDisposable
    {
        public delegate void LoadCompleted();

        public event LoadCompleted LoadCompletedEvent;
        public bool IsPopupWindow = false;
        public bool InsertNewlineProduct = false;

        public bool SelectAltUnit = false;
        public bool EnableSellingPriceValidationRole = false; 
        public SalesEntry()
        {
            InitializeComponent();
            this.VMSales = new InventoryPlus.ViewModel.SalesViewModel();
            this.DataContext = this.VMSales;
            this.InitializeAsync();
            // Handlers are attached only after InitializeComponent, because they reference named
            // controls that exist only once the XAML is loaded.
            RegisterEvents();
        }
        /// <summary>
        /// Reads DataContext through the Dispatcher, so it can be used from non-UI threads. The
        /// cast throws if DataContext holds anything other than a SalesViewModel.
        /// </summary>
        public InventoryPlus.ViewModel.SalesViewModel Vm
        {
            get
            {
                return this.Dispatcher.Invoke<InventoryPlus.ViewModel.SalesViewModel>(() => { return (InventoryPlus.ViewModel.SalesViewModel)DataContext; });

            }
        }
        private InventoryPlus.ViewModel.SalesViewModel salesViewModel;
        /// <summary>
        /// Holds the same instance the constructor assigns to DataContext, so VMSales and Vm agree
        /// unless DataContext is replaced later.
        /// </summary>
        public InventoryPlus.ViewModel.SalesViewModel VMSales
        {
            get { return salesViewModel; }
            set { salesViewModel = value; }
        }
        /// <summary>
        /// Write-only: the assigned value is ignored, and any assignment moves focus. Item content
        /// focuses the item combo; BundleOffer content focuses the bundle-offer combo; any other
        /// content focuses the plain text search box.
        /// </summary>
        public bool focusSearch
        {
            set
            {
                if (!btnChangeSearchType.Content.EqualsEx(LMat.Item))
                {
                    if (btnChangeSearchType.Content.EqualsEx(LMat.BundleOffer))
                    {
                        txtBundleOfferSearchCombo.Focus();
                        txtBundleOfferSearchCombo.SelectAll();
                        return;
                    }
                    txtItemSearch.Focus(); txtItemSearch.SelectAll();
                }
                else
                {
                    txtItemSearchCombo.Focus();
                    txtItemSearchCombo.SelectAll();
                }
            }
        }
        private bool hasDisposed;
        private InventoryPlus.Views.Sales.BatchStock batchStock;
        private long pendingLayoutPosition;
        public void RegisterEvents()
        {
            // Detaching first makes this method repeatable: removing a handler that is not
            // attached does nothing, so calling RegisterEvents twice never subscribes a handler
            // twice.
            UnregisterEvents();
            this.Loaded += OnPageLoaded;
            // Subscribing to a service-wide event lets the service hold a reference to this page
            // until UnregisterEvents removes the handler.
            ServiceFactory.Inventory.OnAllItemsChanged += OnInventoryItemChanged;
            this.txtItemSearch.PreviewKeyDown += HandleSearchKeyDown;
            this.txtItemSearchCombo.EditValueChanged += OnItemSearchEditValueChanged;
            this.txtBundleOfferSearchCombo.EditValueChanged += OnBundleOfferSearchEditValueChanged;
            this.grdSales.View.Loaded += LoadGridLayoutFromFile;
            this.PreviewKeyDown += OnKeyDownAsync;
            this.Unloaded += OnNoOpClick;
        }
        public void UnregisterEvents()
        {
            this.Loaded -= OnPageLoaded;
            this.txtItemSearchCombo.EditValueChanged -= OnItemSearchEditValueChanged;
            this.txtItemSearch.PreviewKeyDown -= HandleSearchKeyDown;
            this.PreviewKeyDown -= OnKeyDownAsync;
            this.txtBundleOfferSearchCombo.EditValueChanged -= OnBundleOfferSearchEditValueChanged;
            this.Unloaded -= OnNoOpClick;
            // The grid or its view may already be gone during teardown, so the view's Loaded
            // handler is detached only when both exist.
            if (this.grdSales != null && this.grdSales.View != null)
                this.grdSales.View.Loaded -= LoadGridLayoutFromFile;
            ServiceFactory.Inventory.OnAllItemsChanged -= OnInventoryItemChanged;

        }
        /// <summary>
        /// As an async void handler, it catches all exceptions itself, logging them and showing an
        /// error instead of letting them reach the dispatcher.
        /// </summary>
        private async void OnPageLoaded(object sender, RoutedEventArgs e)
        {
            try
            {
                InitilizeEvent();
                SetupAccessRights();
            }

            catch (Exception ex)
            {
                Common.Logging.LogException(ex);
                // The message joins the exception prefix, the current time and the exception
                // message; the detail is the inner exception's message, or empty if there is none.
                LMes.LError(LMat.Exception + DateTime.Now + "\n" + ex.Message, ex.InnerException == null ? "" : ex.InnerException.Message);
            }
        }
        public void SetupAccessRights()
        {
            var principal = Thread.CurrentPrincipal as CustomPrincipal;
            Vm.accessRightAddNew = AccessControlService.Instance.IsGranted(AccessRights.SalesViewAccess);
            Vm.accessRightContributor = AccessControlService.Instance.IsGranted(AccessRights.SalesContributorUpdateAccess);
            if (Vm.accessRightAddNew)
            {
                this.EnableSellingPriceValidationRole = principal.IsRolePermitted(AccessRights.AllowEditSellingPriceInSalesWithoutRole.ToString());
                // Users with view access but no contributor access get a read-only screen. The
                // selling-price column stays focusable and tabbable only if their role permits
                // price edits.
                if (!Vm.accessRightContributor)
                {
                    SetEditingEnabled(false);
                    lgAVDiscountTotalAmt.Visibility = Visibility.Collapsed;
                    cmbLocations.IsReadOnly = true;
                    btnEditScreenLayout.IsEnabled = false;
                    btnResetScreenLayout.IsEnabled = false;
                    btnDeleteInvoice.Visibility = Visibility.Collapsed;

                    grdSales.Columns["SellingPrice"].AllowFocus = this.EnableSellingPriceValidationRole;
                    grdSales.Columns["SellingPrice"].TabStop = this.EnableSellingPriceValidationRole;
                    btnResetPermission.Visibility = Visibility.Visible;
                }
            }
            // Bundle offers are disabled only for registered installs whose membership is not
            // Premium; a missing membership counts as the enum's default. The handler is also
            // detached, so value changes trigger nothing. Unregistered installs keep the combo
            // enabled.
            if (Utility.Instance.IsRegistered && LicenseManager.GetMembershipType().GetValueOrDefault() != MembershipType.Premium)
            {
                txtBundleOfferSearchCombo.IsEnabled = false;
                this.mnuBUNDLEOFFER.IsVisible = false;
                this.mnuBUNDLEOFFER.IsEnabled = false;
                this.txtBundleOfferSearchCombo.EditValueChanged -= OnBundleOfferSearchEditValueChanged;
            }
            else
            {
                txtBundleOfferSearchCombo.IsEnabled = true;
            }
        }
    }
}
