/*
 * Handles the sales entry page's keyboard shortcuts and its first load, driving search, invoice
 * grid, customer, layout and reload actions on the view model. The key handler runs a series of
 * independent checks rather than an else-if chain, so one key press can run several of them. Any
 * branch that runs sets e.Handled, and that blocks the final fallback that asks for the search box
 * to be focused. The load handler builds the view model when none exists, refreshes it, prepares
 * the UI and then sets the same focusSearch flag.
 */
using System;
using System.Linq;
using System.Windows;
using System.Windows.Input;
using InventoryPlus.ViewModel;
using InventoryPlus.Views.Sales;
using Util = InventoryPlus.Converters.Util;
using MessageBox = System.Windows.MessageBox;

namespace InventoryPlus.Views
{
    public partial class SalesEntry : System.Windows.Controls.Page, System.IDisposable, System.Windows.Markup.IComponentConnector, System.Windows.Markup.IStyleConnector
        
    {
        /// <summary>
        /// Being async void, the handler returns to the input system at its first await. Every
        /// branch therefore sets e.Handled before awaiting, so routing already sees the key as
        /// consumed.
        /// </summary>
        private async void SalesEntry_OnKeyDown(object sender, KeyEventArgs e)
        {
            // These are bit masks, tested as (Keyboard.Modifiers & mask) == mask. A check passes
            // while those bits are held, even if other modifiers are also held.
            int primaryModifier = ConstantProvider.DecodeInt(4);
            int secondaryModifier = ConstantProvider.DecodeInt(1);

            if (e.Key == Key.F5)
            {
                e.Handled = true;
                // This only raises a flag. The focus change itself happens wherever focusSearch is
                // read.
                focusSearch = true;
            }

            // This runs only while the invoice has rows. It focuses the grid's current row in the
            // column looked up by resource name.
            if (e.Key == Key.End && ViewModel2.SalesInvoice.Count > 0)
            {
                e.Handled = true;
                grdSales.Focus();
                FocusGridCell(grdSales.View.FocusedRowHandle,
                    grdSales.Columns[ResourceTable.GetString(843)].FieldName);
                // The page's end-key state is set to the opposite of the state read from the
                // sender, so repeated presses alternate it.
                Util.SetEndKeyState(this, Util.GetEndKeyState(sender as DependencyObject)==false);
            }

            // && binds tighter than ||, so the first key works with no modifier and the second
            // only with the primary modifier.
            if ((int)e.Key == ConstantProvider.DecodeInt(106) ||
                (int)e.Key == ConstantProvider.DecodeInt(90) && ((int)Keyboard.Modifiers & primaryModifier) == primaryModifier)
            {
                e.Handled = true;
                ApplySearchedItem();
            }

            if ((int)e.Key == ConstantProvider.DecodeInt(102) && ((int)Keyboard.Modifiers & primaryModifier) == primaryModifier)
            {
                e.Handled = true;
                DeleteInvoiceRow();
            }

            if ((int)e.Key == ConstantProvider.DecodeInt(100) && ((int)Keyboard.Modifiers & primaryModifier) == primaryModifier)
            {
                e.Handled = true;
                // This check tests only the primary bit. Holding the secondary modifier too also
                // runs the later search-type branch for the same key.
                FocusLastInvoiceRow();
            }

            if ((int)e.Key == ConstantProvider.DecodeInt(52) && ((int)Keyboard.Modifiers & primaryModifier) == primaryModifier)
            {
                e.Handled = true;
                ShowItemInformation();
            }

            if ((int)e.Key == ConstantProvider.DecodeInt(103) && ((int)Keyboard.Modifiers & primaryModifier) == primaryModifier)
            {
                e.Handled = true;
                // RemoveSalesItem is reached only for a non-empty invoice, so it always receives
                // the last row rather than null.
                if (ViewModel2.SalesInvoice.Count > 0)
                    RemoveSalesItem(ViewModel2.SalesInvoice.LastOrDefault());
            }

            if ((int)e.Key == ConstantProvider.DecodeInt(116))
            {
                e.Handled = true;
                SelectCustomerAccount();
            }

            if ((int)e.Key == ConstantProvider.DecodeInt(117) ||
                (int)e.Key == ConstantProvider.DecodeInt(53) && ((int)Keyboard.Modifiers & primaryModifier) == primaryModifier)
            {
                e.Handled = true;
                OpenSalesTransaction();
            }

            if ((int)e.Key == ConstantProvider.DecodeInt(91))
            {
                e.Handled = true;
                await RefreshScreen();
            }

            if ((int)e.Key == ConstantProvider.DecodeInt(118))
            {
                e.Handled = true;
                OpenSalesDetails();
            }

            if ((int)e.Key == ConstantProvider.DecodeInt(119))
            {
                e.Handled = true;
                await LoadDataAsync();
            }

            // This forces LoadAllItems on for a single reload and then puts back the earlier
            // value, with null read as false.
            if ((int)e.Key == ConstantProvider.DecodeInt(49) && ((int)Keyboard.Modifiers & primaryModifier) == primaryModifier)
            {
                e.Handled = true;
                bool previousValue = ViewModel2.DefaultSettings.LoadAllItems.GetValueOrDefault();
                ViewModel2.DefaultSettings.LoadAllItems = true;
                try
                {
                    await LoadDataAsync();
                }
                catch
                {
                }
                // The catch above swallows any failure from the load, so this restore runs even
                // when the load throws.
                ViewModel2.DefaultSettings.LoadAllItems = previousValue;
            }

            // This mirrors the branch above but forces LoadAllItems off for the reload.
            if ((int)e.Key == ConstantProvider.DecodeInt(50) && ((int)Keyboard.Modifiers & primaryModifier) == primaryModifier)
            {
                e.Handled = true;
                bool previousValue = ViewModel2.DefaultSettings.LoadAllItems.GetValueOrDefault();
                ViewModel2.DefaultSettings.LoadAllItems = false;
                try
                {
                    await LoadDataAsync();
                }
                catch
                {
                }
                ViewModel2.DefaultSettings.LoadAllItems = previousValue;
            }

            if ((int)e.Key == ConstantProvider.DecodeInt(120) ||
                (int)e.Key == ConstantProvider.DecodeInt(25) && ((int)Keyboard.Modifiers & primaryModifier) == primaryModifier)
            {
                e.Handled = true;
                ApplyCustomerTypeLayout(ResourceTable.GetString(849));
            }

            if ((int)e.Key == ConstantProvider.DecodeInt(121))
            {
                e.Handled = true;
                OpenExternalProcess();
            }

            if ((int)e.Key == ConstantProvider.DecodeInt(122) &&
                ((int)Keyboard.Modifiers & primaryModifier) == primaryModifier &&
                ((int)Keyboard.Modifiers & secondaryModifier) == secondaryModifier)
            {
                e.Handled = true;
                // This flips the current InsertNewlineProduct value through its setter.
                SetInsertNewlineProduct(InsertNewlineProduct == false);
            }

            if ((int)e.Key == ConstantProvider.DecodeInt(61) &&
                ((int)Keyboard.Modifiers & primaryModifier) == primaryModifier &&
                ((int)Keyboard.Modifiers & secondaryModifier) == secondaryModifier)
            {
                e.Handled = true;
                SetSelectAltUnitLabel(SelectAltUnit == false);
            }

            if ((int)e.Key == ConstantProvider.DecodeInt(111) &&
                ((int)Keyboard.Modifiers & primaryModifier) == primaryModifier &&
                ((int)Keyboard.Modifiers & secondaryModifier) == secondaryModifier)
            {
                e.Handled = true;
                // The tag stores the chosen search type and is read back as the mode in
                // ApplySearchType. The return skips the remaining checks.
                btnChangeSearchType.Tag = ResourceTable.GetString(859);
                ApplySearchType(Convert.ToString(btnChangeSearchType.Tag));
                return;
            }

            if ((int)e.Key == ConstantProvider.DecodeInt(98) &&
                ((int)Keyboard.Modifiers & primaryModifier) == primaryModifier &&
                ((int)Keyboard.Modifiers & secondaryModifier) == secondaryModifier)
            {
                e.Handled = true;
                btnChangeSearchType.Tag = ResourceTable.GetString(931);
                ApplySearchType(Convert.ToString(btnChangeSearchType.Tag));
                return;
            }

            if ((int)e.Key == ConstantProvider.DecodeInt(100) &&
                ((int)Keyboard.Modifiers & primaryModifier) == primaryModifier &&
                ((int)Keyboard.Modifiers & secondaryModifier) == secondaryModifier)
            {
                e.Handled = true;
                btnChangeSearchType.Tag = ResourceTable.GetString(943);
                ApplySearchType(Convert.ToString(btnChangeSearchType.Tag));
                return;
            }

            if ((int)e.Key == ConstantProvider.DecodeInt(46) &&
                ((int)Keyboard.Modifiers & primaryModifier) == primaryModifier &&
                ((int)Keyboard.Modifiers & secondaryModifier) == secondaryModifier)
            {
                e.Handled = true;
                btnChangeSearchType.Tag = ResourceTable.GetString(947);
                ApplySearchType(Convert.ToString(btnChangeSearchType.Tag));
                return;
            }

            // With an empty invoice there is nothing to void, so e.Handled is set and the dialog
            // never appears.
            if (((int)Keyboard.Modifiers & primaryModifier) == primaryModifier && (int)e.Key == ConstantProvider.DecodeInt(10))
            {
                e.Handled = true;
                if (ViewModel2.SalesInvoice.Count == 0)
                    return;

                // On Yes, the void is carried out only by reloading through LoadDataAsync.
                if (MessageBox.Show("Void this transaction?", "Sales Screen",
                    MessageBoxButton.YesNo,
                    MessageBoxImage.Question) == MessageBoxResult.No)
                    return;

                await LoadDataAsync();
            }

            // Keys that no branch handled reach this fallback. It applies only when focus is on a
            // framework element, no grid cell editor is open, and the focused element's name
            // differs from the looked-up one.
            var focusedElement = Keyboard.FocusedElement as FrameworkElement;
            if (focusedElement != null && grdSales.View.ActiveEditor == null &&
                focusedElement.Name != ResourceTable.GetString(955) && !e.Handled)
            {
                // While the search box that matches the current search type has focus, only the
                // one compared key falls through to set the flag. Other keys stay with the box.
                if (Convert.ToString(btnChangeSearchType.Tag) != ResourceTable.GetString(943) &&
                    txtItemSearch.IsFocused && (int)e.Key != ConstantProvider.DecodeInt(4))
                    return;

                if (Convert.ToString(btnChangeSearchType.Tag) == ResourceTable.GetString(943) &&
                    txtItemSearchCombo.IsFocused && (int)e.Key != ConstantProvider.DecodeInt(4))
                    return;

                // The same exemption applies when the focused element's string form equals the
                // looked-up text.
                if (Convert.ToString(focusedElement) == ResourceTable.GetString(903) &&
                    (int)e.Key != ConstantProvider.DecodeInt(4))
                    return;

                focusSearch = true;
            }
        }

        /// <summary>
        /// The view model is created only when none exists. A later Loaded event reuses it but
        /// still rebuilds batchStock and reruns the refresh steps.
        /// </summary>
        private async void SalesEntry_OnLoaded(object sender, RoutedEventArgs e)
        {
            if (VMSales == null)
            {
                VMSales = new SalesViewModel();
                // DataContext is assigned only together with a new view model, so bindings move
                // only when the model is replaced.
                DataContext = VMSales;
            }

            // The sales type and owning window are set before Refresh, so both are already in
            // place when the refresh runs.
            ViewModel2.SalesType = ResourceTable.GetString(1000);
            ViewModel2.ParentWnd = Window.GetWindow(this);
            batchStock = new BatchStock();
            batchStock.ViewModel = VMSales;
            // Refresh finishes before the UI elements are set up and the item search collection is
            // rebuilt.
            await VMSales.Refresh();
            await InitializeUIElementsAsync();
            RefreshItemSearchColl();
            // The layout pass is forced before the focus request so that the search field is
            // measured and arranged.
            lcSales.UpdateLayout();
            focusSearch = true;
            // The optional callback runs last, after data, UI setup and the focus flag are all in
            // place.
            if (loadCompletedHandler != null)
                loadCompletedHandler.Invoke();
        }
    }
}
