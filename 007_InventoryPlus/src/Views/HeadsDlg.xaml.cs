/*
 * Window for maintaining account heads: a DevExpress grid lists the heads and a form bound to an
 * AccountInfoViewModel edits one of them. The view model's SelectedItem is the shared state. Grid
 * selection, F4, New and Refresh set or reset it, while Save, Delete and the ledger button read
 * it. Save and Delete check access rights, locks and existing transactions before calling Vm.Save
 * with a mode code. When the window loads, the content is loaded first and a blank item is then
 * selected, so the form opens empty and ready for a new entry.
 */
using System;
using System.Windows;
using System.Windows.Controls;
using NLog;
using DevExpress.Xpf.Core;
using System.Windows.Input;
using InventoryPlus.Library;
using Business.Data;
using System.Linq;
using InventoryPlus.ViewModel;
using DevExpress.Xpf.Grid;
using DevExpress.Xpf.Printing.Native;
using InventoryPlus.Service;
using System.Globalization;
using System.Windows.Markup;

namespace InventoryPlus.Views
{
    /// <summary>
    /// Interaction logic for HeadsDlg.xaml
    /// </summary>
    public partial class HeadsDlg : ThemedWindow
    {
        #region ***** Data Member *****

        /// <summary>
        /// When true, a successful save of a new head sets DialogResult to true and closes the
        /// window instead of resetting the form. WPF allows DialogResult to be set only on a window
        /// opened with ShowDialog.
        /// </summary>
        public Boolean CloseDlgOnSave = false;

        private static Logger log = LogManager.GetCurrentClassLogger();

        #endregion


        #region ***** Properties *****

        private AccountInfoViewModel _Vm;
        /// <summary>
        /// The setter is private, so the view model is fixed at construction, and it is assigned
        /// before DataContext so the XAML bindings resolve against it.
        /// </summary>
        public AccountInfoViewModel Vm
        {
            get { return _Vm; }
            private set { _Vm = value; }
        }
        #endregion

        #region ***** Constructor *****

        /// <summary>
        /// Default constructor
        /// </summary>        
        public HeadsDlg()
        {
            InitializeComponent();

            this.PreviewKeyDown += new KeyEventHandler(HeadsDlg_PreviewKeyDown);
            this.Loaded += HeadsDlg_Loaded;
            Vm = ViewModelFactory.GetAccountInfoViewModel();
            this.DataContext = Vm;
        }

        /// <summary>
        /// Unlike the default constructor, this one does not subscribe to Loaded, so
        /// HeadsDlg_Loaded does not run for windows built this way.
        /// </summary>
        public HeadsDlg(long GroupId)
        {
            InitializeComponent();

            this.PreviewKeyDown += new KeyEventHandler(HeadsDlg_PreviewKeyDown);
            Vm = ViewModelFactory.GetAccountInfoViewModel();
            this.DataContext = Vm;
        }
        #endregion

        #region ***** Form Control Events *****

        private async void HeadsDlg_PreviewKeyDown(object sender, KeyEventArgs e)
        {
            // Ctrl+G opens the grid's search panel the first time and afterwards only moves focus
            // into it.
            if (e.Key == Key.G && (Keyboard.Modifiers & ModifierKeys.Control) == ModifierKeys.Control)
            {
                e.Handled = true;
                if (grdLedger.View.SearchControl == null)
                    grdLedger.View.ShowSearchPanel(true);
                else
                    grdLedger.View.SearchControl.Focus();
            }

            if (e.Key == Key.Escape)
            {
                e.Handled = true;
                // Answering No leaves the window open and skips the reload.
                if (DXMessageBox.Show(Library.Resources.ExitQuestion, Library.Resources.Hint, MessageBoxButton.YesNo, MessageBoxImage.Question) == MessageBoxResult.No)
                    return;
                // Busy checking starts before the awaited reload, and the window closes only after
                // the reload finishes.
                UiHelper.BeginBusyCheck();
                // Esc reloads the account cache after the user confirms and then closes
                // the window. LoadAllAccountsAsync is passed true.
                await ServiceFactory.Accounting.LoadAllAccountsAsync(true);
                this.Close();
            }
        }

        /// <summary>
        /// Button - New
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        private void btnNew_Click(object sender, RoutedEventArgs e)
        {
            // Starts a blank entry, puts the cursor in the name box and resets the type selector
            // to its first option.
            Vm.SelectedNewItem();
            txtName.Focus();
            obType.SelectedIndex = 0;
        }

        /// <summary>
        /// Button - Refresh
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        private void btnRefresh_Click(object sender, RoutedEventArgs e)
        {
            // The service's head list is refreshed first so that LoadContent reads the current
            // data.
            ServiceFactory.Accounting.GetAllHeads(true);
            Vm.LoadContent();
        }

        /// <summary>
        /// Function for refresh the text item
        /// </summary>
        public void RefreshScreen()
        {
            Vm.SelectedNewItem();
            txtName.Focus();
            obType.SelectedIndex = 0;
        }

        /// <summary>
        /// Button - Delete
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        private void btnDelete_Click(object sender, RoutedEventArgs e)
        {
            // The delete checks run in order and stop at the first failure: selection, the
            // AccountEdit right, the lock, and then existing transactions.
            long highLight = 0, purchase = 0, sales = 0;
            if (Vm.SelectedItem == null) return;
            if (AccessControlService.Instance.IsGranted(Constants.AccessRights.AccountEdit) == false)
            {
                DXMessageBox.Show(Library.Resources.HavenotGrant, Library.Resources.Warning, MessageBoxButton.OK, MessageBoxImage.Warning);
                return;
            }
            // A head whose GroupId equals the logged user's Id is treated as locked and cannot be
            // deleted.
            if (Vm.SelectedItem.GroupId == AccessControlService.Instance.LoggedUser.Id)
            {
                DXMessageBox.Show(Library.Resources.Cannot_Delete_Entry_Locked, Library.Resources.Warning, MessageBoxButton.OK, MessageBoxImage.Warning);
                return;
            }
            Vm.IsLedgerExistInTransaction(Vm.SelectedItem.Id, out highLight, out purchase, out sales);
            // Only the first nonzero count produces a message, so with highLight 0 and purchase 3
            // the user sees only the purchase warning.
            if (highLight > 0)
            {
                DXMessageBox.Show(Library.Resources.Highlight_Account_Exist, Library.Resources.Warning, MessageBoxButton.OK, MessageBoxImage.Warning);
                return;
            }
            else if (purchase > 0)
            {
                DXMessageBox.Show(Library.Resources.Purchase_Account_Exist, Library.Resources.Warning, MessageBoxButton.OK, MessageBoxImage.Warning);
                return;
            }
            else if (sales > 0)
            {
                DXMessageBox.Show(Library.Resources.Sales_Account_Exist, Library.Resources.Warning, MessageBoxButton.OK, MessageBoxImage.Warning);
                return;
            }
            // The default answer is No, so pressing Enter does not delete.
            if (MessageBox.Show(string.Format("{0} [ {1}] ?", Library.Resources.Delete_changes_question, Vm.SelectedItem.Name), Library.Resources.Warning,
                MessageBoxButton.YesNo, MessageBoxImage.Question, MessageBoxResult.No) == MessageBoxResult.No) return;
            Vm.Save(Constants.DELETE);
            DXMessageBox.Show(Library.Resources.Change_Deleted_successfully, Library.Resources.Information);
            RefreshScreen();
        }

        private void btnSave_Click(object sender, RoutedEventArgs e)
        {
            if (Vm.SelectedItem == null) return;
            // The name is trimmed, so a name of only spaces counts as empty.
            var name = txtName.Text.Trim();
            if (name.Length <= 0)
            {
                DXMessageBox.Show(Library.Resources.Group_Name_cannot_empty, Library.Resources.Hint, MessageBoxButton.OK, MessageBoxImage.Warning);
                return;
            }
            if (Vm.SelectedItem.GroupId == 0)
            {
                DXMessageBox.Show(Library.Resources.HavenotGrant_AmendSave, Library.Resources.Hint, MessageBoxButton.OK, MessageBoxImage.Warning);
                return;
            }
            // Which right is needed depends on isDeleteBtnEnable: when it is false the
            // AccountDetails right is checked, and when it is true the AccountEdit right is
            // checked.
            if (Vm.isDeleteBtnEnable == false && AccessControlService.Instance.IsGranted(Constants.AccessRights.AccountDetails) == false)
            {
                DXMessageBox.Show(Library.Resources.HavenotGrant, Library.Resources.Warning,
                    MessageBoxButton.OK, MessageBoxImage.Warning);
                return;
            }
            if (Vm.isDeleteBtnEnable && AccessControlService.Instance.IsGranted(Constants.AccessRights.AccountEdit) == false)
            {
                DXMessageBox.Show(Library.Resources.HavenotGrant, Library.Resources.Warning,
                    MessageBoxButton.OK, MessageBoxImage.Warning);
                return;
            }
            //Amend an existing account
            if (Vm.SelectedItem.Id > 0)
            {
                if (DXMessageBox.Show(string.Format("{0} [ {1}] ?", Library.Resources.Change_Account_Type_For_This_Account, Vm.SelectedItem.Name), Library.Resources.Hint,
                   MessageBoxButton.YesNo, MessageBoxImage.Question) == MessageBoxResult.Yes)
                {
                    Vm.Save(2);
                    DXMessageBox.Show(Library.Resources.Change_Saved_successfully, Library.Resources.Information);
                    RefreshScreen();
                }
                return;
            }

            // For a new head with a parent, saving is refused if any head in LedgerColl has the
            // same name as the parent, compared ignoring case under the current culture. For
            // example, with Parent "Assets" and a head named "assets" in the collection, the count
            // is 1 and the save stops.
            if (Vm.SelectedItem.Parent != null && Vm.LedgerColl.Where(CheckIfParentExistForThisChild).Count() > 0)
            {
                DXMessageBox.Show(Library.Resources.Account_Heads_Used_Transaction, Library.Resources.Hint);
                return;
            }

            // The confirmation text shows the parent value, not the new name.
            if (DXMessageBox.Show(string.Format("{0} [ {1}] ?", Library.Resources.Save_question, Vm.SelectedItem.Parent), Library.Resources.Hint,
                MessageBoxButton.YesNo, MessageBoxImage.Question) == MessageBoxResult.No) return;
            
            // Mode 1 inserts the new head, and a blank item is then selected before the window
            // either closes or resets.
            Vm.Save(1);
            Vm.SelectedNewItem();
            if (CloseDlgOnSave)
            {
                this.DialogResult = true;
                this.Close();
                return;
            }
            DXMessageBox.Show(Library.Resources.Change_Saved_successfully, Library.Resources.Information);
            RefreshScreen();
        }

        private void btnClose_Click(object sender, RoutedEventArgs e)
        {
            this.Close();
        }

        private void Button_Ledger_Click(object sender, RoutedEventArgs e)
        {
            // Opens the ledger for SelectedItem, which may not be the row whose button was
            // clicked: the general ledger page in the main window, filtered to this head (as the
            // page's own ledger filter picks heads by head_id); the dialog closes to show it.
            var ledger = new Views.Reports.GledgerReport();
            // The head id is copied into a local before the lambda, so the filter uses the value
            // from the moment of the click even if the selection changes before the page loads.
            long headId = Vm.SelectedItem.head_id;
            // The filter is applied in the page's Loaded handler because the page's controls are
            // set up only once it loads.
            ledger.Loaded += (s, a) => { ledger.chkAllFilterByLedger.IsChecked = true; ledger.cbHeads.SelectedItem = new System.Collections.Generic.List<object> { headId }; };
            ((MainWindow)Application.Current.MainWindow)._mainFrame.Navigate(ledger);
            // The window closes right after navigation starts, so the main frame shows the report.
            this.Close();
        }

        #region ***** Grid Events ***** 

       private void grdLedger_SelectedItemChanged(object sender, GridSelectionChangedEventArgs e)
        {
            // IsInitialized keeps the handler from acting on events raised while
            // InitializeComponent is still building the grid. Only a focused row with a handle
            // above 0 that returns a row object becomes SelectedItem.
            if (IsInitialized && grdLedger.View.FocusedRowHandle > 0 && grdLedger.GetFocusedRow() != null)
            {
                Vm.SelectedItem = grdLedger.GetFocusedRow() as Heads;
                ToggleGroup();
            }
        }

        private void gridControl1_PreviewKeyDown(object sender, KeyEventArgs e)
        {
            switch (e.Key)
            {
                case Key.F4:
                    // With a focused row, F4 loads it into the form. Without one, F4 focuses the
                    // first row so that the next F4 has a row to take.
                    if (grdLedger.GetFocusedRow() != null)
                    {
                        Vm.SelectedItem = grdLedger.GetRow(grdLedger.View.FocusedRowHandle) as Heads;
                        e.Handled = true;
                        ToggleGroup();
                    }
                    else
                    {
                        grdLedger.View.FocusedRowHandle = 0;
                        grdLedger.View.Focus();
                    }
                    break;
                default: break;

            }
        }
        #endregion
        private bool CheckIfParentExistForThisChild(Heads s)
        {
            // This is used as the predicate in btnSave_Click. It matches a head's Name against the
            // selected item's Parent, ignoring case under the current culture.
            return String.Equals(s.Name, Vm.SelectedItem.Parent, StringComparison.CurrentCultureIgnoreCase);
        }
        private void ToggleGroup()
        {
            // The group selector is disabled only for the head whose Id is 1 and is enabled for
            // every other head.
            if (Vm.SelectedItem.Id == 1)
            {
                cmbGroup.IsEnabled = false;
            }
            else
            {
                cmbGroup.IsEnabled = true;
            }
        }


        private void HeadsDlg_Loaded(object sender, RoutedEventArgs e)
        {
            // WPF bindings format numbers and dates with the element's Language, so this makes the
            // window follow the current culture.
            this.Language = XmlLanguage.GetLanguage(CultureInfo.CurrentCulture.IetfLanguageTag);
            // The content is loaded before the blank item is selected, and row 0 is focused so
            // that F4 works at once.
            Vm.LoadContent();
            Vm.SelectedNewItem();
            grdLedger.View.FocusedRowHandle = 0;
            txtName.Focus();
            obType.SelectedIndex = 0;
        }
        #endregion
    }
}
