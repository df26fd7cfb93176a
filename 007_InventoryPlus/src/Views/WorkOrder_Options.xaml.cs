/*
 * Options window for work orders, used to rename a work-order number, save work-order settings and
 * edit three note texts kept in PropertySettings. Every option button shares one Click handler,
 * which picks its action by comparing the button's trimmed Name. Each note button opens a modal
 * NoteDlg filled with the current setting and writes the text back only when it is not blank.
 * Escape closes the window through the OnKeyDown override.
 */
using InventoryPlus.GeneralSettings;
using InventoryPlus.ViewModel;
using InventoryPlus.Views.Others;
using System;
using System.Windows;
using System.Windows.Controls;
using System.Windows.Input;
using DevExpress.Xpf.Core;
using InventoryPlus.Library;

namespace InventoryPlus.Views
{
    public partial class WorkOrder_Options : ThemedWindow
    {
        WorkOrderViewModel vm;
        public WorkOrder_Options()
        {
            InitializeComponent();

            // The view model is taken from the same factory the other work-order windows use.
            DataContext = Vm = ViewModelFactory.GetWorkOrderViewModel();
            this.Loaded += WorkOrder_Options_Loaded;
        }

        public WorkOrderViewModel Vm
        {
            get { return vm; }
            private set { vm = value; }
        }

        private void WorkOrder_Options_Loaded(object sender, RoutedEventArgs e)
        {
            DataContext = Vm;
        }
        protected override void OnKeyDown(KeyEventArgs e)
        {
            if (e.Key == Key.Escape)
            {
                Close();
            }
            // The base handler still runs after Escape, so other key processing is kept.
            base.OnKeyDown(e);
        }
        /// <summary>
        /// Handles Click events for the option buttons.
        /// </summary>
        private void OptionsSaveButton_Click(object sender, RoutedEventArgs e)
        {
            // The handler assumes its sender is a Button; the names below decide which block runs.
            Button btn = sender as Button;

            // Cancel closes without returning, but none of the later name checks match btnCancel,
            // so nothing else runs.
            if (btn.Name.Trim().Equals("btnCancel"))
                Close();

            #region "Rename Work Order"

            if (btn.Name.Trim().Equals("btnRename"))
            {
                // Both the old and new numbers must be typed; if either is empty the click does
                // nothing.
                if (txtOldInvoiceNo.Text.Length == 0 || txtNewInvoiceNo.Text.Length == 0)
                    return;

                // Only an explicit No cancels; Yes continues to the rename.
                if (MessageBoxService.ShowMessage("Are you sure, you want to rename work order \"" + txtOldInvoiceNo.Text, Utility.DatabaseName, MessageBoxButton.YesNo, MessageBoxImage.Question) == MessageBoxResult.No)
                    return;

                // The rename uses the date from txtDate and a fixed note text; afterwards the
                // old-number box is cleared and onLoad reloads the view model.
                Vm.RenameWorkOrderNo(txtDate.DateTime, txtOldInvoiceNo.Text, txtNewInvoiceNo.Text, "Work order renamed");
                txtOldInvoiceNo.Text = "";
                MessageBoxService.ShowMessage("Purchase Invoice no is successfully renamed.", Utility.DatabaseName, MessageBoxButton.OK);
                Vm.onLoad();
                return;
            }
            #endregion
            #region "Save Changes"

            if (btn.Name.Trim().Equals("btnSave"))
            {
                if (MessageBoxService.ShowMessage("Are you sure, you want to save the changes.", Utility.DatabaseName, MessageBoxButton.YesNo, MessageBoxImage.Question) == MessageBoxResult.No)
                    return;
                // Settings are saved first and the journal refreshed afterwards, so the refresh
                // reflects the saved values.
                Vm.UpdateWorkOrderSettings();
                Vm.RefreshJournal();
            }
            #endregion
            #region "Email Notes"

            if (btn.Name.Trim().Equals("btnEmail"))
            {
                NoteDlg dlg = new NoteDlg();
                // The dialog is owned by the main window when it is active, otherwise by the last
                // window in the application's window list.
                dlg.Owner = Application.Current.MainWindow.IsActive ? Application.Current.MainWindow : Application.Current.Windows[Application.Current.Windows.Count - 1];
                dlg.txtNote.Text = PropertySettings.Instance.ReceiptHeader;
                dlg.ShowDialog();
                // A blank result leaves the stored ReceiptHeader unchanged, so the dialog cannot
                // clear it.
                if (Utility.IsBlank(dlg.txtNote.Text) == false)
                    PropertySettings.Instance.ReceiptHeader = dlg.txtNote.Text;
            }

            #endregion
            #region "SMS Notes"

            if (btn.Name.Trim().Equals("btnSMS"))
            {
                NoteDlg dlg = new NoteDlg();
                dlg.Owner = Application.Current.MainWindow.IsActive ? Application.Current.MainWindow : Application.Current.Windows[Application.Current.Windows.Count - 1];
                // Same flow as the email note, but it edits ReceiptFooter.
                dlg.txtNote.Text = PropertySettings.Instance.ReceiptFooter;
                dlg.ShowDialog();
                if (Utility.IsBlank(dlg.txtNote.Text) == false)
                    PropertySettings.Instance.ReceiptFooter = dlg.txtNote.Text;
            }

            #endregion
            #region "Prin Hand Signature"

            if (btn.Name.Trim().Equals("btnHandSignature"))
            {
                NoteDlg dlg = new NoteDlg();
                dlg.Owner = Application.Current.MainWindow.IsActive ? Application.Current.MainWindow : Application.Current.Windows[Application.Current.Windows.Count - 1];
                // Same flow again, this time editing ItemLabel.
                dlg.txtNote.Text = PropertySettings.Instance.ItemLabel;
                dlg.ShowDialog();
                if (Utility.IsBlank(dlg.txtNote.Text) == false)
                    PropertySettings.Instance.ItemLabel = dlg.txtNote.Text;                
            }

            #endregion
        }
    }
}
