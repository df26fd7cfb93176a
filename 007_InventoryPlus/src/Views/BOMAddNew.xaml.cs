/*
 * Shows a picker dialog over the stock journal view model, where choosing a BOM header prefills
 * the quantity box with that header's quantity. Pressing Select with a value chosen sets
 * IsBOMSelected and closes the window, so callers can read the choice afterwards.
 */
#region using directives

using System;
using System.Linq;
using System.Windows;
using System.Windows.Input;
using DevExpress.Xpf.Editors;
using System.Windows.Controls;
using InventoryPlus.ViewModel;

#endregion

namespace InventoryPlus.Views
{
    /// <summary>
    ///     Interaction logic for BOMAddNew.xaml
    /// </summary>
    public partial class BOMAddNew
    {
        #region Data Members

        /// <summary>
        /// Stays false when the window is closed by Close or with no BOM chosen, letting callers
        /// tell a selection from a cancel.
        /// </summary>
        public bool IsBOMSelected;

        #endregion

        #region Public Properties

        public StockJournalViewModel Vm { get; private set; }

        #endregion
        #region Constructor

        public BOMAddNew()
        {
            InitializeComponent();
            Vm = ViewModelFactory.GetStockJournalViewModel();
            DataContext = Vm;
            Loaded += EntityView_Loaded;
        }

        #endregion

        #region Private Methods

        private void EntityView_Loaded(object sender, RoutedEventArgs e)
        {
            Focus();
            // Taking keyboard focus on load sends key input to this window.
            Keyboard.Focus(this);
        }

        #endregion

        #region Event Handlers

        private void BtnSelected_OnClick(object sender, RoutedEventArgs e)
        {
            if (cmbBOM.EditValue == null)
                return;
            IsBOMSelected = true;
            Close();
        }

        private void BtnClose_OnClick(object sender, RoutedEventArgs e)
        {
            Close();
        }

        private void CmbBOM_OnEditValueChanged(object sender, EditValueChangedEventArgs e)
        {
            var id = Convert.ToInt64(e.NewValue);
            // An id with no matching header yields 1 through DefaultIfEmpty, and a header quantity
            // of 0 is turned into 1 below, so the box never starts at zero.
            var item = Vm.BOMHeaderColl.Where((s => s.HD_ID == id)).Select((s => s.HD_Qty)).DefaultIfEmpty(1).FirstOrDefault();
            txtQty.EditValue = decimal.Compare(item, decimal.Zero) == 0 ? 1 : item;
        }
        #endregion


    }
}
