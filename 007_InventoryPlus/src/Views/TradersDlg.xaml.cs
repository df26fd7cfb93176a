/*
 * Code-behind for the customer and supplier maintenance window, which binds its controls to a
 * TradersViewModel taken from ViewModelFactory. UsersType picks the trader kind and loads the
 * list, and NewBtnClicked puts a blank record with the next numeric code into Vm.SelectedItem.
 * Grid focus and Enter keys load the chosen row into that same SelectedItem, so the editor and the
 * grid share one current record. Save and delete check access rights, duplicate codes and usage
 * before calling SaveTraders, then reload and return to a blank record through UnloadTrader.
 */
using DevExpress.Xpf.Core;
using System;
using System.Windows;
using InventoryPlus.ViewModel;
using InventoryPlus.Library;
using Business.Data;
using NLog;
using System.Linq;
using DevExpress.Xpf.Editors;
using System.Windows.Controls;
using static Business.Data.Constants;
using InventoryPlus.GeneralSettings;

using System.Globalization;
using System.Threading;
using System.Windows.Input;
using System.Windows.Markup;
using InventoryPlus.Service;

namespace InventoryPlus.Views
{
    /// <summary>
    /// Interaction logic for TradersDlg.xaml
    /// </summary>
    public partial class TradersDlg : ThemedWindow
    {
        private static Logger Logger = LogManager.GetCurrentClassLogger();       

        /// <summary>
        /// Backing field for Vm, which is the window's DataContext and holds the list, the current
        /// record and the trader type.
        /// </summary>
        private InventoryPlus.ViewModel.TradersViewModel tradersViewModel;

        public InventoryPlus.ViewModel.TradersViewModel Vm
        {
            get
            {
                return this.tradersViewModel;
            }
            private set
            {
                this.tradersViewModel = value;
            }
        }

        /// <summary>
        /// The view model is created and set as DataContext before the Loaded and KeyDown handlers
        /// are attached, so both handlers can rely on Vm being set.
        /// </summary>
        public TradersDlg()
        {
            InitializeComponent();

            Vm = ViewModelFactory.GetTradersViewModel();
            this.DataContext = Vm;
            this.Loaded += TradersDlg_Loaded;
            this.KeyDown += TradersDlg_KeyDown;

        }

        

        /// <summary>
        /// Window-level shortcuts. Ctrl+F opens the grid's search panel the first time and focuses
        /// the existing one on later presses. F5 asks for confirmation and then reloads all
        /// accounts through the accounting service.
        /// </summary>
        private async void TradersDlg_KeyDown(object sender, KeyEventArgs e)
        {
            if (QuickHelper.GetCurrentKey(e) == Key.F && ((QuickHelper.GetCurrentModifierKeys()) & ModifierKeys.Control) == ModifierKeys.Control)
            {
                e.Handled = true;
                if (grdTraders.View.SearchControl == null)
                {
                    grdTraders.View.ShowSearchPanel(true);
                }
                else
                {
                    grdTraders.View.SearchControl.Focus();
                }
            }

            // A Ctrl+F press also reaches this check and leaves here, because its key is F and not
            // F5.
            if (QuickHelper.GetCurrentKey(e) != Key.F5)
                return;

            e.Handled = true;
            if (MessageBox.Show(ClientMessageResource.ReloadAccountsConfirmation, Utility.MESSAGETITLE, MessageBoxButton.YesNo, MessageBoxImage.Question) == MessageBoxResult.No)
                return;

            // The busy indicator starts before the awaited reload, so it is visible while the
            // accounts load.
            UiHelper.BeginBusyCheck();
            await ServiceFactory.Accounting.LoadAllAccountsAsync(true, default(CancellationToken));
        }

        private void TradersDlg_Loaded(object sender, RoutedEventArgs e)
        {
            // The window's Language is set to the current culture so that bound numbers and dates
            // are formatted for the user's locale rather than the WPF default.
            this.Language = XmlLanguage.GetLanguage(CultureInfo.CurrentCulture.IetfLanguageTag);
            Vm.OnInit();
            UiHelper.UpdateLabelLayout(this);
            // The list is loaded after the labels are laid out, and the home-branch selector is
            // shown only when both multiple branches and centralised trader balances are enabled.
            Vm.onLoad(false);

            if (PropertySettings.Instance.EnableMultipleBranch && PropertySettings.Instance.EnableCentralisedTraderBalance)
                cmbHomeBranch.Visibility = Visibility.Visible;
        }

        /// <summary>
        /// Load and bind Traders data
        /// </summary>
        public void UsersType(Business.Data.Constants.UserTypes UserType)
        {
            // The trader type is stored before the rights check. A user with none of View, Print
            // or Update keeps the type but gets no list, blank record or custom fields.
            obType.SelectedIndex = 0;
            Vm.UserType = UserType;

            if (!AccessControlService.Instance.IsGranted(AccessRights.View) && !AccessControlService.Instance.IsGranted(AccessRights.Print) && !AccessControlService.Instance.IsGranted(AccessRights.Update))
                return;

            Vm.onLoad(false);
            NewBtnClicked();
            // Custom field controls in lcPanelField are built from the view model's field
            // definitions after the blank record exists.
            Utility.Instance.BindFieldControls(lcPanelField, Vm.CustomfieldmasterColl, "TraderFieldopt1.1", "Cust_Supp_opt1", "Customer");

            if (UserType == Business.Data.Constants.UserTypes.Customers)
            {
                this.Title = "Customers";
                grpList.Header = "Customers";
            }

            // Only suppliers get the coupon code label, and the image button starts hidden for
            // them until a grid row is focused.
            if (UserType != Business.Data.Constants.UserTypes.Suppliers)
                return;

            this.Title = "Suppliers";
            grpList.Header = "Suppliers";
            lblCouponCode.Visibility = Visibility.Visible;
            btnSelectImage.Visibility = Visibility.Collapsed;
        }

        private void btnNew_Click(object sender, RoutedEventArgs e)
        {
            NewBtnClicked();           
        }

        /// <summary>
        /// Builds a blank record for the current trader type, with the chart-of-accounts id and
        /// GSTIN taken from the business head details. For any other type, SelectedItem is left as
        /// it was.
        /// </summary>
        private void NewBtnClicked()
        {
            if (Vm.UserType == UserTypes.Customers)
            {
                Heads heads = new Heads
                {
                    IDCOA = Hub.GetBusinessHeadDetails().IDCustomerCOA,
                    bAutoGenCode = false,
                    Fld10b = 0,
                    cCouponCode = string.Empty,
                    cCode = (Enumerable.Count(Vm.TranderColl) + 1).ToString(),
                    IBChequeStatus = false,
                    bIsVisible = false,
                    cGSTINNO = Hub.GetBusinessHeadDetails().cGSTINNO
                };
                Vm.SelectedItem = heads;
            }
            else if (Vm.UserType == UserTypes.Suppliers)
            {
                Heads heads = new Heads
                {
                    IDCOA = Hub.GetBusinessHeadDetails().IDSupplierCOA,
                    bAutoGenCode = false,
                    Fld10b = 0,
                    cCouponCode = string.Empty,
                    cCode = (Enumerable.Count(Vm.TranderColl) + 1).ToString(),
                    IBChequeStatus = false,
                    bIsVisible = false,
                    cGSTINNO = Hub.GetBusinessHeadDetails().cGSTINNO
                };
                Vm.SelectedItem = heads;
            }

            // The next code is the largest number formed from the digits of each existing code,
            // plus one. For example, codes "C012" and "7A" give 12 and 7, so the new code is "13".
            // Codes with no digits count as 0, and an empty list gives 1.
            long nMaxId = Enumerable.Where(Vm.TranderColl, s => !string.IsNullOrEmpty(s.cCode))
                                .Select(c =>
                                {
                                    string digits = new string(c.cCode.Where(char.IsDigit).ToArray());
                                    return string.IsNullOrEmpty(digits) ? 0 : long.Parse(digits);
                                })
                                .DefaultIfEmpty(0).Max() + 1;
            // The result is at least 1, so this value replaces the count-based code set above.
            if (nMaxId > 0)
                Vm.SelectedItem.cCode = nMaxId.ToString();

            // Clearing focus to -1 keeps gv_FocusInControl, which ignores negative handles,
            // from loading a grid row over the blank record.
            grdTraders.View.FocusedRowHandle = -1;
            grdTraders.SelectedItem = null;
            // The image button is hidden and focus moves to the name box so the user can type a
            // new trader right away.
            btnSelectImage.Visibility = Visibility.Collapsed;
            txtName.Focus();
        }

        /// <summary>
        /// Refreshes the view model and then leaves the form on a fresh blank record. It is called
        /// after save, delete and import.
        /// </summary>
        private void UnloadTrader()
        {
            Vm.Refresh();
            NewBtnClicked();
        }

        private void btnDelete_Click(object sender, RoutedEventArgs e)
        {
            // The three counters are out parameters filled by IsTraderExistInInvoice for the
            // selected trader's id.
            long nTotalAccounts, nTotalInv, nTotalPay;
            if (Vm.SelectedItem == null)
                return;

            // Delete goes ahead only if the user holds the Delete right.
            if (!AccessControlService.Instance.IsGranted(AccessRights.Delete))
            {
                MessageBox.Show(ClientMessageResource.NoAffectingRowsSave, ClientMessageResource.Title_Trader, MessageBoxButton.OK, MessageBoxImage.Information);
                return;
            }

            nTotalAccounts = nTotalInv = nTotalPay = 0;

            Vm.IsTraderExistInInvoice(Vm.SelectedItem.IIDProperty, out nTotalAccounts, out nTotalInv, out nTotalPay);

            // Usage is checked in a fixed order: accounts, then invoices, then payroll. Only the
            // first non-zero count is reported, and any use at all stops the delete.
            if (nTotalAccounts > 0)
            {
                MessageBox.Show(ClientMessageResource.TraderIsFoundInAccounts, ClientMessageResource.Title_Trader, MessageBoxButton.OK, MessageBoxImage.Information);
                return;
            }
            else if (nTotalInv > 0)
            {
                MessageBox.Show(ClientMessageResource.TraderIsFoundInInvoice, ClientMessageResource.Title_Trader, MessageBoxButton.OK, MessageBoxImage.Information);
                return;
            }
            else if (nTotalPay > 0)
            {
                MessageBox.Show(ClientMessageResource.TraderIsFoundInPayroll, ClientMessageResource.Title_Trader, MessageBoxButton.OK, MessageBoxImage.Information);
                return;
            }

            // The confirmation puts the trader type name in place of the '{FieldName}' placeholder
            // and defaults to No, so pressing Enter does not delete.
            if (MessageBox.Show(ClientMessageResource.DeleteConfirmation.Replace("'{FieldName}'", Business.Data.Extentions.GetTradersTypeName(Vm.SelectedItem)), ClientMessageResource.Title_Trader, MessageBoxButton.YesNo, MessageBoxImage.Warning, MessageBoxResult.No) == MessageBoxResult.No)
                return;

            // The Delete right value is passed as the operation code, and the list is reloaded
            // before the success message.
            Vm.SaveTraders((int)AccessRights.Delete);
            Vm.onLoad(false);
            MessageBox.Show(ClientMessageResource.DeleteMessage, ClientMessageResource.Title_Trader);
            UnloadTrader();// *refreshes the display and loads the records again *-//
        }

        private void btnSave_Click(object sender, RoutedEventArgs e)
        {
           
            if (Vm.SelectedItem == null)
                return;
            // A name is required. The check reads the text box directly, so it uses what is on
            // screen.
            if (string.IsNullOrWhiteSpace(txtName.Text))
            {
                MessageBox.Show(ClientMessageResource.TraderNamerequired, Utility.MESSAGETITLE, MessageBoxButton.OK, MessageBoxImage.Warning);
                return;
            }

            // The chart-of-accounts number shown in the editor is copied into the field that is
            // saved.
            Vm.SelectedItem.cCOANo = Vm.SelectedItem.cCOANoProperty;

            // While isDeleteBtnEnable is false, saving needs the Insert right. For customers it
            // also needs the Update right.
            if (Vm.isDeleteBtnEnable == false)
            {
                if (!AccessControlService.Instance.IsGranted(AccessRights.Insert))
                {
                    MessageBox.Show(ClientMessageResource.NoAffectingRowsSave, ClientMessageResource.Title_Trader, MessageBoxButton.OK, MessageBoxImage.Information);
                    return;
                }
            }


            if (Vm.isDeleteBtnEnable == false && Vm.UserType == UserTypes.Customers)
            {
                if (!AccessControlService.Instance.IsGranted(AccessRights.Update))
                {
                    MessageBox.Show(ClientMessageResource.NoAffectingRowsSave, ClientMessageResource.Title_Trader, MessageBoxButton.OK, MessageBoxImage.Information);
                    return;
                }
            }

            // A record with no positive id is treated as new and inserted. Otherwise the existing
            // record is updated.
            if (Vm.SelectedItem.IIDProperty <= 0)
            {
                // Codes are compared ignoring case under the current culture, so "c12" clashes
                // with an existing "C12". Blank codes skip the check.
                if (Vm.SelectedItem != null && Vm.SelectedItem.cCode.IsNotNullOrEmptyOrWhitespace() && Vm.TranderColl != null && Vm.TranderColl.Where(s => string.Equals(s.cCode, Vm.SelectedItem.cCode, StringComparison.CurrentCultureIgnoreCase)).Count() > 0)
                {
                    MessageBox.Show(ClientMessageResource.DuplicateCustomerID, ClientMessageResource.Title_Trader);
                    return;
                }

                if (MessageBox.Show(ClientMessageResource.SaveConfirmation.Replace("'{FieldName}'", Vm.SelectedItem.GetTradersTypeName()), Utility.MESSAGETITLE, MessageBoxButton.YesNo, MessageBoxImage.Question) == MessageBoxResult.No)
                    return;

                Vm.SaveTraders((int)AccessRights.Insert);
                Vm.onLoad(false);
                MessageBox.Show(ClientMessageResource.SaveMessage, ClientMessageResource.Title_Trader);
            }
            else 
            {
                // For an update, the record's own entry is excluded by id and empty codes are
                // ignored, so keeping the same code does not count as a duplicate.
                if (Vm.SelectedItem != null && Vm.SelectedItem.cCode.IsNotNullOrEmptyOrWhitespace() && Vm.TranderColl != null
                    && Vm.TranderColl.Where(s => s.IIDProperty != Vm.SelectedItem.IIDProperty
                                                 && !string.IsNullOrEmpty(s.cCode)
                                                 && string.Equals(s.cCode, Vm.SelectedItem.cCode, StringComparison.CurrentCultureIgnoreCase)).Count() > 0)
                {
                    MessageBox.Show(ClientMessageResource.DuplicateCustomerID, ClientMessageResource.Title_Trader);
                    return;
                }
                if (MessageBox.Show(ClientMessageResource.UpdateConfirmation.Replace("'{FieldName}'", Vm.SelectedItem.GetTradersTypeName()), Utility.MESSAGETITLE, MessageBoxButton.YesNo, MessageBoxImage.Question) == MessageBoxResult.No)
                    return;

                // Update is passed as the operation, then the list is reloaded before the success
                // message and the return to a blank record.
                Vm.SaveTraders((int)AccessRights.Update);
                Vm.onLoad(false);
                MessageBox.Show(ClientMessageResource.UpdateMessage, ClientMessageResource.Title_Trader);

            }

            UnloadTrader();// *refreshes the display and loads the records again *-//
        }

        private void btnClose_Click(object sender, RoutedEventArgs e)
        {
            this.Close();
        }

        /// <summary>
        /// Shows the image button.
        /// </summary>
        private void ShowImageButton()
        {
            btnSelectImage.Visibility = Visibility.Visible;
        }

        /// <summary>
        /// To Navigate to selected item and do some operation based on key or mouse inputs.
        /// </summary>
        private void gv_KeyDown(object sender, System.Windows.Input.KeyEventArgs e)
        {
            // Enter loads the focused grid row into the editor. Other keys pass through unhandled.
            Key key = QuickHelper.GetCurrentKey(e);
            if (key != Key.Enter)
                return;

            // With no current row, Enter focuses the first row and the grid without handling the
            // key, so a second Enter loads that row.
            if (grdTraders.CurrentItem == null)
            {
                grdTraders.View.FocusedRowHandle = 0;
                grdTraders.View.Focus();
                return;
            }

            // SelectedItem is switched to the focused row before its details are looked up.
            Vm.SelectedItem = grdTraders.GetRow(grdTraders.View.FocusedRowHandle) as Heads;
            // FindTraderDetails is given the record's type name to fill in the remaining details
            // for the editor.
            Vm.SelectedItem.FindTraderDetails(Vm.SelectedItem.GetTradersTypeName());
            e.Handled = true;
        }

        /// <summary>
        /// To navigate into controls inside datagrid.
        /// </summary>
        private void gv_FocusInControl(object sender, DevExpress.Xpf.Grid.GridSelectionChangedEventArgs e)
        {          
            // Selection changes that occur before the window has finished loading are ignored, so
            // the view model is not changed during start-up.
            if (!this.IsLoaded)
                return;

            // Negative handles, such as the -1 set for a new record, are skipped.
            if (grdTraders.View.FocusedRowHandle < 0)
                return;

            if (grdTraders.CurrentItem == null)
                return;

            // The focused grid row becomes the shared current record, so the editor fields show
            // it.
            Vm.SelectedItem = grdTraders.CurrentItem as Heads;
            Vm.SelectedItem.FindTraderDetails(Vm.SelectedItem.GetTradersTypeName());

            // Focusing a supplier row shows the image button that NewBtnClicked and UsersType
            // hide.
            if (Vm.UserType == Business.Data.Constants.UserTypes.Suppliers && Vm.SelectedItem != null)
            {
                ShowImageButton();
            }
        }

        /// <summary>
        /// The import dialog is modal, so the list is refreshed only after it closes and the form
        /// returns to a blank record.
        /// </summary>
        private void ImportButton(object sender, RoutedEventArgs e)
        {
            new CustomersImport().ShowDialog();
            UnloadTrader();
        }

        /// <summary>
        /// Makes hidden columns visible for export, prints the grid, and then hides them again.
        /// </summary>
        private void ExportTraderExcel(object sender, DevExpress.Xpf.Bars.ItemClickEventArgs e)
        {
            UiHelper.BeginBusyCheck();

            grdTraders.Columns["Phone / Mobile"].Visible = true;
            grdTraders.Columns["Column5"].Visible = true;
            grdTraders.Columns["COA No"].Visible = true;
            grdTraders.Columns["GST No"].Visible = true;
            grdTraders.Columns["Name"].Visible = true;
           
            // Each optional column is included only when its custom label has text, and that label
            // becomes the column header. For example, a non-empty lblFld2 exports the Area column
            // under the label's text.
            if (Convert.ToString(lblFld1.Label).IsNotNullOrEmptyOrWhitespace())
            {
                grdTraders.Columns["Contact Person"].Visible = true;
                grdTraders.Columns["Contact Person"].Header = lblFld1.Label;
            }
            if (Convert.ToString(lblFld2.Label).IsNotNullOrEmptyOrWhitespace())
            {
                grdTraders.Columns["Area"].Visible = true;
                grdTraders.Columns["Area"].Header = lblFld2.Label;
            }
            if (Convert.ToString(lblFld3.Label).IsNotNullOrEmptyOrWhitespace())
            {
                grdTraders.Columns["Trader Type"].Visible = true;
                grdTraders.Columns["Trader Type"].Header = lblFld3.Label;
            }
            if (Convert.ToString(lblFld4.Label).IsNotNullOrEmptyOrWhitespace())
            {
                grdTraders.Columns["Remarks"].Visible = true;
                grdTraders.Columns["Remarks"].Header = lblFld4.Label;
            }
            if (Convert.ToString(lblFld5.Label).IsNotNullOrEmptyOrWhitespace())
            {
                grdTraders.Columns["Vehicle No"].Visible = true;
                grdTraders.Columns["Vehicle No"].Header = lblFld5.Label;
            }
            
            UiHelper.PrintGrid(grdTraders, this);

            // After printing, all ten columns are set to hidden regardless of their state before
            // the export, while the headers keep the label text.
            grdTraders.Columns["Phone / Mobile"].Visible = false;
            grdTraders.Columns["Column5"].Visible = false;
            grdTraders.Columns["COA No"].Visible = false;
            grdTraders.Columns["GST No"].Visible = false;
            grdTraders.Columns["Name"].Visible = false;
            grdTraders.Columns["Contact Person"].Visible = false;
            grdTraders.Columns["Area"].Visible = false;
            grdTraders.Columns["Trader Type"].Visible = false;
            grdTraders.Columns["Remarks"].Visible = false;
            grdTraders.Columns["Vehicle No"].Visible = false;
        }
    }
}
