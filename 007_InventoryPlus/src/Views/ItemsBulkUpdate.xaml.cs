/*
 * Changes many inventory items at once: the tax ledger, discount or selling price for an item
 * group, or deletion of items checked in a grid. One view model from ViewModelFactory serves as
 * the DataContext and receives every update. CommandButtonClick routes each action by the clicked
 * button's Tag string. Each action asks for confirmation, calls the view model, reports success,
 * sets RefreshScreen and closes the window. The delete grid is bound when its tab is first shown,
 * and the weight checkbox is shown or hidden as the price group changes.
 */
namespace InventoryPlus.Views
{
    using DevExpress.Xpf.Core;
    using DevExpress.Xpf.Editors;
    using DevExpress.Xpf.Grid;
    using System.Windows.Controls;
    using InventoryPlus.Library;
    using InventoryPlus.Service;
    using InventoryPlus.ViewModel;
    using System;
    using System.Collections.Generic;
    using System.Linq;
    using Business.Data;
    using System.Windows;

    using Constants = Business.Data.Constants;

    /// <summary>
    /// Interaction logic for ItemsBulkUpdate.xaml
    /// </summary>
    public partial class ItemsBulkUpdate : ThemedWindow
    {
        public ItemsBulkUpdate()
        {
            this.InitializeComponent();
            // Setup that depends on services, access rights and app settings runs in OnLoad, after
            // the window has loaded.
            this.Loaded += this.OnLoad;
            // The same instance backs the XAML bindings and the Vm property used by the button
            // handlers.
            this.DataContext = this.Vm = ViewModelFactory.GetItemDetailsViewModel();
        }

        private void OnLoad(object sender, RoutedEventArgs e)
        {
            // The delete tab can be used only by users granted the bulk delete right.
            this.tbItemDelete.IsEnabled = AccessControlService.Instance.IsGranted(Constants.AccessRights.ItemBulkDelete);
            // No tax group is preselected, so the tax update does nothing until the user picks
            // one.
            this.cmbSelectedGroup.SelectedIndex = -1;
            this.cmbSelectedTaxLedger.SelectedIndex = 0;
            this.lblDiscountAmt.Content = Utility.Instance.Country.Symbol;
            // The all-weights checkbox appears only if at least one group allows separate weight.
            // It also starts checked when the AutoSeparateWeight setting is exactly the string
            // "true".
            if (ServiceFactory.Inventory.GetItemsGroups(false).Count(s => s.AllowSeparateWeight) > 0)
            {
                this.chkUpdatePriceForAllWeight.Visibility = Visibility.Visible;
                if (Utility.Instance.GetAppSetting("AutoSeparateWeight") == "true")
                {
                    this.chkUpdatePriceForAllWeight.IsChecked = true;
                }
            }
        }

        public ItemDetailsViewModel Vm { get; private set; }

        /// <summary>
        /// Set to true only after an action completes, just before closing. It stays false if the
        /// user cancels or closes the window without acting.
        /// </summary>
        public bool RefreshScreen { get; set; }

        /// <summary>
        /// Tags handled are "3" for tax, "7" for discount, "11" for selling price and "19" for bulk
        /// delete; any other tag does nothing after the busy check. Each branch returns early when
        /// its group or selection is empty, or when the user answers No.
        /// </summary>
        private void CommandButtonClick(object sender, RoutedEventArgs e)
        {
            UiHelper.BeginBusyCheck();
            var button = sender as Button;
            if (string.Equals(button.Tag.ToString(), "3"))
            {
                if (this.cmbSelectedGroup.SelectedIndex == -1)
                {
                    return;
                }

                // Only an explicit No cancels the action; Yes is the default button.
                if ((int)MessageBox.Show(Application.Current.MainWindow, ResourceFactory.Instance.CommonReource.GetString("CONFIRMATION"), ResourceFactory.Instance.CommonReource.GetString("TEXT"), MessageBoxButton.YesNo, MessageBoxImage.Question, MessageBoxResult.Yes) == (int)MessageBoxResult.No)
                {
                    return;
                }

                long groupId = Convert.ToInt64(this.cmbSelectedGroup.SelectedValue);
                long taxLedgerId = Convert.ToInt64(this.cmbSelectedTaxLedger.SelectedValue);
                this.Vm.UpdateTax(groupId, taxLedgerId);
                MessageBox.Show(Application.Current.MainWindow, ResourceFactory.Instance.CommonReource.GetString("RECORD_UPDATE"), ResourceFactory.Instance.CommonReource.GetString("TEXT"), MessageBoxButton.OK, MessageBoxImage.Information);
                this.RefreshScreen = true;
                this.Close();
            }

            if (button.Tag.ToString() == "7")
            {
                if (this.cmbSelectedDiscountGroup.SelectedIndex == -1)
                {
                    return;
                }

                if ((int)MessageBox.Show(Application.Current.MainWindow, ResourceFactory.Instance.CommonReource.GetString("CONFIRMATION"), ResourceFactory.Instance.CommonReource.GetString("TEXT"), MessageBoxButton.YesNo, MessageBoxImage.Question, MessageBoxResult.Yes) == (int)MessageBoxResult.No)
                {
                    return;
                }

                long groupId = Convert.ToInt64(this.cmbSelectedDiscountGroup.SelectedValue);
                // Both values are sent. TextEdit_EditValueChanged zeroes one field when the other
                // becomes positive, so after editing usually only one is nonzero, for example 5
                // percent and an amount of 0.
                double discountPer = Convert.ToDouble(this.txtDiscountPer.Text);
                double discountAmt = Convert.ToDouble(this.txtDiscountAmt.EditValue);
                this.Vm.UpdateDiscount(groupId, discountPer, discountAmt);
                // Unlike the tax branch, this branch calls GetAllItems(true) after the update and
                // before reporting success.
                ServiceFactory.Inventory.GetAllItems(true);
                MessageBox.Show(Application.Current.MainWindow, ResourceFactory.Instance.CommonReource.GetString("RECORD_UPDATE"), ResourceFactory.Instance.CommonReource.GetString("TEXT"), MessageBoxButton.OK, MessageBoxImage.Information);
                this.RefreshScreen = true;
                this.Close();
            }

            if (button.Tag.ToString() == "11")
            {
                if (this.cmbSelectedGroupPrice.SelectedIndex == -1)
                {
                    return;
                }

                if ((int)MessageBox.Show(Application.Current.MainWindow, ResourceFactory.Instance.CommonReource.GetString("CONFIRMATION"), ResourceFactory.Instance.CommonReource.GetString("TEXT"), MessageBoxButton.YesNo, MessageBoxImage.Question, MessageBoxResult.Yes) == (int)MessageBoxResult.No)
                {
                    return;
                }

                long groupId = Convert.ToInt64(this.cmbSelectedGroupPrice.SelectedValue);
                decimal selingPrice = Convert.ToDecimal(this.txtSellingPrice.Text);
                // When checked, the weight-aware update is used instead of the plain one.
                // Selecting a group without separate weight after load unchecks the box, so such a
                // group takes the plain path.
                if (this.chkUpdatePriceForAllWeight.IsChecked == true)
                {
                    this.Vm.UpdateSellingPriceForWeight(groupId, selingPrice);
                }
                else
                {
                    this.Vm.UpdateSellingPrice(groupId, selingPrice);
                }

                ServiceFactory.Inventory.GetAllItems(true);
                MessageBox.Show(Application.Current.MainWindow, ResourceFactory.Instance.CommonReource.GetString("RECORD_UPDATE"), ResourceFactory.Instance.CommonReource.GetString("TEXT"), MessageBoxButton.OK, MessageBoxImage.Information);
                this.RefreshScreen = true;
                this.Close();
            }

            if (button.Tag.ToString() == "19")
            {
                // Only an ObservableCollection<Items> source is accepted. A null source, a source
                // of another type, or a collection with no checked row ends the action.
                var colItemData = this.grdItemsForDelete.ItemsSource as System.Collections.ObjectModel.ObservableCollection<Items>;
                if (colItemData == null || colItemData.Count(s => s.IsSelected) == 0)
                {
                    return;
                }

                if ((int)MessageBox.Show(Application.Current.MainWindow, ResourceFactory.Instance.CommonReource.GetString("DELETE"), ResourceFactory.Instance.CommonReource.GetString("TEXT"), MessageBoxButton.YesNo, MessageBoxImage.Question, MessageBoxResult.Yes) == (int)MessageBoxResult.No)
                {
                    return;
                }

                // The IDs are sent as one comma-separated string; for example, selected IDs 4, 9
                // and 12 become "4,9,12".
                List<long> lstSelectItemIds = colItemData.Where(s => s.IsSelected).Select(s => s.ID).ToList();
                Vm.BulkItemDelete(string.Join(",", lstSelectItemIds));
                MessageBox.Show(Application.Current.MainWindow, ResourceFactory.Instance.CommonReource.GetString("RECORD_UPDATE"), ResourceFactory.Instance.CommonReource.GetString("TEXT"), MessageBoxButton.OK, MessageBoxImage.Information);
                this.RefreshScreen = true;
                ServiceFactory.Inventory.GetAllItems(true);
                // The grid is rebound to the search collection after the delete and before the
                // window closes.
                this.grdItemsForDelete.ItemsSource = Utility.Instance.ItemSearchColl;
                this.Close();
            }
        }

        private void CommandButtonCancel(object sender, RoutedEventArgs e)
        {
            this.Close();
        }

        /// <summary>
        /// Keeps the percent and amount discounts mutually exclusive: a positive value in one sets
        /// the other to 0. For example, typing 10 in percent sets the amount to 0. The zeroed field
        /// raises this handler again with 0, which is not positive, so nothing further changes.
        /// </summary>
        private void TextEdit_EditValueChanged(object sender, EditValueChangedEventArgs e)
        {
            if (sender is TextEdit txtDisPer && string.Equals(txtDisPer.Name, "txtDiscountPer"))
            {
                // A null new value converts to 0 and clears nothing.
                var discountPer = Convert.ToDecimal(e.NewValue);
                if (discountPer > 0m)
                {
                    txtDiscountAmt.EditValue = decimal.Zero;
                }
            }

            if (sender is TextEdit txtDisAmt && string.Equals(txtDisAmt.Name, "txtDiscountAmt"))
            {
                if (Convert.ToDecimal(e.NewValue) > 0)
                {
                    txtDiscountPer.EditValue = decimal.Zero;
                }
            }
        }

        /// <summary>
        /// Checks only the rows currently visible in the grid, so rows hidden by a filter keep
        /// their state. This handler never unchecks a row.
        /// </summary>
        private void SelectAll(object sender, RoutedEventArgs e)
        {
            for (int i = 0; i < this.grdItemsForDelete.VisibleRowCount; i++)
            {
                // Visible indexes are mapped to row handles because GetRow takes a row handle.
                var item = this.grdItemsForDelete.GetRow(this.grdItemsForDelete.GetRowHandleByVisibleIndex(i)) as Items;
                bool isChecked = true;
                item.IsSelected = isChecked;
            }
        }

        private void TabItemChanged(object sender, SelectionChangedEventArgs e)
        {
            // Index 1 is the tab holding the delete grid. The grid is bound only on the first
            // visit; later visits keep the existing source.
            if (this.tbItems.SelectedIndex == 1)
            {
                if (this.grdItemsForDelete.ItemsSource == null)
                {
                    UiHelper.BeginBusyCheck();
                    this.grdItemsForDelete.ItemsSource = Utility.Instance.ItemSearchColl;
                }
            }
        }

        private void cmbSelectedGroupPrice_SelectionChanged(object sender, SelectionChangedEventArgs e)
        {
            // Selection changes raised before the window has loaded are ignored, and OnLoad sets
            // the initial checkbox state instead.
            if (!this.IsLoaded)
            {
                return;
            }

            // Counts groups that both allow separate weight and match the selected ID, so with
            // unique group IDs the result is 0 or 1.
            int rowCount = (from s in ServiceFactory.Inventory.GetItemsGroups(false) where s.AllowSeparateWeight == true && s.ID == Convert.ToInt64(this.cmbSelectedGroupPrice.SelectedValue) select s).Count();
            if (rowCount > 0)
            {
                this.chkUpdatePriceForAllWeight.Visibility = Visibility.Visible;
            }
            else
            {
                this.chkUpdatePriceForAllWeight.Visibility = Visibility.Collapsed;
                // Hiding the box also unchecks it, so a hidden box cannot route the price to the
                // weight update.
                this.chkUpdatePriceForAllWeight.IsChecked = false;
            }

            // This runs after the visibility check, so with AutoSeparateWeight set the box is
            // checked again, but only for a group that allows separate weights.
            if (rowCount > 0 && Utility.Instance.GetAppSetting("AutoSeparateWeight") == "true")
            {
                this.chkUpdatePriceForAllWeight.IsChecked = true;
            }

            // Prefills the price box with the group's stored selling price, or 0 when the group
            // has none.
            this.txtSellingPrice.EditValue = ServiceFactory.Inventory.GetItemsGroupById(Convert.ToInt64(this.cmbSelectedGroupPrice.SelectedValue)).SellingPrice ?? Convert.ToDecimal(0.0);
        }
    }
}
