/*
 * Edits one sales ledger line in a themed window, binding price, location, broker, discount,
 * custom-field and optional service controls to the Sales_Ledger in salesLedger and the
 * SalesViewModel in Vm. The caller must set both before the window loads, because the Loaded
 * handler reads them. The discount amount and discount percentage boxes feed each other: editing
 * one recomputes the other against a base picked by the discount-type combo. Each handler disables
 * the opposite box while writing, so that box's handler skips the change. After a discount or
 * selling-rate change, the view model recalculates the line amount and then the document total.
 */
using DevExpress.Xpf.LayoutControl;
using InventoryPlus.GeneralSettings;
using InventoryPlus.Library;
using InventoryPlus.ViewModel;
using System;
using System.Collections.Generic;
using System.Linq;
using System.Windows;
using System.Windows.Controls;
using System.Windows.Data;
using System.Windows.Documents;
using System.Windows.Input;
using InventoryPlus.Service;
using Business.Data;
using DevExpress.Xpf.Editors.Settings;
using DevExpress.Xpf.Grid;
using DevExpress.Xpf.Editors;
using DevExpress.Xpf.Grid.LookUp;

namespace InventoryPlus.Views.Sales
{
    /// <summary>
    /// Interaction logic for SalesItem.xaml
    /// </summary>
    public partial class SalesItem : DevExpress.Xpf.Core.ThemedWindow
    {
        /// <summary>
        /// Backing field for Vm. The Loaded handler reads Vm's collections without a null check, so
        /// it must be assigned first.
        /// </summary>
        InventoryPlus.ViewModel.SalesViewModel viewModel;
        /// <summary>
        /// The line being edited, assigned by the caller. The Loaded handler reads Location_id and
        /// Item_id from it directly, while the discount methods return early when it is null.
        /// </summary>
        public Sales_Ledger salesLedger;
        public List<Item_uom> itemUoms;
        /// <summary>
        /// Filled only in the service branch of the Loaded handler; otherwise it stays null.
        /// </summary>
        List<ChoiceList> priority;
        public SalesItem()
        {
            InitializeComponent();
            // Setup runs on Loaded rather than in the constructor, so the public fields assigned
            // after construction are already in place.
            Loaded += new RoutedEventHandler(SalesItem_Loaded);

        }

        public InventoryPlus.ViewModel.SalesViewModel Vm
        {
            get { return viewModel; }
            set { viewModel = value; }
        }

        void SalesItem_Loaded(object sender, RoutedEventArgs e)
        {
            Focusable = true;
            PreviewKeyDown += new KeyEventHandler(CalculatorView_PreviewKeyDown);
            // Disabling the box makes txtDiscountPercentage_EditValueChanged skip this reset to 0.
            // The reset therefore neither overwrites salesLedger.DiscountPercentage nor recomputes
            // the discount amount.
            txtDiscountPercentage.IsEnabled = false;
            txtDiscountPercentage.EditValue = 0;
            txtDiscountPercentage.IsEnabled = true;
            /// Binding Custom Field for Material
            UpdateMaterialCustomFields();
            cmbPriceInformations.DataContext = salesLedger;
            cmbPriceInformations.ItemsSource = Vm.PriceInformationsColl;
            // With a configured default discount type, the second combo entry is removed. Any
            // later entries shift down one index, which matters because the discount methods
            // branch on SelectedIndex 0 and 1.
            if (!StringHelper.IsNullOrWhitespace(PropertySettings.Instance.DefaultDiscountType))
            {
                cmbDiscountType.Items.RemoveAt(1);
            }

            /// Binding Special Fields for Item
            if (Convert.ToInt32(Library.Utility.Instance.GetSystemParameterValue(1)) == 8)
            {

                gpsplFieldsLine1.Visibility = System.Windows.Visibility.Visible;
                gpsplFieldsLine2.Visibility = System.Windows.Visibility.Visible;
                lblsplFld1.Visibility = System.Windows.Visibility.Visible;
                lblsplFld1.Label = "PRODUCT TYPE";
                lblsplFld2.Visibility = System.Windows.Visibility.Visible;
                lblsplFld2.Label = "REFERENCE CODE";
                lblsplFld3.Visibility = System.Windows.Visibility.Visible;
                lblsplFld3.Label = "RATE";
                lblsplFld4.Visibility = System.Windows.Visibility.Visible;
                lblsplFld4.Label = "SHELF LIFE";
                txtsplFld1.Visibility = System.Windows.Visibility.Visible;
                txtsplFld2.Visibility = System.Windows.Visibility.Visible;
                txtsplFld3.Visibility = System.Windows.Visibility.Visible;
                txtsplFld4.Visibility = System.Windows.Visibility.Visible;
                txtsplFld1.MaskType = MaskType.Numeric;
                txtsplFld1.Mask = "n3";
                txtsplFld2.MaskType = MaskType.Numeric;
                txtsplFld2.Mask = "n3";
                txtsplFld3.MaskType = MaskType.Numeric;
                txtsplFld3.Mask = "n3";
                txtsplFld4.MaskType = MaskType.DateTime;
            }

            // The location is shown from the ledger but locked, so it cannot be changed here.
            cmbLocations.ItemsSource = Vm.LocationsColl;
            cmbLocations.SelectedValue = salesLedger.Location_id;
            cmbLocations.IsEnabled = false;
            cmbBrokerage.ItemsSource = Vm.BrokerColl;
            cmbBrokerage.EditValue = salesLedger.Broker_id;
            grpBrokerage.Label = Vm.Brokerage_Label;

            var item = ServiceFactory.Inventory.GetItemsGroupById(Convert.ToInt32(salesLedger.Item_id));
            // Both guards below return early, leaving the service group as the XAML defines it
            // unless the module is on, the item type is 8 and the group field reads SERVICE.
            if (!PropertySettings.Instance.EnableServiceCalendarModule || item.Item_Type != 8)
                return;

            // The field is upper-cased before the comparison, so "service" also matches; a null
            // field returns.
            if (!StringHelper.Equals(item.ItemGroupFields7 == null ? null : item.ItemGroupFields7.ToUpper(), "SERVICE"))
                return;

            grpService.Visibility = System.Windows.Visibility.Visible;
            // Priority choices carry the ids 1, 4, 7 and 8; the ids are not consecutive.
            priority = new List<ChoiceList>();
            priority.Add(new ChoiceList { ChoiceId = 1, ChoiceItem = "Lowest" });
            priority.Add(new ChoiceList { ChoiceId = 4, ChoiceItem = "Medium" });
            priority.Add(new ChoiceList { ChoiceId = 7, ChoiceItem = "High" });
            priority.Add(new ChoiceList { ChoiceId = 8, ChoiceItem = "Critical" });
            cmbPriority.ItemsSource = priority;
            // An empty interval falls back to 3 months and is written back onto the fetched item.
            // AddMonths clamps the day, so Jan 31 plus 1 month gives the last day of February.
            if (StringHelper.Equals(item.ServiceInterval, ""))
                item.ServiceInterval = "3";
            salesLedger.Service_Schedule.ServiceDueDt = DateTime.Now.AddMonths(Convert.ToInt32(item.ServiceInterval));
            // Only the first id of the comma-separated list is kept, e.g. "5,9" gives "5".
            salesLedger.Service_Schedule.Service_Completed_id = item.Service_Required_id == null ? null : item.Service_Required_id.Split(',').FirstOrDefault();
            // Each comma-separated category becomes a string item. If nothing is selected after
            // binding, the first entry is chosen.
            cmbServiceType.ItemsSource = item.Service_Category_id == null ? null : item.Service_Category_id.Split(',');
            if (cmbServiceType.SelectedIndex == -1)
                cmbServiceType.SelectedIndex = 0;
        }

        /// <summary>
        /// Attached as PreviewKeyDown on the window, it sees Escape before the focused editor does.
        /// </summary>
        void CalculatorView_PreviewKeyDown(object sender, KeyEventArgs e)
        {
            if (e.Key == Key.Escape)
            {
                Close();
            }
        }
       /// <summary>
       /// this section for binding CustomField(s) both Item
       /// </summary>
        void UpdateMaterialCustomFields()
        {
            // The five field boxes resolve their XAML bindings against the ledger line. The panel
            // is then passed to BindFieldControls with the sales-detail custom fields and the
            // "txt", "lbl" and "pnl" prefixes.
            txtFld1.DataContext = salesLedger;
            txtFld2.DataContext = salesLedger;
            txtFld3.DataContext = salesLedger;
            txtFld4.DataContext = salesLedger;
            txtFld5.DataContext = salesLedger;
            Library.Utility.Instance.BindFieldControls(lcPanelField, Vm.CustomfieldSalesDetailsColl, "txt", "lbl", "pnl");
        }

        void txtSellingRate_EditValueChanged(object sender, DevExpress.Xpf.Editors.EditValueChangedEventArgs e)
        {
            // Null on either side, as during initial binding, is ignored. Trimmed old and new
            // values must differ for any recalculation to happen.
            if (e.OldValue == null || e.NewValue == null) return;
            if (!StringHelper.Equals(StringHelper.Trim(e.OldValue), StringHelper.Trim(e.NewValue)))
            {
                // Only new transactions recompute. The rate is refreshed first, then the line
                // amount, then the total, because the total depends on the line amount.
                if (ViewHelper.IsTransactionNew(salesLedger))
                {
                    Vm.RefreshSellingRate(salesLedger, salesLedger.Items);
                    Vm.CalculateItemAmount(salesLedger);
                    Vm.CalcualteTotalAmount();
                }
            }
        }

        /// <summary>
        /// below 3 event for calculate discount amount,Discount Percent,Discount type
        /// </summary>
        #region
        void RefreshDiscountAmounts()
        {
            Sales_Ledger saleEntity = salesLedger;

            if (saleEntity == null)
                return;

            // Disabled while EditValue is written below, so txtDiscountPercentage_EditValueChanged
            // does not call RefreshDiscountAmount back and start a loop.
            txtDiscountPercentage.IsEnabled = false;
            if (cmbDiscountType.SelectedIndex == 0)
            {
                if (txtDiscountAmount.Value != 0 && saleEntity.TotalCalculatedDiscAmt != 0)
                {
                    // For "On Net Amount" the percentage is amount / TotalCalculatedDiscAmt * 100,
                    // rounded to DefaultRoundingPoint places. For example, 25 on a base of 200
                    // with 2 places gives 12.50. A zero base leaves the percentage as it is.
                    saleEntity.DiscountPercentage = Math.Round(
                        (txtDiscountAmount.Value /
                        saleEntity.TotalCalculatedDiscAmt) *
                        ((decimal)100), StringHelper.ToInteger(DBMatConnection.DefaultRoundingPoint));
                    txtDiscountPercentage.EditValue = saleEntity.DiscountPercentage;
                }
            }
            else
            {
                if (cmbDiscountType.SelectedIndex == 1)
                {
                    if (txtDiscountAmount.Value != 0 && (saleEntity.TotalSales ?? 0) != 0)
                    {
                        // For "On Sales Amount" the base is TotalSales, and a null total counts as
                        // 0, so a null or zero TotalSales likewise leaves the percentage as it is.
                        saleEntity.DiscountPercentage = Math.Round(
                            (txtDiscountAmount.Value /
                            (saleEntity.TotalSales ?? 0)) *
                            ((decimal)100), StringHelper.ToInteger(DBMatConnection.DefaultRoundingPoint));
                        txtDiscountPercentage.EditValue = saleEntity.DiscountPercentage;
                    }
                }
            }

            // A zero amount clears the percentage whatever the discount type, including combo
            // indexes other than 0 and 1.
            if (txtDiscountAmount.Value == 0)
            {
                saleEntity.DiscountPercentage = 0;
                txtDiscountPercentage.EditValue = 0;
            }
            txtDiscountPercentage.IsEnabled = true;
            // The typed amount is stored unrounded, and then the line amount is recalculated from
            // it.
            saleEntity.CalculatedDiscAmt = txtDiscountAmount.Value;
            Vm.CalculateItemAmount(saleEntity);
        }

        /// <summary>
        /// The inverse of RefreshDiscountAmounts: it derives the amount from the percentage. For
        /// example, 12.5 percent of a 200 base with 2 places gives 25.00.
        /// </summary>
        void RefreshDiscountAmount()
        {

            Sales_Ledger saleEntity = salesLedger;

            if (saleEntity == null)
                return;

            // Disabled so txtDiscountAmount_EditValueChanged ignores any change that arrives while
            // the amount is being set.
            txtDiscountAmount.IsEnabled = false;
            if (cmbDiscountType.SelectedIndex == 0)
            {
                if (txtDiscountPercentage.Value != 0)
                    saleEntity.CalculatedDiscAmt = Math.Round(
                        (txtDiscountPercentage.Value * saleEntity.TotalCalculatedDiscAmt) /
                        ((decimal)100), StringHelper.ToInteger(DBMatConnection.DefaultRoundingPoint));
            }
            else
            {
                if (cmbDiscountType.SelectedIndex == 1)
                {
                    if (txtDiscountPercentage.Value != 0)
                    {
                        saleEntity.CalculatedDiscAmt = Math.Round(
                            (txtDiscountPercentage.Value * (saleEntity.TotalSales ?? 0)) /
                            ((decimal)100), StringHelper.ToInteger(DBMatConnection.DefaultRoundingPoint));
                    }
                }
            }
            // A zero percentage forces the amount to 0 for every discount type.
            if (txtDiscountPercentage.Value == 0)
            {
                saleEntity.CalculatedDiscAmt = 0;
            }
            txtDiscountAmount.IsEnabled = true;
            Vm.CalculateItemAmount(saleEntity);
        }

        private void txtDiscountAmount_EditValueChanged(object sender, DevExpress.Xpf.Editors.EditValueChangedEventArgs e)
        {
            // The IsEnabled check tells a user edit apart from a write made while
            // RefreshDiscountAmount has the box disabled.
            if (txtDiscountAmount.IsEnabled)
            {
                RefreshDiscountAmounts();
                Vm.CalcualteTotalAmount();
            }
        }
        #endregion


        void txtDiscountPercentage_EditValueChanged(object sender, DevExpress.Xpf.Editors.EditValueChangedEventArgs e)
        {
            if (txtDiscountPercentage.IsEnabled)
            {
                // The percentage is copied to the ledger first, so RefreshDiscountAmount and the
                // view model see the new value.
                salesLedger.DiscountPercentage = txtDiscountPercentage.Value;
                RefreshDiscountAmount();
                Vm.CalcualteTotalAmount();
            }
        }

        private void cmbDiscountType_SelectionChanged(object sender, SelectionChangedEventArgs e)
        {
           // Switching type recomputes the percentage from the current amount against the new
           // base. For example, an amount of 25 on TotalSales 500 gives 5.00.
           RefreshDiscountAmounts();
        }

        void LastPriceInformation_EditValueChanged(object sender, DevExpress.Xpf.Editors.EditValueChangedEventArgs e)
        {
            var textEdit = sender as TextEdit;
            // Change events raised while the window is still initializing are ignored.
            if (!IsLoaded)
                return;
            if (textEdit == null)
                return;

            if (StringHelper.Equals(StringHelper.Trim(textEdit.Name), "txtsplFld1") && Convert.ToInt32(Library.Utility.Instance.GetSystemParameterValue(1)) == 8)
            {
                var material = salesLedger;
                // Numeric rate values are rounded to whole numbers by Convert.ToInt64 (half to
                // even) before subtracting. For example, 12.6 and 10.2 give 13 − 10, stored as the
                // string "3".
                material.ProfitPercentage = (Convert.ToInt64(material.SellingRate) - Convert.ToInt64(material.UnitPrice)).ToString();
            }

            // The same difference is recomputed when the second special field changes, again only
            // when system parameter 1 is 8.
            if (StringHelper.Equals(StringHelper.Trim(textEdit.Name), "txtsplFld2") && Convert.ToInt32(Library.Utility.Instance.GetSystemParameterValue(1)) == 8)
            {
                var material = salesLedger;
                material.ProfitPercentage = (Convert.ToInt64(material.SellingRate) - Convert.ToInt64(material.UnitPrice)).ToString();
            }
        }
    }
}
