/*
 * Provides the code-behind for a themed window that edits one purchase line, held in
 * SelectedPurchaseInvoice, against the item in item and the purchase view model. The constructor
 * binds the window to the view model, and the Loaded handler adjusts the layout and binds the
 * location picker to the purchase line. Changes to the unit selector or the quantity spin edit go
 * through FillCmbUnitWise, which converts the entered quantity to a base quantity with the item's
 * unit-of-measure factors and writes unit, cost and base cost back to the line. Callers must set
 * SelectedPurchaseInvoice and item before these events fire.
 */
using System;
using System.Linq;
using System.Windows;
using System.Windows.Input;
using Business.Data;
using DevExpress.Xpf.Core;
using DevExpress.Xpf.Editors;
using DevExpress.Xpf.Grid;
using InventoryPlus.ViewModel;
using System.Windows.Controls;

namespace InventoryPlus.Views
{
    public partial class PurchaseItem : ThemedWindow
    {
        /// <summary>
        /// The purchase line that the editors read and write; the Loaded handler makes it the
        /// location picker's data context.
        /// </summary>
        public Purchase_invoice SelectedPurchaseInvoice;
        public PurchaseItem()
        {
            InitializeComponent();
            Vm = InventoryPlus.ViewModel.ViewModelFactory.GetPurchaseViewModel();
            DataContext = Vm;
            this.Loaded += PurchaseItem_Loaded;
        }

        /// <summary>
        /// The location row is collapsed to zero height when the picker has no items source, so no
        /// empty space is left in the layout.
        /// </summary>
        void PurchaseItem_Loaded(object sender, RoutedEventArgs e)
        {
            grdItemTransactions.Columns[nameof(Vm.ItemTransactions_Purchase.name)].ReadOnly = false;
            if (cmbLocations.ItemsSource != null)
            {
                lblLocations.Visibility = System.Windows.Visibility.Visible;
                cmbLocations.Visibility = System.Windows.Visibility.Visible;
            }
            else
            {
                lblLocations.Visibility = System.Windows.Visibility.Hidden;
                cmbLocations.Visibility = System.Windows.Visibility.Hidden;
                rowLocations.Height = new System.Windows.GridLength(0);
            }
            cmbLocations.DataContext = SelectedPurchaseInvoice;
        }

        /// <summary>
        /// Item whose base unit, cost and Item_uom conversions FillCmbUnitWise reads.
        /// </summary>
        private Business.Data.Items _item;
        public Business.Data.Items item { get { return _item; } set { _item = value; } }

        private InventoryPlus.ViewModel.PurchaseViewModel _vm;
        public InventoryPlus.ViewModel.PurchaseViewModel Vm { get { return _vm; } set { _vm = value; } }

        /// <summary>
        /// Escape closes the window before the base class handles the key.
        /// </summary>
        protected override void OnKeyDown(System.Windows.Input.KeyEventArgs e)
        {
            if (e.Key == Key.Escape) this.Close();
            base.OnKeyDown(e);
        }

        /// <summary>
        /// Unit changes are ignored until a purchase line is attached.
        /// </summary>
        void cmbUnit_EditValueChanged(object sender, DevExpress.Xpf.Editors.EditValueChangedEventArgs e)
        {
            if (SelectedPurchaseInvoice == null) return;
            FillCmbUnitWise();
        }

        /// <summary>
        /// When both unit selectors hold the same unit, no conversion is needed and the entered
        /// quantity becomes the base quantity unchanged; otherwise it is recomputed only for a spin
        /// edit tagged FillCmbUnit.
        /// </summary>
        void txtOriginalQty_EditValueChanged(object sender, DevExpress.Xpf.Editors.EditValueChangedEventArgs e)
        {
            if (cmbSellUnit.SelectedItemValue.ToLong() == cmbUnit.SelectedItemValue.ToLong())
            {
                SelectedPurchaseInvoice.baseqty = txtOriginalQty.EditValue.ToDecimal();
            }
            else if (Convert.ToString((sender as DevExpress.Xpf.Editors.SpinEdit).Tag) == "FillCmbUnit")
            {
                FillCmbUnitWise();
            }
        }

        /// <summary>
        /// Converts the entered quantity between the sell unit and the purchase unit and returns
        /// the line's base cost; the event handlers shown discard that return value. When neither
        /// branch matches, nothing is changed and the current base cost is returned.
        /// </summary>
        decimal FillCmbUnitWise()
        {
            long unit = cmbSellUnit.SelectedItemValue.ToLong();
            // Non-base sell unit that has an Item_uom row keyed by uom: quantity times factor
            // divided by conversion_factor, so 3 with factor 12 and conversion_factor 1 gives 36.
            if (unit > 0 && unit != item.baseuom && cmbUnit.SelectedItemValue.ToLong() != unit && item.Item_uom != null && item.Item_uom.Count() > 0 && item.Item_uom.Where(s => s.uom == unit).Count() > 0)
            {
                decimal? basecost = 0;
                var UOM = item.Item_uom.Where(s => s.uom == unit).FirstOrDefault();
                SelectedPurchaseInvoice.baseqty = ((txtOriginalQty.EditValue.ToDecimal() * UOM.factor).ToDecimal() / UOM.conversion_factor).ToDecimal();
                SelectedPurchaseInvoice.unit = unit;
                basecost = UOM.cost;
                // A zero UOM cost leaves the line's existing cost in place.
                if (basecost.ToDecimal() != decimal.Zero)
                {
                    SelectedPurchaseInvoice.cost = UOM.cost;
                }

                basecost = SelectedPurchaseInvoice.basecost;
                if (basecost.ToDecimal() != decimal.Zero)
                {
                    basecost = SelectedPurchaseInvoice.cost;
                    decimal? itemcost = item.cost;
                    // Base cost is replaced by cost divided by the old base cost only while the
                    // line cost still equals the item's cost.
                    if (basecost == itemcost)
                    {
                        SelectedPurchaseInvoice.basecost = SelectedPurchaseInvoice.cost.ToDecimal() / SelectedPurchaseInvoice.basecost.ToDecimal();
                    }
                }

                // Each label gets the localized name of the matching unit type, or blank text if
                // none matches.
                lblUOM.Content = Vm.UnitType.Where(s => s.type == cmbUnit.SelectedItemValue.ToLong()).Select(s => s.name_id.LanguageString()).DefaultIfEmpty("").FirstOrDefault();
                lblUOMSales.Content = Vm.UnitType.Where(s => s.type == UOM.uom).Select(s => s.name_id.LanguageString()).DefaultIfEmpty("").FirstOrDefault();

                return SelectedPurchaseInvoice.basecost.ToDecimal();
            }

            else
            {
                unit = cmbSellUnit.SelectedItemValue.ToLong();
                // Sell unit is the item's base unit: the conversion is reversed using the row
                // whose conversion_uom is that unit, so 24 with factor 12 and conversion_factor 1
                // gives 2, and the base cost is reset to the item's cost.
                if (unit > 0 && unit == item.baseuom && cmbUnit.SelectedItemValue.ToLong() != unit)
                {
                    if (item.Item_uom != null && item.Item_uom.Count() > 0 && item.Item_uom.Where(s => s.conversion_uom == unit).Count() > 0)
                    {
                        var UOM = item.Item_uom.Where(s => s.conversion_uom == unit).FirstOrDefault();
                        {
                            SelectedPurchaseInvoice.baseqty = ((txtOriginalQty.EditValue.ToDecimal() / UOM.factor).ToDecimal() * UOM.conversion_factor).ToDecimal();
                            SelectedPurchaseInvoice.unit = unit;
                            if (unit == item.baseuom)
                            {
                                SelectedPurchaseInvoice.basecost = item.cost;
                            }
                        }
                        lblUOM.Content = Vm.UnitType.Where(s => s.type == cmbUnit.SelectedItemValue.ToLong()).Select(s => s.name_id.LanguageString()).DefaultIfEmpty("").FirstOrDefault();
                        lblUOMSales.Content = Vm.UnitType.Where(s => s.type == cmbSellUnit.SelectedItemValue.ToLong()).Select(s => s.name_id.LanguageString()).DefaultIfEmpty("").FirstOrDefault();
                    }
                }
                return SelectedPurchaseInvoice.basecost.ToDecimal();
            }
        }

        /// <summary>
        /// The location is written to the purchase line only when a value is selected and IsForm
        /// returns true.
        /// </summary>
        private void cmbLocations_SelectionChanged(object sender, System.Windows.Controls.SelectionChangedEventArgs e)
        {
            if (cmbLocations.SelectedValue != null)
            {
                if (this.IsForm())
                {
                    SelectedPurchaseInvoice.location = cmbLocations.SelectedValue.ToLong();
                }
            }
        }

        /// <summary>
        /// Reloads the five special-field editors from the purchase line, then rebinds the
        /// purchase-detail custom fields of the Items table in the field panel.
        /// </summary>
        public void RefreshSplFields()
        {
            txtFld1.RefreshSplFieldsValue(SelectedPurchaseInvoice);
            txtFld2.RefreshSplFieldsValue(SelectedPurchaseInvoice);
            txtFld3.RefreshSplFieldsValue(SelectedPurchaseInvoice);
            txtFld4.RefreshSplFieldsValue(SelectedPurchaseInvoice);
            txtFld5.RefreshSplFieldsValue(SelectedPurchaseInvoice);
            InventoryPlus.Library.Utility.Instance.BindFieldControls(lcPanelField, Vm.CustomfieldPurchaseDetailsColl, TransactionType.Purchase.ToInt().ToString(), TableName.Items.ToString(), "true");
        }
    }
}
