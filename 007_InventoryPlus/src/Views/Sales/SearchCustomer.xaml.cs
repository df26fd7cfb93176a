/*
 * Customer lookup window for the sales screen: a grid shows the sales view model's customer
 * collection, and the focused row is pushed back into that view model. On load the window takes
 * the focused window as its owner, shows up to five custom-field labels and refreshes customer
 * info. It then puts focus in the grid's search panel. Each focused-row change may replace the
 * selected customer, picks a credit or cash account based on a setting, and updates the picture
 * and the phone-search button. Escape cancels the window.
 */
using System;
using System.Windows;
using System.Windows.Controls;
using System.Windows.Input;
using System.Windows.Media.Imaging;
using InventoryPlus.Library;
using Business.Data;
using DevExpress.Xpf.Grid;
using InventoryPlus.GeneralSettings;
using InventoryPlus.ViewModel;
using DevExpress.Xpf.Core;

namespace InventoryPlus.Views.Sales
{
    /// <summary>
    /// Interaction logic for SearchCustomer.xaml
    /// </summary>
    public partial class SearchCustomer : Window
    {
        /// <summary>
        /// Casts DataContext on every access, so the caller must assign a SalesViewModel before
        /// Loaded fires; any other type throws on the cast.
        /// </summary>
        public SalesViewModel Vm => (SalesViewModel)this.DataContext;
        public SearchCustomer()
        {
            // Setup waits for Loaded so that it runs after the DataContext has been assigned.
            InitializeComponent(); this.Loaded += SearchCustomer_Loaded;

        }
        void SearchCustomer_Loaded(object sender, RoutedEventArgs e)
        {
            this.Owner = EazyWindowTracker.Instance.WindowInFocus;
            LoadCustomfield();         
            grdCustomer.ItemsSource = Vm.CustomerColl;
            this.PreviewKeyDown += SearchCustomer_PreviewKeyDown;
            Vm.RefreshInfoCustomer(!Vm.IsCustomerSelected, false);
            // If the grid view already has a search control it gets focus; otherwise the search
            // panel is opened first.
            if (gv.SearchControl != null)
                gv.SearchControl.Focus();
            else
                gv.ShowSearchPanel(true);
        }
        void SearchCustomer_PreviewKeyDown(object sender, KeyEventArgs e)
        {
            if (e.Key == Key.Escape)
                this.CancelWindow();
        }
        private void txt_GotFocus(object sender, RoutedEventArgs e)
        {
        }

        void LoadCustomfield()
        {
            if (Vm.CustomfieldCustomerColl != null)
                foreach (var cfield in Vm.CustomfieldCustomerColl)
                {
                    // Maps a custom field number to a fixed slot: 1 to Fld1, 6 to Fld2, 23 to
                    // Fld3, 7 to Fld4, 11 to Fld5. Any other number is ignored, and a null
                    // collection leaves every slot untouched.
                    switch (cfield.field_number)
                    {
                        case 1:
                            lblFld1.Visibility = Visibility.Visible;
                            lblFld1.Label = cfield.field_name;
                            Utility.Instance.ControlCustom(txtFld1, cfield);
                            break;
                        case 6:
                            lblFld2.Visibility = Visibility.Visible;
                            lblFld2.Label = cfield.field_name;
                            Utility.Instance.ControlCustom(txtFld2, cfield);
                            break;
                        case 23:
                            lblFld3.Visibility = Visibility.Visible;
                            lblFld3.Label = cfield.field_name;
                            Utility.Instance.ControlCustom(txtFld3, cfield);
                            break;
                        case 7:
                            lblFld4.Visibility = Visibility.Visible;
                            lblFld4.Label = cfield.field_name;
                            Utility.Instance.ControlCustom(txtFld4, cfield);
                            break;
                        case 11:
                            lblFld5.Visibility = Visibility.Visible;
                            lblFld5.Label = cfield.field_name;
                            Utility.Instance.ControlCustom(txtFld5, cfield);
                            break;                        
                    }
                }
        }        
       void LoadCustomerPic()
        {
            // The image is hidden first. With no customer or no image, the placeholder is assigned
            // but stays hidden; when an image exists the control is only made visible and its
            // source is not set here.
            imgCustomer.Visibility = System.Windows.Visibility.Hidden;
            if (Vm.SelectedCustomer == null || Vm.SelectedCustomer.Image == null)
                imgCustomer.Source = new BitmapImage(new Uri(@"/images/customer.png", UriKind.Relative));
            else
                imgCustomer.Visibility = System.Windows.Visibility.Visible;
        }
       private void grd_FocusedRowChanged(object sender, FocusedRowChangedEventArgs e)
       {
           if (e.NewRow != null)
           {
               // A row that is not a Heads becomes null, so the refresh skips the customer steps
               // and only updates the phone button.
               Heads rw = e.NewRow as Heads;         
               RefereshCustomerInformation(rw);
           }
       }
        void RefereshCustomerInformation(Heads selectedCust)
        {
            GC.Collect();
            // Both the grid row and the view model's current customer must be non-null; otherwise
            // only the button visibility below changes.
            if (selectedCust != null && Vm.SelectedCustomer != null)
            {
                if (selectedCust.Id != Vm.SelectedCustomer.Id)
                    Vm.SelectedCustomer = selectedCust;
                // This check and the next one test the same setting for false and true, so exactly
                // one account path runs when a customer is selected. Each path clears the payment
                // mode button first.
                if (Vm.IsCustomerSelected == true)
                    if (PropertySettings.Instance.Customer_default_transaction_type_IS_CashPaid == false)
                    {
                        Vm.SelectedPaymentModeButton = null;
                        Vm.SelectCreditTransactionAccount(true);
                    }          
                if (Vm.IsCustomerSelected == true)
                    if( PropertySettings.Instance.Customer_default_transaction_type_IS_CashPaid == true)
                    {
                        Vm.SelectedPaymentModeButton = null;
                        Vm.SelectCashAccount();
                    }
                    
                LoadCustomerPic();
            }

            // The button is shown by default and hidden once IsCustomerSelected is true, so phone
            // search is offered only before a customer is chosen.
            btnSearchPhone.Visibility = Visibility.Visible;
            if (Vm.IsCustomerSelected == true)           
                btnSearchPhone.Visibility = Visibility.Hidden;
        }
        private void grd_KeyDown(object sender, KeyEventArgs e)
        {
            Key key = e.Key;
            if (key == Key.Return)
            {
                // Pressing Enter on an empty selection selects the first row, then moves focus
                // into the grid view.
                if (grdCustomer.SelectedItems.Count == 0)
                {
                    grdCustomer.SelectItem(0);
                }
                grdCustomer.View.Focus();
            }
        }
        private void btnSearchPhone_Click(object sender, RoutedEventArgs e)
        {
            // Searches only when no customer is selected and the phone is not empty. It reads
            // Vm.SelectedCustomer.Phone, so SelectedCustomer is expected to be set at this point.
            if (Vm.IsCustomerSelected == false )
                if ( !IsValidationsHelper.IsNullorEmpty(Vm.SelectedCustomer.Phone))
                {
                    GC.Collect();
                    Vm.FindCashnCaryCustomerbyPhone((Vm.SelectedCustomer.Phone));
                }
        }


    }
}
