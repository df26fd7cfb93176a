/*
 * Maintains broker records in a themed dialog whose bindings and saves go through a broker view
 * model taken from the factory. On load, and after every save or delete, the form is reset to a
 * blank entry, and a sales entry page shown in the owner's frame has its other lists reloaded.
 * Before a save, the code checks access rights, the name, the brokerage type and, for new brokers,
 * duplicate names. It then makes sure the broker has a ledger by creating a sundry-creditor
 * account when none is linked. Keyboard shortcuts open the grid search and reload all accounts.
 */
using DevExpress.Xpf.Core;
using InventoryPlus.Library;
using InventoryPlus.Service;
using InventoryPlus.ViewModel;
using System;
using System.Linq;
using System.Windows;
using System.Windows.Input;
using Business.Data;
using static Business.Data.Constants;
using NLog;

namespace InventoryPlus.Views
{
    using Strings = Business.Data.Constants.Strings;
    /// <summary>
    /// Interaction logic for BrokerageDlg.xaml
    /// </summary>
    public partial class BrokerageDlg : ThemedWindow
    {
        private static Logger log = LogManager.GetCurrentClassLogger();

        /// <summary>
        /// Assigned once in the constructor and used as the DataContext; its SelectedItem is the
        /// broker currently being edited.
        /// </summary>
        public BrokerageViewModel Vm { get; private set; }

        public BrokerageDlg()
        {
            InitializeComponent();
            Vm = ViewModelFactory.GetBrokerageViewModel();
            DataContext = Vm;
            Loaded += BrokerageDlg_Loaded;
            KeyUp += BrokerageDlg_KeyUp;
        }

        private async void BrokerageDlg_KeyUp(object sender, KeyEventArgs e)
        {
            // Ctrl+F9 shows the grid's search panel the first time, and on later presses only
            // moves focus back to the existing search control.
            if ((e.Key == Key.F9) && ((e.KeyboardDevice.Modifiers & ModifierKeys.Control) == ModifierKeys.Control))
            {
                e.Handled = true;
                if (grdBroker.View.SearchControl == null)
                    grdBroker.View.ShowSearchPanel(true);
                else
                    grdBroker.View.SearchControl.Focus();
            }

            // F10 reloads every account after a Yes/No confirmation, whatever modifiers are held;
            // the busy check starts before the awaited load.
            if (e.Key == Key.F10)
            {
                e.Handled = true;

                if (MessageBox.Show(Strings.ReloadAccountsConfirm, Strings.MessageBoxTitle, MessageBoxButton.YesNo, MessageBoxImage.Question) == MessageBoxResult.No)
                    return;

                UiHelper.BeginBusyCheck();
                await ServiceFactory.Accounting.LoadAllAccountsAsync(true);
            }            
        }

        private void BrokerageDlg_Loaded(object sender, RoutedEventArgs e)
        {          
            // WPF bindings format by en-US unless Language is set, so this applies the user's
            // current culture to numbers and dates on the form.
            Language = System.Windows.Markup.XmlLanguage.GetLanguage(System.Globalization.CultureInfo.CurrentCulture.IetfLanguageTag);           
            // The broker data is loaded only for users with the HeadCreation right, but a blank
            // entry is prepared either way.
            if (AccessControlService.Instance.IsGranted(AccessRights.HeadCreation))
            {
                Vm.onLoad();
            }

            ResetEntry();
        }
           

        private void btnNew_Click(object sender, RoutedEventArgs e)
        {
            ResetEntry();
        }

        /// <summary>
        /// A Brokerage with ID 0 is what the save handler treats as a new record, so resetting
        /// always leaves the form in add mode.
        /// </summary>
        private void ResetEntry()
        {
            Vm.SelectedItem = new Brokerage
            {
                ID = 0,
                Active = false,
                Amount = 0
            };

            txtName.Focus();
            ReloadSalesEntry();
        }

        /// <summary>
        /// Runs as async void from ResetEntry, so the reload is not awaited, and it does nothing
        /// unless the owner is the main window currently showing a SalesEntry page.
        /// </summary>
        private async void ReloadSalesEntry()
        {
            MainWindow mainWindow = Owner as MainWindow;
            if (mainWindow == null)
                return;

            if (!(mainWindow._mainFrame.Content is SalesEntry))
                return;

            await ((SalesEntry)mainWindow._mainFrame.Content).Vm.onLoadOthersAsync();
        }

        private void btnDelete_Click(object sender, RoutedEventArgs e)
        {
            if (Vm.SelectedItem == null)
                return;

            if (!(AccessControlService.Instance.IsGranted(AccessRights.HeadCreation)))
            {
                MessageBox.Show(Strings.AccessDenied, Strings.MessageBoxTitle, MessageBoxButton.OK, MessageBoxImage.Information);
                return;
            }
           
            // The out count is the number of invoices that reference this broker; any non-zero
            // count blocks deletion.
            long sIDCount = 0;
            Vm.IsTraderExistInInvoice(Vm.SelectedItem.ID, out sIDCount);
            if (sIDCount > 0)
            {
                MessageBox.Show(Strings.BrokerAssociationMessage, Strings.MessageBoxTitle, MessageBoxButton.OK, MessageBoxImage.Information);
                return;
            }

            // MessageBoxResult.No is the default button, so pressing Enter on the prompt cancels
            // the delete.
            if (MessageBox.Show(String.Format(Strings.CONFIRM_DELETE_BRO, Vm.SelectedItem.Name), Strings.MessageBoxTitle, MessageBoxButton.YesNo, MessageBoxImage.Question, MessageBoxResult.No) == MessageBoxResult.No)
                return;

            Vm.SaveBroker(SAVEACTION.DELETED);              
            MessageBox.Show(Strings.CONFIRM_DELETE, Strings.MessageBoxTitle);

            ResetEntry();
        }

        private void btnSave_Click(object sender, RoutedEventArgs e)
        {
            if (!(AccessControlService.Instance.IsGranted(AccessRights.HeadCreation)))
            {
                MessageBox.Show(Strings.AccessDenied, Strings.MessageBoxTitle, MessageBoxButton.OK, MessageBoxImage.Information);
                return;
            }

            if (Vm.SelectedItem == null)
                return;

            // The name is read from the text box and trimmed, so a name made only of spaces is
            // rejected.
            int txtlength = txtName.Text.Trim().Length;
            if (txtlength < 1)
            {
                MessageBox.Show(Strings.BrokerValidation, Strings.MessageBoxTitle, MessageBoxButton.OK, MessageBoxImage.Stop);
                return;
            }

            // SelectedIndex is -1 when no brokerage type has been chosen.
            if (cmbBrokerageType.SelectedIndex <= -1)
            {
                MessageBox.Show(Strings.BrokerTypeMessage, Strings.MessageBoxTitle, MessageBoxButton.OK, MessageBoxImage.Stop);
                return;
            }


            if (Vm.SelectedItem != null)
            {
                // A positive ID marks an existing broker, which is updated; ID 0 takes the add
                // path below.
                if (Vm.SelectedItem.ID > 0)
                {
                    if (MessageBox.Show(String.Format(Strings.BrokerEditWarning, Vm.SelectedItem.Name), Strings.MessageBoxTitle, MessageBoxButton.YesNo, MessageBoxImage.Warning) == MessageBoxResult.No)
                        return;
                    CreateBrokerLedger();
                    Vm.SaveBroker(SAVEACTION.UPDATED);
                    MessageBox.Show(Strings.CONFIRM_UPDATE_BRO, Strings.MessageBoxTitle);
                }
                else
                {
                    if ((Vm.SelectedItem != null) && (Vm.SelectedItem.Name != null))
                    {
                        // The duplicate check ignores case under the current culture, so adding
                        // "ram" is refused when "Ram" is already in BrokerColl; it runs only for
                        // new brokers.
                        if (Vm.BrokerColl.Where(s => string.Equals(s.Name, Vm.SelectedItem.Name, StringComparison.CurrentCultureIgnoreCase))
                            .Count() > 0)
                        {
                            MessageBox.Show(Strings.BrokerAlreadyExist, Strings.MessageBoxTitle);
                            return;
                        }
                    }

                    if (MessageBox.Show(String.Format(Strings.ADD_CONFIRM_BRO, Vm.SelectedItem.Name), Strings.MessageBoxTitle, MessageBoxButton.YesNo, MessageBoxImage.Warning) == MessageBoxResult.No)
                        return;
                    // The ledger is created after confirmation but before SaveBroker, so the new
                    // LedgerId is stored along with the broker.
                    CreateBrokerLedger();
                    Vm.SaveBroker(SAVEACTION.SAVED);
                    MessageBox.Show(Strings.CONFIRM_ADD, Strings.MessageBoxTitle);
                }

                ResetEntry();
            }
        }

        /// <summary>
        /// Returns early when a ledger is already linked; otherwise saves a new account named and
        /// aliased after the broker, typed SundryCreditors, and copies the Id of the saved account
        /// into the broker's LedgerId.
        /// </summary>
        private void CreateBrokerLedger()
        {
            if (Vm.SelectedItem.LedgerId > 0)
                return;

            AccountInfoViewModel accountVm = ViewModelFactory.GetAccountInfoViewModel();
            accountVm.LoadContent();
            accountVm.SelectedNewItem();
            accountVm.SelectedItem.Name = Vm.SelectedItem.Name;
            accountVm.SelectedItem.Alias = Vm.SelectedItem.Name;
            accountVm.SelectedItem.ObjectType = ObjectType.SundryCreditors;
            accountVm.Save(SAVEACTION.SAVED);

            Vm.SelectedItem.LedgerId = accountVm.SelectedItem.Id;
        }

        private void btnClose_Click(object sender, RoutedEventArgs e)
        {
            this.CloseDialog();
        }

        private void cmbBrokerage_SelectionChanged(object sender, System.Windows.Controls.SelectionChangedEventArgs e)
        {
            // Ignores selection changes raised while the window is still loading and those that
            // clear the combo.
            if (!IsLoaded || cmbBrokerageType.SelectedItem == null)
                return;

            lblAmountType.Label = (cmbBrokerageType.SelectedItem as ChoiceList).Description;
            if (txtAmount != null)
            {
                // The cap is reset to 99999999 on every change, then lowered for the first type.
                // Example: moving from index 1 with amount 500 to index 0 sets the amount to 0 and
                // its maximum to 100.
                txtAmount.MaxValue = 99999999;
                if (cmbBrokerageType.SelectedIndex == 0)
                {
                    if (txtAmount.Value != Decimal.Zero)
                        txtAmount.Value = Decimal.Zero;
                    txtAmount.MaxValue = 100;
                }
            }
        }

        /// <summary>
        /// Opens the account-head dialog preset to sundry creditors and set to close on save, then
        /// refreshes the broker view model when it returns true.
        /// </summary>
        private void btnCreateLedger_Click(object sender, RoutedEventArgs e)
        {
            HeadsDlg headCreation = null;
            bool? result = null;

            UiHelper.BeginBusyCheck();

            headCreation = new HeadsDlg(ObjectType.SundryCreditors);
            headCreation.Owner = this;
            headCreation.CloseDlgOnSave = true;

            headCreation.Vm.LoadContent();
            headCreation.RefreshScreen();
            headCreation.Vm.SelectedItem.ObjectType = ObjectType.SundryCreditors;

            headCreation.obType.SelectedIndex = 0;
            result = headCreation.ShowDialog();

            if (result == true)
            {
                Vm.onLoad();

                if (headCreation.Vm.LedgerColl != null)
                {
                    // Selects the Id of the last ledger in the head dialog's collection and moves
                    // focus to the ledger combo.
                    cmbLedgerName.SelectedValue = headCreation.Vm.LedgerColl.LastOrDefault().Id;
                    cmbLedgerName.Focus();
                }
            }
        }

        private void cmbLedgerName_SelectionChanged(object sender, System.Windows.Controls.SelectionChangedEventArgs e)
        {
            if (Vm.SelectedItem != null)
            {
                if (Vm.SelectedItem.LedgerId > 0)
                {
                    // The ledger name only fills an empty broker name and never overwrites a typed
                    // one; if no ledger matches LedgerId, DefaultIfEmpty supplies "", so the name
                    // stays blank.
                    if (string.IsNullOrEmpty(Vm.SelectedItem.Name))
                    {
                        Vm.SelectedItem.Name = Vm.LedgerColl.Where(s => s.Id == Vm.SelectedItem.LedgerId).Select(s => s.Name).DefaultIfEmpty("").FirstOrDefault();
                    }
                }
            }
        }
    }
}
