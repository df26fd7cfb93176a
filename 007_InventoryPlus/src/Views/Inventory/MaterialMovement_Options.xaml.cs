/*
 * Runs the material movement options window, which binds a view model from ViewModelFactory as its
 * DataContext and closes on Escape. One click handler serves several buttons and branches on the
 * clicked button's Name.
 */
using System;
using System.Globalization;
using System.Windows;
using System.Windows.Controls;
using System.Windows.Input;
using System.Windows.Markup;
using Business.Data;
using static Business.Data.Constants;
using InventoryPlus.Library;
using InventoryPlus.ViewModel;
using Common;

namespace InventoryPlus.Views.Inventory
{
    public partial class MaterialMovement_Options
    {
        public MaterialMovement_Options()
        {
            this.InitializeComponent();
            this.Loaded += new RoutedEventHandler(this.MaterialMovement_Options_Loaded);
            // The view model is fetched after InitializeComponent and then set as DataContext on
            // the next line, which is when the XAML bindings resolve against it.
            this.Vm = ViewModelFactory.GetMaterialMovementViewModel();
            this.DataContext = this.Vm;
        }

        void MaterialMovement_Options_Loaded(object sender, RoutedEventArgs e)
        {
            // Sets Language from the current culture so WPF bindings format dates and numbers by
            // the user's locale.
            this.Language = XmlLanguage.GetLanguage(CultureInfo.CurrentCulture.IetfLanguageTag);
        }

        public MaterialMovementViewModel Vm { get; private set; }

        protected override void OnKeyDown(KeyEventArgs e)
        {
            // Escape closes the window, and the key is still passed on to base afterwards.
            if (e.Key == Key.Escape)
            {
                this.Close();
            }

            base.OnKeyDown(e);
        }

        private void btnSaveAs_Click(object sender, RoutedEventArgs e)
        {
            // The handler is shared by several buttons, so it casts sender with as and compares
            // its Name against fixed button names.
            Button myControl = sender as Button;
            if (myControl.Name.Equals("btnRebalanceQty"))
            {
                this.Close();
            }

            // Only btnReindex reaches this branch, and only after the user confirms. It updates
            // work-order settings and then refreshes the ledger, in that order, and declining
            // returns before either call.
            bool isCostRebalance = myControl.Name.Equals("btnReindex");
            if (isCostRebalance)
            {
                if (InformationMessage.ConfirmationMessage("Are you sure to Re-index the Assembly BOM?") == false)
                {
                    return;
                }

                this.Vm.UpdateWorkOrderSettings();
                this.Vm.RefreshMaterialMovementLedger();
            }
        }
    }
}
