/*
 * Code-behind for a WPF page that lists inventory items in a grid and edits the view model's
 * SelectedItem in a bound form. On load, it runs the view model's page load on a worker thread. It
 * then wires keys, enables buttons by access right, sets the grid's sort and count summary, and
 * queues field setup at background priority before starting a blank item. Save, delete and refresh
 * go through the view model, refresh the grid's data source and usually reset the form with
 * NewItem. Grid selection, keyboard shortcuts and the search dialog all work by replacing
 * Vm.SelectedItem, which the form and tab panels read.
 */
using DevExpress.Xpf.Core;
using DevExpress.Xpf.Editors;
using InventoryPlus.Library;
using NLog;
using System;
using System.Globalization;
using System.Linq;
using System.Text.RegularExpressions;
using System.Threading.Tasks;
using System.Windows;
using System.Windows.Controls;
using System.Windows.Input;
using System.Windows.Markup;
using System.Windows.Threading;
using InventoryPlus.Service;
using Business.Data;
using static Business.Data.Constants;
using InventoryPlus.ViewModel;
using InventoryPlus.Views.CustomControl;
using DevExpress.Xpf.Grid;

namespace InventoryPlus.Views
{
   
    public partial class ItemsDetail : Page
    {
        /// <summary>
        /// One NLog logger shared by every instance of this page.
        /// </summary>
        static Logger logger = LogManager.GetCurrentClassLogger();

        /// <summary>
        /// Also set as the DataContext, so XAML bindings and this code-behind read and write the
        /// same SelectedItem; only the constructor assigns it.
        /// </summary>
        public ItemDetailsViewModel Vm { get; private set; }

        public ItemsDetail()
        {
            InitializeComponent();
            // The view model comes from a factory and is bound before Loaded, so bindings resolve
            // against it from the first layout pass.
            DataContext = Vm = ViewModelFactory.GetItemDetailsViewModel();
            // WPF formats bound numbers and dates using the element's Language, which defaults to
            // en-US; this makes them follow the user's current culture.
            Language = XmlLanguage.GetLanguage(CultureInfo.CurrentCulture.IetfLanguageTag);
            // Loaded can fire again each time the page is put back into the visual tree, so the
            // handler is written to be repeatable.
            Loaded += async (sender, e) =>
            {
                // The heavy load runs on the thread pool so the UI stays responsive; the code
                // after the await resumes on the UI thread, which the control access below
                // requires.
                await Task.Run(() => Vm.LoadPageLoad());

                // Removing the handler before adding it keeps exactly one KeyUp subscription even
                // when Loaded fires repeatedly.
                this.KeyUp -= ItemsDetail_KeyDown;
                this.KeyUp += ItemsDetail_KeyDown;

                // Either right enables all six buttons; without both, the buttons keep the
                // IsEnabled state set in XAML.
                if (AccessControlService.Instance.IsGranted(AccessRights.ItemsDelete) ||
                    AccessControlService.Instance.IsGranted(AccessRights.ItemsQuickLinkAccess))
                {
                    btnItemQuickLink.IsEnabled = true;
                    btnItemBundle.IsEnabled = true;
                    btnBOM.IsEnabled = true;
                    btnManageCategory.IsEnabled = true;
                    btnTaxation.IsEnabled = true;
                    btnBulkUpdate.IsEnabled = true;
                }

                // The bundle button shows for an unregistered copy or a Premium membership, and is
                // collapsed for any other registered membership.
                if(!InventoryPlus.Library.Utility.Instance.IsRegistered || LicenseManager.GetMembershipType() == MembershipType.Premium )
                {
                    btnItemBundle.Visibility = Visibility.Visible;
                }
                else
                {
                    btnItemBundle.Visibility = Visibility.Collapsed;
                }

                // Default ordering of the item grid is by item code, ascending.
                grdItems.Columns["ItemCode"].SortOrder = DevExpress.Data.ColumnSortOrder.Ascending;
                if (grdItems.TotalSummary != null)
                {
                    // The count summary is added only when none exists, so repeated Loaded events
                    // do not stack duplicate footers.
                    if (grdItems.TotalSummary.Count == 0)
                    {
                        grdItems.TotalSummary.Add(DevExpress.Data.SummaryItemType.Count, "ItemCode").DisplayFormat = string.Concat(Common.ApplicationMessage.Instance.FilteredRecords, ResourceTable.GetString(63712));
                    }
                }

                // Each action is queued at Background priority and awaited in turn, so it runs
                // after pending rendering and binding work. Label layout goes last so it measures
                // the labels the first two actions have already set.
                await Dispatcher.BeginInvoke(new Action(InitializeSpecialFields), DispatcherPriority.Background);
                await Dispatcher.BeginInvoke(new Action(LoadPanelFields), DispatcherPriority.Background);
                await Dispatcher.BeginInvoke(new Action(() => UiHelper.UpdateLabelLayout(this)), DispatcherPriority.Background);

                // Refreshing the data source lets the grid show the items just loaded; NewItem
                // then leaves the form on a blank record.
                dspLinqItemSource.Refresh();
                NewItem();
            };
        }



        #region "Events"

        private void btnNew_Click(object sender, RoutedEventArgs e)
        {
            NewItem();
        }

        private void btnDelete_Click(object sender, RoutedEventArgs e)
        {
            // A null selection or an ItemId of 0 (an unsaved item) has nothing to delete.
            if (Vm.SelectedItem == null || Vm.SelectedItem.ItemId == 0) return;
            bool _blnAccess = AccessControlService.Instance.IsGranted(AccessRights.ItemsDelete);
            if (!_blnAccess)
            {
                DXMessageBox.Show(Common.ApplicationMessage.Instance.AccessDeniedMessage, Common.ApplicationMessage.Instance.AccessDeniedTitle, MessageBoxButton.OK, MessageBoxImage.Error);
                return;
            }

            Int64 int64InvoiceCount = 0;
            Int64 int64OpeningAmount = 0, int64OpeningQuantity = 0;

            // The view model fills the three counters; the checks below test them in order, so
            // invoice use is reported ahead of an opening amount, and an opening amount ahead of
            // an opening quantity.
            Vm.IsItemExistInInvoice(Vm.SelectedItem.ItemId, out int64InvoiceCount, out int64OpeningAmount, out int64OpeningQuantity);
            if (int64InvoiceCount > 0)
            {
                DXMessageBox.Show(Common.ApplicationMessage.Instance.ItemExistInvoice, Common.ApplicationMessage.Instance.ErrorCaption, MessageBoxButton.OK, MessageBoxImage.Error);
                return;
            }
            else if (int64OpeningAmount > 0)
            {
                DXMessageBox.Show(Common.ApplicationMessage.Instance.OpenAmountExist, Common.ApplicationMessage.Instance.ErrorCaption, MessageBoxButton.OK, MessageBoxImage.Error);
                return;
            }
            else if (int64OpeningQuantity > 0)
            {
                DXMessageBox.Show(Common.ApplicationMessage.Instance.OpenQuantityExist, Common.ApplicationMessage.Instance.ErrorCaption, MessageBoxButton.OK, MessageBoxImage.Error);
                return;
            }
            // The default result is No, so pressing Enter on the prompt does not delete.
            MessageBoxResult messageBoxResult = DXMessageBox.Show(string.Concat(Common.ApplicationMessage.Instance.DeleteItemConfirmaton, ResourceTable.GetString(63587), Vm.SelectedItem.ItemName),
                Common.ApplicationMessage.Instance.ConfirmationCaption, MessageBoxButton.YesNo, MessageBoxImage.Warning, MessageBoxResult.No);
            if (messageBoxResult == MessageBoxResult.No)
            {
                return;
            }
            // Save takes a status code that picks the operation; the Delete status removes the
            // selected item.
            Vm.Save((int)StatusTypes.Delete);
            DXMessageBox.Show(Common.ApplicationMessage.Instance.EntityDeleteCompleted, Common.ApplicationMessage.Instance.InformationCaption);
            // The view model reloads before the grid refresh, so the deleted item drops out of the
            // list before the form resets.
            Vm.onLoad();
            dspLinqItemSource.Refresh();
            NewItem();
        }

        private async void btnSave_Click(object sender, RoutedEventArgs e)
        {
            // ItemName must be non-null because the duplicate-name checks below call Trim on it.
            if (Vm.SelectedItem == null || Vm.SelectedItem.ItemName == null)
                return;
            bool _blnAccess = AccessControlService.Instance.IsGranted(AccessRights.ItemsSave);
            if (!_blnAccess)
            {
                DXMessageBox.Show(Common.ApplicationMessage.Instance.AccessDeniedMessage, Common.ApplicationMessage.Instance.AccessDeniedTitle, MessageBoxButton.OK, MessageBoxImage.Error);
                return;
            }

            // An item group is required, because the group supplies the HSN code and pricing type
            // copied below.
            if (cmbItemGroups.EditValue == null)
            {
                DXMessageBox.Show(Common.ApplicationMessage.Instance.SelectItemGroup, Common.ApplicationMessage.Instance.WarningCaption);
                cmbItemGroups.Focus();
                return;
            }

            // Whitespace-only or null packing becomes an empty string, so the name checks can
            // safely Trim it.
            if (string.IsNullOrWhiteSpace(Vm.SelectedItem.Packing))
            {
                Vm.SelectedItem.Packing = "";
            }

            // The group's HSNCode and PricingType overwrite the item's own values. This happens
            // before the confirmation prompt, so these values stay on SelectedItem even if the
            // user answers No.
            var itemGroup = ServiceFactory.Inventory.GetItemsGroupById(Convert.ToInt32(cmbItemGroups.EditValue));

            Vm.SelectedItem.HSNCode = itemGroup.HSNCode;
            Vm.SelectedItem.PricingType = itemGroup.PricingType;

            if (!AccessControlService.Instance.IsGranted(AccessRights.ItemsSave))
            {
                DXMessageBox.Show(Common.ApplicationMessage.Instance.AccessDeniedMessage, Common.ApplicationMessage.Instance.AccessDeniedTitle, MessageBoxButton.OK, MessageBoxImage.Error);
                return;
            }

            // A positive ItemId means a stored record and takes the update path; an ItemId of 0
            // takes the insert path.
            if (Vm.SelectedItem.ItemId > 0)
            {
                if (Vm.SelectedItem != null && Vm.SelectedItem.ItemName != null)
                {
                    // A stored name counts as a duplicate if it equals the entered name joined to
                    // the packing by a resource separator, compared after trimming and
                    // lower-casing. Only other items are checked, excluding this ItemId.
                    if (ServiceFactory.Inventory.GetAllItems(false).Where(s => s.ItemId != Vm.SelectedItem.ItemId
                        && s.ItemName.Trim().ToLower() == string.Concat(Vm.SelectedItem.ItemName.Trim(), ResourceTable.GetString(63641), Vm.SelectedItem.Packing.Trim()).Trim().ToLower()).Count() > 0)
                    {
                        DXMessageBox.Show(Common.ApplicationMessage.Instance.ItemAleradyExist, Common.ApplicationMessage.Instance.WarningCaption);
                        return;
                    }
                }

                if (Vm.SelectedItem != null && Vm.SelectedItem.Barcode != null)
                {
                    // Stored blank barcodes are filtered out, so an empty or whitespace barcode
                    // never conflicts. A non-blank barcode conflicts with any other item's barcode
                    // that matches after trimming, ignoring case.
                    if (ServiceFactory.Inventory.GetAllItems(false).Where(s => s.Barcode != null && s.ItemId != Vm.SelectedItem.ItemId && s.Barcode.Trim().Length > 0
                        && s.Barcode.Trim().ToLower() == Vm.SelectedItem.Barcode.Trim().ToLower()).Count() > 0)
                    {
                        // The match is repeated to fetch the first conflicting item's name for the
                        // warning text.
                        string itemName = ServiceFactory.Inventory.GetAllItems(false).Where(s => s.Barcode != null && s.ItemId != Vm.SelectedItem.ItemId
                            && s.Barcode.Trim().ToLower() == Vm.SelectedItem.Barcode.Trim().ToLower()).FirstOrDefault().ItemName;
                        DXMessageBox.Show(string.Concat(Common.ApplicationMessage.Instance.BarcodeAlreadyExist, ResourceTable.GetString(63723), itemName), Common.ApplicationMessage.Instance.WarningCaption);
                        txtBarcode.Focus();
                        return;
                    }
                }

                // Item codes follow the same uniqueness rule as barcodes: blanks are skipped and
                // the match ignores case and surrounding spaces.
                if (Vm.SelectedItem != null && Vm.SelectedItem.ItemCode != null)
                {
                    if (ServiceFactory.Inventory.GetAllItems(false).Where(s => s.ItemCode != null && s.ItemId != Vm.SelectedItem.ItemId && s.ItemCode.Trim().Length > 0
                        && s.ItemCode.Trim().ToLower() == Vm.SelectedItem.ItemCode.Trim().ToLower()).Count() > 0)
                    {
                        string itemName = ServiceFactory.Inventory.GetAllItems(false).Where(s => s.ItemCode != null && s.ItemId != Vm.SelectedItem.ItemId
                            && s.ItemCode.Trim().ToLower() == Vm.SelectedItem.ItemCode.Trim().ToLower()).FirstOrDefault().ItemName;
                        DXMessageBox.Show(string.Concat(Common.ApplicationMessage.Instance.ItemCodeAlreadyExist, ResourceTable.GetString(63723), itemName), Common.ApplicationMessage.Instance.WarningCaption);
                        txtCode.Focus();
                        return;
                    }
                }

                // Answering No returns with nothing saved, leaving the edited values in the form.
                if (DXMessageBox.Show(string.Concat(Common.ApplicationMessage.Instance.UpdateConfirmation, ResourceTable.GetString(63727), Vm.SelectedItem.ItemName),
                    Common.ApplicationMessage.Instance.ApplicationTitle, MessageBoxButton.YesNo, MessageBoxImage.Question) == MessageBoxResult.No)
                {
                    return;
                }

                // The barcode is stored trimmed, matching the trimmed form that the duplicate
                // checks compare.
                Vm.SelectedItem.Barcode = Vm.SelectedItem.Barcode != null ? Vm.SelectedItem.Barcode.Trim() : null;
                Vm.Save((int)StatusTypes.Update);
                // The update path keeps the edited item selected instead of calling NewItem.
                dspLinqItemSource.Refresh();
                DXMessageBox.Show(Common.ApplicationMessage.Instance.EntityUpdateCompleted, Common.ApplicationMessage.Instance.InformationCaption);
            }
            else
            {
                // A new item has no id yet, so every stored item is compared, with no exclusion.
                if (Vm.SelectedItem != null && Vm.SelectedItem.ItemName != null)
                {
                    if (ServiceFactory.Inventory.GetAllItems(false).Where(s => s.ItemName.Trim().ToLower()
                        == string.Concat(Vm.SelectedItem.ItemName.Trim(), ResourceTable.GetString(63647), Vm.SelectedItem.Packing.Trim()).Trim().ToLower()).Count() > 0)
                    {
                        DXMessageBox.Show(Common.ApplicationMessage.Instance.ItemAleradyExist, Common.ApplicationMessage.Instance.WarningCaption);
                        return;
                    }
                }

                // Part-number uniqueness is checked only when inserting. Stored blank part numbers
                // are skipped, and the match ignores case and surrounding spaces.
                if (Vm.SelectedItem != null && Vm.SelectedItem.PartNumber != null)
                {
                    if (ServiceFactory.Inventory.GetAllItems(false).Where(s => s.PartNumber != null && s.PartNumber.Trim().Length > 0)
                        .Where(s => s.PartNumber.Trim().ToLower() == Vm.SelectedItem.PartNumber.Trim().ToLower()).Count() > 0)
                    {
                        DXMessageBox.Show(Common.ApplicationMessage.Instance.PartNumberAlreadyExist, Common.ApplicationMessage.Instance.WarningCaption);
                        return;
                    }
                }

                if (Vm.SelectedItem != null && Vm.SelectedItem.Barcode != null)
                {
                    if (ServiceFactory.Inventory.GetAllItems(false).Where(s => s.Barcode != null && s.Barcode.Trim().Length > 0
                        && s.Barcode.Trim().ToLower() == Vm.SelectedItem.Barcode.Trim().ToLower()).Count() > 0)
                    {
                        string itemName = ServiceFactory.Inventory.GetAllItems(false).Where(s => s.Barcode != null
                            && s.Barcode.Trim().ToLower() == Vm.SelectedItem.Barcode.Trim().ToLower()).FirstOrDefault().ItemName;
                        DXMessageBox.Show(string.Concat(Common.ApplicationMessage.Instance.BarcodeAlreadyExist, ResourceTable.GetString(63723), itemName), Common.ApplicationMessage.Instance.WarningCaption);
                        txtBarcode.Focus();
                        return;
                    }
                }

                if (Vm.SelectedItem != null && Vm.SelectedItem.ItemCode != null)
                {
                    if (ServiceFactory.Inventory.GetAllItems(false).Where(s => s.ItemCode != null && s.ItemCode.Trim().Length > 0
                        && s.ItemCode.Trim().ToLower() == Vm.SelectedItem.ItemCode.Trim().ToLower()).Count() > 0)
                    {
                        string itemName = ServiceFactory.Inventory.GetAllItems(false).Where(s => s.ItemCode != null
                            && s.ItemCode.Trim().ToLower() == Vm.SelectedItem.ItemCode.Trim().ToLower()).FirstOrDefault().ItemName;
                        DXMessageBox.Show(string.Concat(Common.ApplicationMessage.Instance.ItemCodeAlreadyExist, ResourceTable.GetString(63723), itemName), Common.ApplicationMessage.Instance.WarningCaption);
                        txtCode.Focus();
                        return;
                    }
                }

                if (DXMessageBox.Show(string.Concat(Common.ApplicationMessage.Instance.SaveConfirmation, Vm.SelectedItem.ItemName),
                    Common.ApplicationMessage.Instance.ApplicationTitle, MessageBoxButton.YesNo, MessageBoxImage.Question) == MessageBoxResult.No)
                {
                    return;
                }

                Vm.SelectedItem.Barcode = Vm.SelectedItem.Barcode != null ? Vm.SelectedItem.Barcode.Trim() : null;
                // NewItem resets the unit type, so the value is kept and restored afterwards. For
                // example, after saving with unit type 3, NewItem sets 1 and the line after it
                // puts 3 back, so the next entry reuses 3.
                long unitTypeId = Vm.SelectedItem.UnitTypeId;
                Vm.Save((int)StatusTypes.Save);
                DXMessageBox.Show(Common.ApplicationMessage.Instance.EntitySaveCompleted, Common.ApplicationMessage.Instance.InformationCaption);
                dspLinqItemSource.Refresh();
                NewItem();
                Vm.SelectedItem.UnitTypeId = unitTypeId;
            }

            // Reached only when neither branch returned early, so a rejected save leaves focus
            // where the warning put it.
            txtName.Focus();
        }

        private void btnRefresh_Click(object sender, RoutedEventArgs e)
        {
            // Passing true asks the user to confirm before the data is reloaded.
            RefreshData(true);
        }

        private void btnOptions_Click(object sender, RoutedEventArgs e)
        {
            ItemsOptions wind = new ItemsOptions();
            // Setting Owner to the hosting window keeps the modal dialog above it.
            wind.Owner = Window.GetWindow(this);
            wind.ShowDialog();
        }

        /// <summary>
        /// Attached to KeyUp in the Loaded handler. F5 refreshes with a prompt, F3 opens item
        /// search, and Ctrl+F focuses the grid's search box, or opens the search panel if the box
        /// does not exist yet.
        /// </summary>
        void ItemsDetail_KeyDown(object sender, KeyEventArgs e)
        {
            if (e.Key == Key.F5) RefreshData(true);

            if (e.Key == Key.F3) ShowItemSearch();

            if (e.Key == Key.F && (Keyboard.Modifiers & ModifierKeys.Control) == ModifierKeys.Control)
            {
                if (grdItems.View.SearchControl != null)
                    grdItems.View.SearchControl.Focus();
                else
                    grdItems.View.ShowSearchPanel(true);
            }
        }

        private void btnManageCategory_Click(object sender, RoutedEventArgs e)
        {
            ItemsCategories wind = new ItemsCategories();
            wind.Owner = Window.GetWindow(this);
            wind.ShowDialog();

            // Category edits can change the lists the page loaded, so page-load data is reloaded,
            // this time on the UI thread.
            Vm.LoadPageLoad();
        }

        private void btnBulkUpdate_Click(object sender, RoutedEventArgs e)
        {
            ItemsBulkUpdate itemsBulkUpdate = new ItemsBulkUpdate();
            itemsBulkUpdate.ShowDialog();
            // The grid reloads without a prompt, and only when the dialog reports it changed
            // something.
            if (itemsBulkUpdate.RefreshScreen) RefreshData(false);
        }

        #endregion

        #region "Private Methods"

        private void ShowItemSearch()
        {
            // A single shared search dialog is reused; a SelectedItem greater than 0 means the
            // user picked an item.
            ItemsSearch.Instance.ShowDialog();
            if (ItemsSearch.Instance.SelectedItem > 0)
            {
                Vm.SelectedItem = ServiceFactory.Inventory.GetItemById(ItemsSearch.Instance.SelectedItem);
                // Resetting the id to 0 stops a later search that ends without a pick from
                // reloading the previous item.
                ItemsSearch.Instance.SelectedItem = 0;
            }
        }

        /// <summary>
        /// Runs after LoadPageLoad, so CustomfieldItemsColl is already filled when its labels are
        /// bound to the panel's three text fields.
        /// </summary>
        private void LoadPanelFields()
        {
            //setting the label of item custom field
            InventoryPlus.Library.Utility.Instance.BindFieldControls(lcPanelField, Vm.CustomfieldItemsColl, @"Text1", @"Text2", @"Text3");
        }

        private void InitializeSpecialFields()
        {
            // System parameter 1 picks which special fields appear. Values 2, 3 and 4 are handled;
            // any other value leaves the XAML visibility as it is.
            switch (Convert.ToInt16(InventoryPlus.Library.Utility.Instance.GetSystemParameterValue(1)))
            {
                // Mode 2 shows three labelled options plus a fifth field that accepts only
                // numbers.
                case 2:
                    splFld1.Visibility = Visibility.Visible;
                    splFld2.Visibility = Visibility.Visible;
                    splFld3.Visibility = Visibility.Visible;

                    splFld1.Content = ResourceTable.GetString(63990);
                    splFld2.Content = ResourceTable.GetString(63896);
                    splFld3.Content = ResourceTable.GetString(63938);

                    lblsplFld5.Visibility = Visibility.Visible;
                    txtsplFld5.Visibility = Visibility.Visible;
                    lblsplFld5.Label = ResourceTable.GetString(63978);
                    txtsplFld5.MaskType = MaskType.Numeric;
                    break;
                // Mode 3 shows only the first option, with its own caption.
                case 3:
                    splFld1.Visibility = Visibility.Visible;
                    splFld1.Content = ResourceTable.GetString(63955);
                    break;
                // Mode 4 shows four labelled inputs: the first three use a date mask from the
                // resource table, and the fourth is numeric.
                case 4:
                    lblsplFld1.Visibility = Visibility.Visible;
                    lblsplFld2.Visibility = Visibility.Visible;
                    lblsplFld3.Visibility = Visibility.Visible;
                    lblsplFld4.Visibility = Visibility.Visible;

                    txtsplFld1.Visibility = Visibility.Visible;
                    txtsplFld2.Visibility = Visibility.Visible;
                    txtsplFld3.Visibility = Visibility.Visible;
                    txtsplFld4.Visibility = Visibility.Visible;

                    txtsplFld1.MaskType = MaskType.DateTime;
                    txtsplFld2.MaskType = MaskType.DateTime;
                    txtsplFld3.MaskType = MaskType.DateTime;
                    txtsplFld4.MaskType = MaskType.Numeric;

                    txtsplFld1.Mask = ResourceTable.GetString(63529);
                    txtsplFld2.Mask = ResourceTable.GetString(63529);
                    txtsplFld3.Mask = ResourceTable.GetString(63529);

                    lblsplFld1.Label = ResourceTable.GetString(63547);
                    lblsplFld2.Label = ResourceTable.GetString(63966);
                    lblsplFld3.Label = ResourceTable.GetString(63534);
                    lblsplFld4.Label = ResourceTable.GetString(63548);
                    break;
            }

        }

        /// <summary>
        /// A group change can change the packing caption and which quantity fields apply, so these
        /// are recomputed.
        /// </summary>
        private void txtItemGroups_EditValueChanged(object sender, EditValueChangedEventArgs e)
        {
            GetPackingLabel();
        }

        private void GetPackingLabel()
        {
            // Before load, the controls and the selected item are not ready yet.
            if (!this.IsLoaded) return;

            // The caption first falls back to the default packing text, so a group without its own
            // caption does not keep the previous group's caption.
            lblPacking.Label = Business.Data.Product.Packing;
            // With no group chosen or no item, the method stops after resetting the caption,
            // leaving field visibility unchanged.
            if (cmbItemGroups.SelectedIndex == -1) return;
            if (Vm.SelectedItem == null) return;

            // All four quantity controls are hidden first, so each pricing type shows only its own
            // set.
            lblclosingqty.Visibility = Visibility.Collapsed;
            txtClosingQty.Visibility = Visibility.Collapsed;
            tbOpeningQuantityDetails.Visibility = Visibility.Collapsed;
            lblClosingQty.Visibility = Visibility.Collapsed;

            // The group is read through SelectedItem.ItemGroupId, so this relies on the combo's
            // binding having already pushed the new group id into the item.
            Business.Data.Item_groups itemgroups = ServiceFactory.Inventory.GetItemsGroupById(Vm.SelectedItem.ItemGroupId);
            if (itemgroups == null) return;

            // Product-wise pricing shows the opening-details tab and the closing-quantity fields.
            // Quantity/weight and live-cache pricing show only the tab, and other pricing types
            // leave everything hidden.
            if (itemgroups.PricingType == (int)PricingType.ProductWise)
            {
                tbOpeningQuantityDetails.Visibility = Visibility.Visible;
                txtClosingQty.Visibility = Visibility.Visible;
                lblclosingqty.Visibility = Visibility.Visible;
                lblClosingQty.Visibility = Visibility.Visible;
            }
            else if (itemgroups.PricingType == (int)PricingType.QtyOrWeightWise || itemgroups.PricingType == (int)PricingType.LiveCachePrice)
            {
                tbOpeningQuantityDetails.Visibility = Visibility.Visible;
            }

            lblPacking.Visibility = Visibility.Visible;
            txtPacking.Visibility = Visibility.Visible;
            // A group without a packing type hides the packing input entirely; otherwise the
            // group's own caption replaces the default when the two differ.
            if (string.IsNullOrWhiteSpace(itemgroups.PackingType))
            {
                lblPacking.Visibility = Visibility.Collapsed;
                txtPacking.Visibility = Visibility.Collapsed;
                return;
            }

            if (Business.Data.Product.Packing != itemgroups.PackingType) lblPacking.Label = itemgroups.PackingType;
        }

        private void NewItem()
        {
            // Marks the UI busy while the form is reset.
            UiHelper.BeginBusyCheck();

            long unitTypeId = 1;
            // Unit type 1 is the preferred default; if no unit type has id 1, the first one
            // returned is used instead.
            if (ServiceFactory.Inventory.GetUnitType(false).Count(s => s.UnitTypeId == 1) == 0)
                unitTypeId = ServiceFactory.Inventory.GetUnitType(false).FirstOrDefault().UnitTypeId;

            // Every new item starts with a conversion rate and packing quantity of 1, zero
            // quantity, and the branch of the current signed-in identity.
            Vm.SelectedItem = new Items()
            {
                TaxationType = 1,
                UnitTypeId = unitTypeId,
                ConversionRate = 1,
                PackingQuantity = 1,
                Quantity = 0,
                BranchId = InventoryPlus.Library.Utility.Instance.CurrentIdentity.BranchId
            };

            Vm.SelectedItem.TaxationType = 1;
            // The default HSN code comes from the resource table; save later replaces it with the
            // chosen group's code.
            Vm.SelectedItem.HSNCode = ResourceTable.GetString(63515);
            // The price list and the tabs go back to their first entries, so each new item opens
            // on the main tab.
            lstPriceList.SelectedIndex = 0;
            tbItems.SelectedIndex = 0;

            txtName.Focus();
        }

        private void RefreshData(bool showWarningMessage = true)
        {
            // With the flag set, answering No cancels the reload; a false flag reloads without
            // asking.
            if (showWarningMessage && DXMessageBox.Show(Common.ApplicationMessage.Instance.EntityDataSavedMsg, Common.ApplicationMessage.Instance.ApplicationTitle,
                MessageBoxButton.YesNo, MessageBoxImage.Question) == MessageBoxResult.No)
                return;

            UiHelper.BeginBusyCheck();
            // Both the page data and the item list are reloaded before the form is reset to a new
            // item.
            Vm.onLoad();
            Vm.LoadAllItems();
            NewItem();
            lstPriceList.SelectedIndex = 0;
        }

        private void btnItemQuickLink_Click(object sender, RoutedEventArgs e)
        {
            SalesQuickLink quikLink = new SalesQuickLink();
            quikLink.ShowDialog();

        }

        private void btnItemImport_Click(object sender, RoutedEventArgs e)
        {
            ItemsImport itemsImport = new ItemsImport();
            itemsImport.ShowDialog();

            // Imported items are shown right away, without a prompt.
            RefreshData(false);
        }

        private void btnGenerateBarcode_Click(object sender, RoutedEventArgs e)
        {
            if (Vm.SelectedItem == null || !IsLoaded) return;

            // The barcode is built from a new GUID's text: characters matched by two resource
            // strings are removed and the first 14 are kept. Assigning it to SelectedItem lets the
            // bound textbox show it.
            Guid guid = Guid.NewGuid();
            string barcode = guid.ToString().Replace(ResourceTable.GetString(63592), string.Empty);
            Vm.SelectedItem.Barcode = Regex.Replace(barcode, ResourceTable.GetString(63585), string.Empty).Substring(0, 14);
        }

        private void grdItems_SelectionChanged(object sender, GridSelectionChangedEventArgs e)
        {
            // Before load, selection events from grid initialisation are ignored.
            if (!IsLoaded) return;

            // The opening-balance tab is re-enabled first, so a previous combined item's lock does
            // not carry over.
            tbOpeningQuantityDetails.IsEnabled = true;

            // A negative row handle means no data row is focused, for example a group row, so the
            // selection is left unchanged.
            if (grdItems.View.FocusedRowHandle < 0) return;
            if (grdItems.CurrentItem == null) return;

            Vm.SelectedItem = grdItems.GetRow(grdItems.View.FocusedRowHandle) as Items;

            // Combined items cannot have opening quantities edited, so their opening-balance tab
            // is disabled.
            if (Vm.SelectedItem.IsCombineItem) tbOpeningQuantityDetails.IsEnabled = false;
        }

        private void gvItems_KeyDown(object sender, KeyEventArgs e)
        {
            // F3 opens the item search dialog from inside the grid as well.
            if (e.Key == Key.F3) ShowItemSearch();

            if (e.Key == Key.Enter)
            {
                // Enter with no current row moves focus to the first row instead of selecting
                // anything.
                if (grdItems.CurrentItem == null)
                {
                    grdItems.View.FocusedRowHandle = 0;
                    grdItems.View.Focus();
                    return;
                }

                Vm.SelectedItem = grdItems.CurrentItem as Items;
                // Marking the key handled stops Enter from also moving the grid to the next row.
                e.Handled = true;
            }
        }

        private void txtlandingCost_KeyDown(object sender, KeyEventArgs e)
        {
        }

        private void EditValue_EditValueChanged(object sender, DevExpress.Xpf.Editors.EditValueChangedEventArgs e)
        {
            // The sender's DataContext is the price-list row being edited. A null or zero input is
            // ignored, so a rate is never rewritten to the full MRP.
            Item_rates itemRate = (sender as FrameworkElement).DataContext as Item_rates;
            if ((e.NewValue == null) || (Convert.ToDecimal(e.NewValue) == 0)) return;
            if (itemRate != null)
            {
                decimal decValue = Convert.ToDecimal(e.NewValue);
                // The rate is MRP minus MRP times the entered fraction, rounded to the culture's
                // decimal digits. For example, an MRP of 200 with 0.1 gives 200 − 20 = 180. A
                // missing MRP counts as 0, which gives a rate of 0.
                itemRate.Rate = Math.Round((Vm.SelectedItem.MRP ?? 0) - ((Vm.SelectedItem.MRP ?? 0) * decValue), CultureInfo.CurrentCulture.NumberFormat.NumberDecimalDigits);
            }
        }

        private void SpinEdit_EditValueChanged_1(object sender, DevExpress.Xpf.Editors.EditValueChangedEventArgs e)
        {
            if (!IsLoaded) return;
            // After load, a change in this spin edit makes the view model recompute the unit mark.
            Vm.RefreshUnitMark();
        }

        private void SpinEdit_EditValueChanged(object sender, DevExpress.Xpf.Editors.EditValueChangedEventArgs e)
        {
            Item_rates itemRate = (sender as FrameworkElement).DataContext as Item_rates;
            // Markup percent and markup amount are mutually exclusive. Entering a non-zero value
            // in one clears the other on the same rate row, telling the two editors apart by their
            // XAML names.
            if ((e.NewValue == null) || (Convert.ToDecimal(e.NewValue) == 0)) return;
            if (itemRate != null)
            {
                SpinEdit spinEdit = sender as SpinEdit;
                if (spinEdit != null && spinEdit.Name.ToString() == "txtMarkUpPer") itemRate.MarkUp = null;
                if (spinEdit != null && spinEdit.Name.ToString() == "txtMarkUp") itemRate.MarkUpPer = null;
            }
        }

        private void txtBarcode_EditValueChanged(object sender, EditValueChangedEventArgs e)
        {
            if (!IsLoaded) return;

            // The generate button is offered only while the barcode is empty or whitespace.
            if (txtBarcode.Text != null && !string.IsNullOrWhiteSpace(txtBarcode.Text))
                btnGenerateBarcode.Visibility = Visibility.Collapsed;
            else
                btnGenerateBarcode.Visibility = Visibility.Visible;
        }

        private void tbItems_SelectionChanged(object sender, DevExpress.Xpf.Core.TabControlSelectionChangedEventArgs e)
        {
            if (!IsLoaded) return;
            // Marks the UI busy while a tab's content may be built.
            UiHelper.BeginBusyCheck();

            if (tbItems.SelectedIndex == 1)
            {
                // The tab user controls are created lazily on the first visit (index 1 for opening
                // balance, index 2 for extra info), and the child-count check builds each one only
                // once.
                if (plnOpeningBalance.Children.Count == 0)
                {
                    plnOpeningBalance.Children.Clear();
                    UCItemDetailsStockOB ucitemdetails = new UCItemDetailsStockOB();
                    plnOpeningBalance.Children.Add(ucitemdetails);
                }
            }

            if (tbItems.SelectedIndex == 2)
            {
                if (plnExtraInfo.Children.Count == 0)
                {
                    UCItemDetailsExtra UCItemDetailsExtra = new UCItemDetailsExtra();
                    plnExtraInfo.Children.Clear();
                    plnExtraInfo.Children.Add(UCItemDetailsExtra);
                }
            }
        }
        #endregion
    }
}
