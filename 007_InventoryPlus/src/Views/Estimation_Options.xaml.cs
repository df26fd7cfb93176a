/*
 * Options window for estimations, bound to the estimation view model from ViewModelFactory. One
 * click handler routes by button name. It can close the window, save defaults after a confirmation
 * and rebuild report layouts, or rename an estimation number for the chosen trader after checks
 * and a confirmation. Changing the bill template also rebuilds the layout at once. Escape closes
 * the window.
 */
using System.Windows;
using System.Windows.Controls;
using System.Windows.Input;
using InventoryPlus.ViewModel;
using LocalResources;
using InventoryPlus.Library;
using DevExpress.Xpf.Bars;
using Business.Data;
using InventoryPlus.Service;
using InventoryPlus;

namespace InventoryPlus.Views
{
    /// <summary>
    /// Interaction logic for Estimation_Options.xaml
    /// </summary>
    public partial class Estimation_Options : DevExpress.Xpf.Core.ThemedWindow
    {
        public EstimationViewModel Vm { get; private set; }
        public Estimation_Options()
        {
            this.InitializeComponent();
            // The same instance serves as DataContext and Vm, so XAML bindings and the handlers
            // work on one view model.
            this.DataContext = Vm = ViewModelFactory.GetEstimationViewModel();
        }

        protected override void OnKeyDown(System.Windows.Input.KeyEventArgs e)
        {
            switch(e.Key)
            {
                case Key.Escape:
                    this.Close();
                    break;
            }
            
            base.OnKeyDown(e);
        }

       

        private void btnSave_Click(object sender, RoutedEventArgs e)
        {
            Button btn = sender as Button;
            // Dispatch depends on the XAML button Name. A button whose name matches no case does
            // nothing.
            switch (btn.Name)
            {
                case "btnClose":
                    this.Close();
                    break;

                case "btnSetDefault":
                    // Answering No returns before anything is saved.
                    if (MessageBox.Show(SH.OM_SURE_TO_SET_ESTIMATION_OPTIONS, ForStrings.CaptionMessageBox, System.Windows.MessageBoxButton.YesNo, MessageBoxImage.Question) == MessageBoxResult.No) return;

                    // Defaults are saved before the layouts are rebuilt.
                    Vm.SaveEstimationDefaults();

                    //Build report layouts
                    Vm.BuildReportLayout();


                    MessageBox.Show(SH.OM_ESTIMATION_OPTIONS_SAVED, ForStrings.CaptionMessageBox, MessageBoxButton.OK);
                    break;

                case "btnRename":
                    // With no trader selected or either number empty, the handler returns without
                    // any message.
                    if (cmbTrader.SelectedIndex < 0) return;
                    if (txtOldNo.Text.Length == 0 ||  txtNewNo.Text.Length == 0)
                    {
                        return;
                    }

                    if (MessageBox.Show(string.Format(SH.OM_SURE_TO_RENAME_ESTIMATION, txtOldNo.Text), ForStrings.CaptionMessageBox, System.Windows.MessageBoxButton.YesNo, MessageBoxImage.Question) == MessageBoxResult.No) return;

                    // The trader id is the combo's SelectedValue converted with ToInt.
                    Vm.RenameEstimationNo(cmbTrader.SelectedValue.ToInt(), txtOldNo.Text, txtNewNo.Text);

                    MessageBox.Show(SH.OM_ESTIMATION_OPTIONS_SAVED, ForStrings.CaptionMessageBox, MessageBoxButton.OK);

                    break;
            }
            
        }

        /// <summary>
        /// Any template change rebuilds the layout right away, without saving defaults.
        /// </summary>
        private void cmbBillTemplate_SelectionChanged(object sender, SelectionChangedEventArgs e)
        {
            Vm.BuildReportLayout();
        }

        private void txtEstimationNo_EditValueChanged(object sender, DevExpress.Xpf.Editors.EditValueChangedEventArgs e)
        {
           
        }

        
    }
}
