using System;
using System.Text;
using System.Windows;
using System.Windows.Controls;
using System.Windows.Input;
using System.Windows.Media;
using DevExpress.Printing;
using Business.Data;
using InventoryPlus.Service;
using InventoryPlus.Library;
using DevExpress.Xpf.Grid;
using DevExpress.Xpf.Editors;
using DevExpress.XtraPrinting;
using System.Data;
using System.Linq;
using DevExpress.Xpf.Core;
using InventoryPlus.Views.Sales;
using NLog;
using NLog.Targets;
using NLog.Config;
using Page = System.Windows.Controls.Page;
using static Business.Data.Constants;


namespace InventoryPlus.Views
{
    /// <summary>
    /// Interaction logic for Purchase.xaml
    /// </summary>
    public partial class Purchase : Page, System.Windows.Markup.IComponentConnector, System.Windows.Markup.IStyleConnector
    {
        #region Private Members

        static NLog.Logger logger = LogManager.GetCurrentClassLogger();

        #endregion

        #region Event Handler

        private void cmbTrader_EditValueChanged(object sender, DevExpress.Xpf.Editors.EditValueChangedEventArgs e)
        {
            // Select default price information assigned to selected trader
            if ((this.Vm.SelectedPurchaseHeader != null) && this.Vm.TranderColl != null && this.Vm.PriceInformationsColl != null &&
                this.Vm.SelectedPurchaseHeader.TraderId > 0)
            {
                Vm.SelectedPurchaseHeader.PriceInformationId =
                    this.Vm.TranderColl.Where(s => s.HeadId == Vm.SelectedPurchaseHeader.TraderId).FirstOrDefault().PriceInformationId
                    ?? this.Vm.PriceInformationsColl.FirstOrDefault().PriceInformationId;
            }
        }

        private void ValidateAndAddItems()
        {
            if (Utility.Instance.IsRegistered == false)
            {
                // Check membership type
                MembershipType? membershipType = LicenseManager.GetMembershipType();
                if ((membershipType == MembershipType.Community))
                {
                    btnNew.Focus();
                    return;
                }
            }

            // Check trader
            if (this.Vm.SelectedPurchaseHeader.TraderId == 0)
            {
                cmbTrader.Focus();
                return;
            }

            if ((this.Vm.SelectedPurchaseHeader.InvoiceDate == null)
                || (string.IsNullOrEmpty(this.Vm.SelectedPurchaseHeader.InvoiceDate.ToString().Trim())))
            {
                txtInvNo.Focus();
                return;
            }

            if ((string.IsNullOrEmpty(this.txtInvNo.Text.Trim())))
            {
                txtInvNo.Focus();
                return;
            }
            bool? popUpResult = new Add_Purchase_Item_Units().ShowDialog();
            if (!(popUpResult == null || popUpResult == false))
            {
                if (this.Vm.PurchaseInvoice.Where(s => s.ExpDate.HasValue).Count() > 0)
                {
                    grdPurchase.Columns[ResourceTable.GetString(2657)].Visible = true;
                }
                grdPurchase.Columns[ResourceTable.GetString(2671)].Visible = true;
                grdPurchase.Columns[ResourceTable.GetString(2678)].Visible = true;
                this.Vm.CalculateTotalAmount();
            }
        }

        private void AddProductsBatchClick(object sender, RoutedEventArgs e)
        {
            ValidateAndAddItems();
        }

        private void EditBatchNumber(object sender, RoutedEventArgs e)
        {
            TextEdit textEdit = new TextEdit();
            textEdit.ShowBorder = false;
            textEdit.AcceptsReturn = true;
            textEdit.ValidateOnTextInput = false;
            textEdit.VerticalAlignment = System.Windows.VerticalAlignment.Stretch;
            textEdit.VerticalContentAlignment = System.Windows.VerticalAlignment.Top;
            textEdit.HorizontalAlignment = System.Windows.HorizontalAlignment.Stretch;
            textEdit.HorizontalScrollBarVisibility = ScrollBarVisibility.Auto;
            textEdit.Loaded += (s, evt) =>
            {
                textEdit.Focus();
            };

            if (grdPurchase.GetCellValue(grdPurchase.View.FocusedRowHandle, (GridColumn)grdPurchase.CurrentColumn) != null)
            {
                textEdit.EditValue = grdPurchase.GetCellValue(grdPurchase.View.FocusedRowHandle, (GridColumn)grdPurchase.CurrentColumn).ToString().Replace(",", Environment.NewLine);
            }

            ThemedWindow dlg = new ThemedWindow();

            dlg.Content = textEdit;
            dlg.Title = this.LabelBatchNumber;
            dlg.WindowStartupLocation = WindowStartupLocation.CenterScreen;
            dlg.ControlBoxButtonSet = ControlBoxButtons.Close;
            dlg.ResizeMode = System.Windows.ResizeMode.NoResize;
            dlg.Width = 300; dlg.Height = 100;
            dlg.MinWidth = dlg.Width; dlg.MinHeight = dlg.Height;

            var popUpResult = dlg.ShowDialog(MessageBoxButton.OKCancel);

            if (popUpResult == MessageBoxResult.OK)
            {
                grdPurchase.View.ShowEditor();
                if (!string.IsNullOrEmpty(textEdit.Text.Trim()))
                {
                    var newBatchNo = textEdit.Text.Replace(Environment.NewLine, ",");
                    newBatchNo = string.Join(",",
                        newBatchNo.Split(new char[] { ',' }).ToList().GroupBy(s => s).Select(s => s.FirstOrDefault()));
                    grdPurchase.View.ActiveEditor.EditValue = newBatchNo;

                    Purchase_invoice currentPurchaseInvoice = grdPurchase.GetFocusedRow() as Purchase_invoice;
                    if ((!string.IsNullOrEmpty(currentPurchaseInvoice.BatchNo))
                        && (currentPurchaseInvoice.BatchNo != ","))
                    {
                        ExpandBatchNumbers(currentPurchaseInvoice);
                        grdPurchase.View.CloseEditor();
                        btnNew.Focus();
                    }
                }
            }
        }

        #endregion

        #region Private Methods

        private void ApplyLayoutOptions()
        {
            UiHelper.UpdateLabelLayout(this);
        }

        [System.CodeDom.Compiler.GeneratedCodeAttribute("PresentationBuildTasks", "4.0.0.0")]
        public void InitializeComponent()
        {
            if (hasPendingChanges)
            {
                return;
            }
            hasPendingChanges = true;
            System.Uri resourceLocater = new System.Uri("/InventoryPlus;component/views/purchase.xaml", System.UriKind.Relative);
            System.Windows.Application.LoadComponent(this, resourceLocater);
        }

        [System.CodeDom.Compiler.GeneratedCodeAttribute("PresentationBuildTasks", "4.0.0.0")]
        internal System.Delegate _CreateDelegate(System.Type delegateType, string handler)
        {
            return System.Delegate.CreateDelegate(delegateType, this, handler);
        }

        [System.CodeDom.Compiler.GeneratedCodeAttribute("PresentationBuildTasks", "4.0.0.0")]
        [System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Never)]
        void System.Windows.Markup.IComponentConnector.Connect(int connectionId, object target)
        {
            switch (connectionId)
            {
                case 1:
                    this.btnNew = ((System.Windows.Controls.Button)(target));
                    ((System.Windows.Controls.Button)(target)).Click += new System.Windows.RoutedEventHandler(this.btnNew_Click);
                    break;
                case 2:
                    this.btnAddProductsbatch = ((System.Windows.Controls.Button)(target));
                    ((System.Windows.Controls.Button)(target)).Click += new System.Windows.RoutedEventHandler(this.AddProductsBatchClick);
                    break;
                case 3:
                    this.btnDelete = ((System.Windows.Controls.Button)(target));
                    this.btnDelete.Click += new System.Windows.RoutedEventHandler(this.btnDelete_Click);
                    break;
                case 4:
                    this.btnSave = ((System.Windows.Controls.Button)(target));
                    this.btnSave.Click += new System.Windows.RoutedEventHandler(this.btnSave_Click);
                    break;
                case 5:
                    this.btnDeletePurchase = ((System.Windows.Controls.Button)(target));
                    this.btnDeletePurchase.Click += new System.Windows.RoutedEventHandler(this.LoadPurchaseAsync);
                    break;
                case 6:
                    this.btnOptions = ((System.Windows.Controls.Button)(target));
                    this.btnOptions.Click += new System.Windows.RoutedEventHandler(this.OpenPurchaseOptions);
                    break;
                case 7:
                    this.btnRefresh = ((System.Windows.Controls.Button)(target));
                    this.btnRefresh.Click += new System.Windows.RoutedEventHandler(this.btnRefresh_Click);
                    break;
                case 8:
                    this.btnTransaction = ((System.Windows.Controls.Button)(target));
                    this.btnTransaction.Click += new System.Windows.RoutedEventHandler(this.OpenPurchaseTransaction);
                    break;
                case 9:
                    this.btnLoadPurchaseOrder = ((System.Windows.Controls.Button)(target));
                    this.btnLoadPurchaseOrder.Click += new System.Windows.RoutedEventHandler(this.OpenPurchaseOrderTransaction);
                    break;
                case 10:
                    this.btnImport = ((System.Windows.Controls.Button)(target));
                    this.btnImport.Click += new System.Windows.RoutedEventHandler(this.ImportPurchases);
                    break;
                case 11:
                    this.rbtnPurchase = ((System.Windows.Controls.RadioButton)(target));
                    this.rbtnPurchase.Checked += new System.Windows.RoutedEventHandler(this.OnPurchaseTypeChecked);
                    break;
                case 12:
                    this.rbtnPurchaseReturn = ((System.Windows.Controls.RadioButton)(target));
                    this.rbtnPurchaseReturn.Checked += new System.Windows.RoutedEventHandler(this.OnPurchaseTypeChecked);
                    break;
                case 13:
                    this.grdDetails = ((DevExpress.Xpf.LayoutControl.LayoutControl)(target));
                    break;
                case 14:
                    this.cmbTrader = ((InventoryPlus.Library.AutoCompleteLookup)(target));
                    break;
                case 15:
                    this.txtInvDate = ((DevExpress.Xpf.Editors.DateEdit)(target));
                    break;
                case 16:
                    this.txtInvNo = ((System.Windows.Controls.TextBox)(target));
                    this.txtInvNo.LostFocus += new System.Windows.RoutedEventHandler(this.RefreshInvoiceState);
                    this.txtInvNo.AddHandler(System.Windows.Controls.Validation.ErrorEvent, new System.EventHandler<System.Windows.Controls.ValidationErrorEventArgs>(this.UpdateValidationErrorCount));
                    break;
                case 17:
                    this.txtRefNo = ((System.Windows.Controls.TextBox)(target));
                    break;
                case 18:
                    this.lcPanelField = ((DevExpress.Xpf.LayoutControl.LayoutGroup)(target));
                    break;
                case 19:
                    this.lblFld1 = ((DevExpress.Xpf.LayoutControl.LayoutItem)(target));
                    break;
                case 20:
                    this.txtFld1 = ((System.Windows.Controls.ContentControl)(target));
                    break;
                case 21:
                    this.lblFld2 = ((DevExpress.Xpf.LayoutControl.LayoutItem)(target));
                    break;
                case 22:
                    this.txtFld2 = ((System.Windows.Controls.ContentControl)(target));
                    break;
                case 23:
                    this.lblFld3 = ((DevExpress.Xpf.LayoutControl.LayoutItem)(target));
                    break;
                case 24:
                    this.txtFld3 = ((System.Windows.Controls.ContentControl)(target));
                    break;
                case 25:
                    this.lblFld4 = ((DevExpress.Xpf.LayoutControl.LayoutItem)(target));
                    break;
                case 26:
                    this.txtFld4 = ((System.Windows.Controls.ContentControl)(target));
                    break;
                case 27:
                    this.lblFld5 = ((DevExpress.Xpf.LayoutControl.LayoutItem)(target));
                    break;
                case 28:
                    this.txtFld5 = ((System.Windows.Controls.ContentControl)(target));
                    break;
                case 29:
                    this.txtParticular = ((System.Windows.Controls.TextBox)(target));
                    break;
                case 30:
                    this.grdPurchase = ((DevExpress.Xpf.Grid.GridControl)(target));
                    break;
                case 34:
                    ((DevExpress.Xpf.Grid.TableView)(target)).CellValueChanged += new DevExpress.Xpf.Grid.CellValueChangedEventHandler(this.OnGridCellValueChanged);
                    ((DevExpress.Xpf.Grid.TableView)(target)).KeyDown += new System.Windows.Input.KeyEventHandler(this.HandleKeyDown);
                    break;
                case 35:
                    this.txtDiscountPer = ((DevExpress.Xpf.Editors.SpinEdit)(target));
                    break;
                case 36:
                    ((System.Windows.Controls.Button)(target)).Click += new System.Windows.RoutedEventHandler(this.ApplyDiscountPercentage);
                    break;
                case 37:
                    this.txtProfitPer = ((DevExpress.Xpf.Editors.SpinEdit)(target));
                    break;
                case 38:
                    this.chkTaxOnFreeQty = ((System.Windows.Controls.CheckBox)(target));
                    this.chkTaxOnFreeQty.Checked += new System.Windows.RoutedEventHandler(this.OnRecalculateClick);
                    break;
                case 39:
                    this.cmbPriceInformations = ((DevExpress.Xpf.Editors.ComboBoxEdit)(target));
                    this.cmbPriceInformations.EditValueChanged += new DevExpress.Xpf.Editors.EditValueChangedEventHandler(this.OnPurchaseOrderChanged);
                    break;
                case 40:
                    ((DevExpress.Xpf.Editors.SpinEdit)(target)).EditValueChanged += new DevExpress.Xpf.Editors.EditValueChangedEventHandler(this.OnAmountEditValueChanged);
                    break;
                case 41:
                    this.txtLessOthers = ((DevExpress.Xpf.Editors.SpinEdit)(target));
                    this.txtLessOthers.EditValueChanged += new DevExpress.Xpf.Editors.EditValueChangedEventHandler(this.OnAmountEditValueChanged);
                    break;
                case 42:
                    this.txtAddOthers = ((DevExpress.Xpf.Editors.SpinEdit)(target));
                    this.txtAddOthers.EditValueChanged += new DevExpress.Xpf.Editors.EditValueChangedEventHandler(this.OnAmountEditValueChanged);
                    break;
                case 43:
                    ((DevExpress.Xpf.Editors.SpinEdit)(target)).EditValueChanged += new DevExpress.Xpf.Editors.EditValueChangedEventHandler(this.OnAmountEditValueChanged);
                    break;
                case 44:
                    this.txtNetAmount = ((DevExpress.Xpf.Editors.SpinEdit)(target));
                    break;
                default:
                    this.hasPendingChanges = true;
                    break;
            }
        }

        [System.CodeDom.Compiler.GeneratedCodeAttribute("PresentationBuildTasks", "4.0.0.0")]
        [System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Never)]
        void System.Windows.Markup.IStyleConnector.Connect(int connectionId, object target)
        {
            switch (connectionId)
            {
                case 57:
                    ((System.Windows.Controls.Button)(target)).Click += new System.Windows.RoutedEventHandler(this.btnChangeExpDate_Click);
                    break;
                case 58:
                    ((DevExpress.Xpf.Editors.ButtonInfo)(target)).Click += new System.Windows.RoutedEventHandler(this.EditBatchNumber);
                    break;
                case 59:
                    ((System.Windows.Controls.Button)(target)).Click += new System.Windows.RoutedEventHandler(this.btnExtraDiscount_Click);
                    break;
            }
        }

        #endregion

    }
}
