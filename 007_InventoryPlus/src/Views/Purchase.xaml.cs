/*
 * Code-behind for a purchase-entry page. Its constructor gets a view model from a factory, makes
 * it the binding source and hooks the page's Loaded event. The handlers wire keyboard,
 * drag-and-drop, grid-view loading and inventory-change events to the page and can unhook them
 * again. Column visibility on the purchase grid is set from the view model's default settings and
 * tax list. The grid's current layout is written back through the view model's GridLayout record
 * whenever the grid view loads.
 */
using System;
using System.Globalization;
using System.IO;
using static InventoryPlus.Library.Utility;
using InventoryPlus.ViewModel;
using Business.Data;
using InventoryPlus.Library;
using System.Windows;
using System.Windows.Markup;
using System.Linq;
using DevExpress.Xpf.LayoutControl;
using DevExpress.Data;

namespace InventoryPlus.Views
{
    /// <summary>
    /// Interaction logic for Purchase.xaml
    /// </summary>
    public partial class Purchase : System.Windows.Controls.Page
    {
        public event LoadCompleted LoadCompletedEvent;

        /// <summary>
        /// Plain backing field; the property adds no checks or notification.
        /// </summary>
        private string labelBatchNumber;
        public string LabelBatchNumber
        {
            get
            {
                return labelBatchNumber;
            }
            set
            {
                labelBatchNumber = value;
            }
        }

        /// <summary>
        /// View model shared by the page's bindings and every handler below, so it must be set
        /// before any of them runs.
        /// </summary>
        private PurchaseViewModel viewModel;
        public PurchaseViewModel Vm
        {
            get { return viewModel; }
            set { viewModel = value; }
        }

        /// <summary>
        /// Named page elements that the handlers address directly, for example grdPurchase for
        /// columns, refresh and layout.
        /// </summary>
        internal System.Windows.Controls.Button btnNew;
        internal System.Windows.Controls.Button btnAddProductsbatch;
        internal System.Windows.Controls.Button btnDelete;
        internal System.Windows.Controls.Button btnSave;
        internal System.Windows.Controls.Button btnDeletePurchase;
        internal System.Windows.Controls.Button btnOptions;
        internal System.Windows.Controls.Button btnRefresh;
        internal System.Windows.Controls.Button btnTransaction;
        internal System.Windows.Controls.Button btnLoadPurchaseOrder;
        internal System.Windows.Controls.Button btnImport;
        internal System.Windows.Controls.RadioButton rbtnPurchase;
        internal System.Windows.Controls.RadioButton rbtnPurchaseReturn;
        internal DevExpress.Xpf.LayoutControl.LayoutControl grdDetails;
        internal InventoryPlus.Library.AutoCompleteLookup cmbTrader;
        internal DevExpress.Xpf.Editors.DateEdit txtInvDate;
        internal System.Windows.Controls.TextBox txtInvNo;
        internal System.Windows.Controls.TextBox txtRefNo;
        internal DevExpress.Xpf.LayoutControl.LayoutGroup lcPanelField;
        internal DevExpress.Xpf.LayoutControl.LayoutItem lblFld1;
        internal System.Windows.Controls.ContentControl txtFld1;
        internal DevExpress.Xpf.LayoutControl.LayoutItem lblFld2;
        internal System.Windows.Controls.ContentControl txtFld2;
        internal DevExpress.Xpf.LayoutControl.LayoutItem lblFld3;
        internal System.Windows.Controls.ContentControl txtFld3;
        internal DevExpress.Xpf.LayoutControl.LayoutItem lblFld4;
        internal System.Windows.Controls.ContentControl txtFld4;
        internal DevExpress.Xpf.LayoutControl.LayoutItem lblFld5;
        internal System.Windows.Controls.ContentControl txtFld5;
        internal System.Windows.Controls.TextBox txtParticular;
        internal DevExpress.Xpf.Grid.GridControl grdPurchase;
        internal DevExpress.Xpf.Editors.SpinEdit txtDiscountPer;
        internal DevExpress.Xpf.Editors.SpinEdit txtProfitPer;
        internal System.Windows.Controls.CheckBox chkTaxOnFreeQty;
        internal DevExpress.Xpf.Editors.ComboBoxEdit cmbPriceInformations;
        internal DevExpress.Xpf.Editors.SpinEdit txtLessOthers;
        internal DevExpress.Xpf.Editors.SpinEdit txtAddOthers;
        internal DevExpress.Xpf.Editors.SpinEdit txtNetAmount;

        public Purchase()
        {
            InitializeComponent();
            // WPF bindings format dates and numbers with en-US unless the element's Language is
            // set, so this makes dates and amounts follow the user's current culture.
            Language = XmlLanguage.GetLanguage(CultureInfo.CurrentCulture.IetfLanguageTag);
            Vm = ViewModelFactory.GetPurchaseViewModel();
            // Set after Vm is assigned, so bindings resolve against the factory-supplied view
            // model.
            DataContext = Vm;
            Loaded += new RoutedEventHandler(OnPageLoaded);
        }

        private void AttachEventHandlers()
        {
            PreviewKeyDown += PageKeyDown;
            Drop += new DragEventHandler(HandleDropAsync);
            DragOver += new DragEventHandler(HandleDragEvent);
            grdPurchase.View.Loaded += new RoutedEventHandler(LoadGridLayout);
            // ServiceFactory.Inventory is reached through a type name, so this static-side event
            // keeps a reference to the page until DetachEventHandlers removes it.
            InventoryPlus.Service.ServiceFactory.Inventory.OnAllItemsChanged += new EventHandler<InventoryPlus.Service.InventoryItemEventArgs>(HandleInventoryItemsChanged);
        }

        private void DetachEventHandlers()
        {
            PreviewKeyDown -= PageKeyDown;
            // Removing a newly built delegate still works, because delegates compare equal when
            // both target and method match.
            grdPurchase.View.Loaded -= new RoutedEventHandler(LoadGridLayout);
            DragOver -= new DragEventHandler(HandleDragEvent);
            Drop -= new DragEventHandler(HandleDropAsync);
            InventoryPlus.Service.ServiceFactory.Inventory.OnAllItemsChanged -= new EventHandler<InventoryPlus.Service.InventoryItemEventArgs>(HandleInventoryItemsChanged);
        }

        /// <summary>
        /// Columns are only ever shown by the settings checks, never hidden by them, so a false
        /// setting leaves the column as the markup defines it. Each tax block hides its columns and
        /// takes them out of the column chooser when no matching tax is marked IsShowInPurchase.
        /// </summary>
        private void UpdateGridColumns()
        {
            grdPurchase.Columns["IsProduct"].Visible = false;
            grdPurchase.Columns["ICategoryID"].Visible = false;
            grdPurchase.Columns["IIsAutoBarcode"].Visible = false;

            if (Vm.DefaultSettings.IsShowMRP == true)
                grdPurchase.Columns["MRPRate"].Visible = true;

            if (Vm.DefaultSettings.IsShowPurchaseRate)
            {
                grdPurchase.Columns["PurchaseRate"].Visible = true;
                grdPurchase.Columns["PurchaseRate"].ShowInColumnChooser = true;
            }

            if (Vm.DefaultSettings.IsShowDiscountPer)
            {
                grdPurchase.Columns["DiscountPer"].Visible = true;
                grdPurchase.Columns["DiscountPer"].ShowInColumnChooser = true;
            }

            if (Vm.TaxInformationsColl.Exists(s => s.TaxCategory == TaxCategory.VAT))
            {
                // The header comes from the enum name, so a VAT entry gives the header "VAT
                // [Per]". The Exists check above keeps FirstOrDefault from returning null here.
                grdPurchase.Columns["TaxPer"].Header = Vm.TaxInformationsColl.Where(s => s.TaxCategory == TaxCategory.VAT).FirstOrDefault().TaxCategory + " [Per]";
            }

            if (!Vm.TaxInformationsColl.Exists(s => s.TaxCategory == TaxCategory.ExciseDuty && s.IsShowInPurchase))
            {
                grdPurchase.Columns["GridExcisePer"].Visible = false;
                grdPurchase.Columns["GridExcisePer"].ShowInColumnChooser = false;
                grdPurchase.Columns["ExciseAmount"].Visible = false;
                grdPurchase.Columns["ExciseAmount"].ShowInColumnChooser = false;
            }

            if (!Vm.TaxInformationsColl.Exists(s => s.TaxCategory == TaxCategory.ATV && s.IsShowInPurchase))
            {
                grdPurchase.Columns["ATVAmount"].Visible = false;
                grdPurchase.Columns["ATVAmount"].ShowInColumnChooser = false;
                grdPurchase.Columns["ATVPer"].Visible = false;
                grdPurchase.Columns["ATVPer"].ShowInColumnChooser = false;
            }

            if (!Vm.TaxInformationsColl.Exists(s => s.TaxCategory == TaxCategory.GST && s.IsShowInPurchase))
            {
                // One GST check controls all three columns, CGST, SGST and IGST, together.
                grdPurchase.Columns["CGSTPer"].Visible = false;
                grdPurchase.Columns["CGSTPer"].ShowInColumnChooser = false;
                grdPurchase.Columns["SGSTPer"].Visible = false;
                grdPurchase.Columns["SGSTPer"].ShowInColumnChooser = false;
                grdPurchase.Columns["IGSTPer"].Visible = false;
                grdPurchase.Columns["IGSTPer"].ShowInColumnChooser = false;
            }

            // Runs last, after the defaults above are set on the columns.
            UiHelper.ApplyColumnSettings(grdPurchase);
        }

        /// <summary>
        /// Rebinds the view model's items first, then reloads the grid. Begin/EndDataUpdate batch
        /// the refresh so the grid redraws once.
        /// </summary>
        private void HandleInventoryItemsChanged(object sender, InventoryPlus.Service.InventoryItemEventArgs e)
        {
            Vm.RefreshItemBinding();
            if (grdPurchase != null)
            {
                grdPurchase.BeginDataUpdate();
                grdPurchase.RefreshData();
                grdPurchase.EndDataUpdate();
            }
        }

        /// <summary>
        /// Saves the grid's layout each time its view loads. If the view model has no layout
        /// record, it creates one with LayoutType 1 and then stores the serialized layout text in
        /// it.
        /// </summary>
        private void LoadGridLayout(object sender, RoutedEventArgs e)
        {
            Stream st = new MemoryStream();
            grdPurchase.SaveLayoutToStream(st);
            // SaveLayoutToStream leaves the position at the end, so the stream is rewound before
            // StreamToString reads it from the start.
            st.Seek(0, SeekOrigin.Begin);

            if (st != null)
            {
                if (Vm.GridLayout == null)
                {
                    Vm.GridLayout = new Layout_Info();
                    Vm.GridLayout.LayoutType = 1;
                }

                Vm.GridLayout.LayoutData = CommonMethod.StreamToString(st);

                InventoryPlus.Library.Utility.Instance.SaveLayout(Vm.GridLayout);
            }
        }

        /// <summary>
        /// Marking DragOver as handled stops the event from routing to any later handlers.
        /// </summary>
        private void HandleDragEvent(object sender, DragEventArgs e)
        {
            e.Handled = true;
        }
    }
}
