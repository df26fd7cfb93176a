/*
 * Wraps an AutoCompleteLookup (cmbCustomer) as a customer picker that switches between two
 * customer lists. It keeps its dependency properties, the lookup's edit value and a shared
 * customer master view model in step. On load, and when the selected customer calls for it,
 * BindCustomerDropDown fills the lookup with cash-and-carry customers (lookup type "C") when the
 * selected customer has a positive Id, or with regular customers (type "E") otherwise, then picks
 * a value and raises CustomerSelectionChanged. The isBindingCustomers flag makes the selection
 * handler and the SelectedCustomer callback ignore changes a rebind makes itself. The select
 * button opens a modal dialog that exchanges the customer through the view model from
 * ViewModelFactory.
 */
using DevExpress.Xpf.Ribbon;
using InventoryPlus.Library;
using InventoryPlus.ViewModel;
using System;
using System.Collections;
using System.Collections.Generic;
using System.ComponentModel;
using System.Linq;
using System.Reflection;
using System.Windows;
using System.Windows.Controls;

namespace InventoryPlus.Views.CustomControl
{
    /// <summary>
    /// Interaction logic for CustomerLookupUC.xaml
    /// </summary>
    public partial class CustomerLookupUC : INotifyPropertyChanged
    {
        /// <summary>
        /// True only for the span of each rebind in BindCustomerDropDown. While it is set,
        /// cmbCustomer_SelectedIndexChanged and OnSelectedCustomerChanged return at once, so the
        /// rebind's own writes don't start another rebind or raise a second event.
        /// </summary>
        private bool isBindingCustomers;

        public static readonly DependencyProperty CustomerCollectionProperty =
            DependencyProperty.Register(nameof(CustomerCollection), typeof(IEnumerable), typeof(CustomerLookupUC),
                new PropertyMetadata(null, OnCustomerCollectionChanged));

        /// <summary>
        /// Two-way by default, so the Id the user picks reaches the bound source without
        /// Mode=TwoWay in XAML.
        /// </summary>
        public static readonly DependencyProperty SelectedCustomerIdProperty =
            DependencyProperty.Register(nameof(SelectedCustomerId), typeof(long?), typeof(CustomerLookupUC),
                new FrameworkPropertyMetadata(null, FrameworkPropertyMetadataOptions.BindsTwoWayByDefault, OnSelectedCustomerIdChanged));

        /// <summary>
        /// Also two-way by default. The Id of this customer decides which list BindCustomerDropDown
        /// loads.
        /// </summary>
        public static readonly DependencyProperty SelectedCustomerProperty =
            DependencyProperty.Register(nameof(SelectedCustomer), typeof(Business.Data.Heads), typeof(CustomerLookupUC),
                new FrameworkPropertyMetadata(null, FrameworkPropertyMetadataOptions.BindsTwoWayByDefault, OnSelectedCustomerChanged));

        /// <summary>
        /// Defaults to true. The callback runs only on a change, so the button's first visibility
        /// comes from the XAML until the value becomes false.
        /// </summary>
        public static readonly DependencyProperty ShowSelectButtonProperty =
            DependencyProperty.Register(nameof(ShowSelectButton), typeof(bool), typeof(CustomerLookupUC),
                new PropertyMetadata(true, OnShowSelectButtonChanged));

        /// <summary>
        /// Read here only when the select button copies it to the customer master view model before
        /// the dialog opens.
        /// </summary>
        public static readonly DependencyProperty IsEditProperty =
            DependencyProperty.Register(nameof(IsEdit), typeof(bool), typeof(CustomerLookupUC),
                new PropertyMetadata(false));

        public CustomerLookupUC()
        {
            InitializeComponent();
            // Each load rebinds the lookup from the view model, so a control removed and added
            // again picks up the current lists.
            Loaded += CustomerLookupUC_BindOnLoaded;
            Unloaded += CustomerLookupUC_Unloaded;
        }

        private void CustomerLookupUC_BindOnLoaded(object sender, RoutedEventArgs e)
        {
            BindCustomerDropDown();
        }

        /// <summary>
        /// Keeps handlers and subscribers attached so a control loaded again rebinds and still
        /// notifies its callers.
        /// </summary>
        private void CustomerLookupUC_Unloaded(object sender, RoutedEventArgs e)
        {
            try
            {
                // The view model is shared with the select dialog. It is cleared only while it
                // still holds this control's customer, and any exception here is swallowed so
                // unloading goes on.
                var vm = ViewModelFactory.GetCustomerMasterViewModel();
                if (vm.SelectedCustomer == SelectedCustomer)
                    vm.SelectedCustomer = null;
            }
            catch
            {
            }
        }

        public IEnumerable CustomerCollection
        {
            get => (IEnumerable)GetValue(CustomerCollectionProperty);
            set => SetValue(CustomerCollectionProperty, value);
        }

        public long? SelectedCustomerId
        {
            get => (long?)GetValue(SelectedCustomerIdProperty);
            set => SetValue(SelectedCustomerIdProperty, value);
        }

        public Business.Data.Heads SelectedCustomer
        {
            get => (Business.Data.Heads)GetValue(SelectedCustomerProperty);
            set => SetValue(SelectedCustomerProperty, value);
        }

        public bool ShowSelectButton
        {
            get => (bool)GetValue(ShowSelectButtonProperty);
            set => SetValue(ShowSelectButtonProperty, value);
        }

        public bool IsEdit
        {
            get => (bool)GetValue(IsEditProperty);
            set => SetValue(IsEditProperty, value);
        }

        public event EventHandler<CustomerSelectionChangedEventArgs> CustomerSelectionChanged;
        public event EventHandler SelectCustomerButtonClicked;

        private static void OnCustomerCollectionChanged(DependencyObject d, DependencyPropertyChangedEventArgs e)
        {
            var ucObj = d as CustomerLookupUC;
            // Replaces only the lookup's items; the next BindCustomerDropDown sets ItemsSource to
            // a view model list again.
            if (ucObj != null && ucObj.cmbCustomer != null)
                ucObj.cmbCustomer.ItemsSource = e.NewValue as IEnumerable;
        }

        private static void OnSelectedCustomerIdChanged(DependencyObject d, DependencyPropertyChangedEventArgs e)
        {
            var ucObj = d as CustomerLookupUC;
            // The equality check ends the loop when the lookup itself set the Id, because
            // EditValue already matches. Example: after ClearSelection sets EditValue to null and
            // the Id to 0, null differs from 0, so EditValue becomes 0.
            if (ucObj != null && ucObj.cmbCustomer != null && !Equals(ucObj.cmbCustomer.EditValue, e.NewValue))
                ucObj.cmbCustomer.EditValue = e.NewValue;
        }

        private static void OnSelectedCustomerChanged(DependencyObject d, DependencyPropertyChangedEventArgs e)
        {
            var ucObj = d as CustomerLookupUC;
            var cmb = ucObj?.cmbCustomer;
            // Returns during a rebind, because BindCustomerDropDown itself assigns
            // SelectedCustomer.
            if (cmb == null || ucObj.isBindingCustomers)
                return;
            var setBinding = false;
            var newCustomer = e.NewValue as Business.Data.Heads;
            // A null customer, as from ClearSelection, never triggers a rebind.
            if (newCustomer == null)
                return;
            else if (Equals(ucObj.SelectedCustomer, newCustomer) == false)
            {
                ucObj.BindCustomerDropDown();
                return;
            }
            // Rebinds in only two cases: type "E" with an Id of zero or less, or type "C" with a
            // positive Id. Example: type "C" and Id 42 set setBinding, and BindCustomerDropDown
            // reloads CashAndCarryCustomers; type "E" with Id 42 leaves the lookup as it is.
            var lookupType = cmb.LookupType;
            var hasId = newCustomer.Id > 0;
            if (string.Equals(lookupType, "E", StringComparison.Ordinal) && !hasId)
                setBinding = true;
            else if (string.Equals(lookupType, "C", StringComparison.Ordinal) && hasId)
                setBinding = true;
            if (setBinding)
                ucObj.BindCustomerDropDown();
        }

        private static void OnShowSelectButtonChanged(DependencyObject d, DependencyPropertyChangedEventArgs e)
        {
            var ucObj = d as CustomerLookupUC;
            if (ucObj != null && ucObj.btnSelect != null)
                ucObj.btnSelect.Visibility = (bool)e.NewValue ? Visibility.Visible : Visibility.Collapsed;
        }

        private void cmbCustomer_SelectedIndexChanged(object sender, RoutedEventArgs e)
        {
            // Ignores selection changes caused by BindCustomerDropDown reloading items and setting
            // EditValue; SyncSelectionAfterBinding raises the event for those.
            if (isBindingCustomers)
                return;
            var cus = (Business.Data.Heads)this.cmbCustomer.SelectedItem;
            var cId = (long?)cmbCustomer.EditValue;
            // Assigning SelectedCustomer runs OnSelectedCustomerChanged, which may rebind by the
            // lookup-type rule. Assigning SelectedCustomerId then finds EditValue equal and writes
            // nothing back.
            this.SelectedCustomer = cus;
            this.SelectedCustomerId = cId;

            // PreviousCustomerId is -1 at both places that raise this event.
            var imgHelper = CustomerSelectionChanged;
            if (imgHelper == null)
                return;
            imgHelper(this, new CustomerSelectionChangedEventArgs
            {
                SelectedCustomer = cus,
                SelectedCustomerId = cId,
                PreviousCustomerId = -1
            });
        }

        private void BtnSelect_OnClick(object sender, RoutedEventArgs e)
        {
            // IsEdit and the current customer go into the shared view model before ShowDialog,
            // which blocks until the dialog closes; its SelectedCustomer is read back afterward.
            var customerMasterObj = InventoryPlus.ViewModel.ViewModelFactory.GetCustomerMasterViewModel();
            var dlg = Views.Accounts.ManageCashCustomerDlg.GetInstance();
            customerMasterObj.IsEdit = this.IsEdit;
            customerMasterObj.SelectedCustomer = this.SelectedCustomer;
            dlg.ShowDialog();
            // This assignment may already rebind through OnSelectedCustomerChanged. The explicit
            // call then rebinds by the returned customer's Id, and SelectCustomerButtonClicked
            // fires only after that.
            SelectedCustomer = customerMasterObj.SelectedCustomer;
            BindCustomerDropDown();

            var imgHelper = SelectCustomerButtonClicked;
            if (imgHelper == null)
                return;
            imgHelper(this, EventArgs.Empty);
        }

        /// <summary>
        /// A positive Id loads CashAndCarryCustomers with type "C"; a null customer or an Id of
        /// zero or less loads CustomerColl with type "E". Each branch sets ItemsSource to null
        /// before assigning, so the lookup reloads even when the same collection returns, and wraps
        /// this in BeginInit/EndInit. It then sets EditValue to the Id or 0, clears the flag and
        /// syncs once.
        /// </summary>
        public void BindCustomerDropDown()
        {
            if (SelectedCustomer != null && SelectedCustomer.Id > 0)
            {
                isBindingCustomers = true;
                cmbCustomer.BeginInit();
                cmbCustomer.LookupType = "C";
                cmbCustomer.ItemsSource = null;
                cmbCustomer.ItemsSource = InventoryPlus.ViewModel.ViewModelFactory.GetCustomerMasterViewModel().CashAndCarryCustomers;
                cmbCustomer.EndInit();
                if (SelectedCustomer == null)
                    SelectedCustomer = InventoryPlus.ViewModel.ViewModelFactory.GetCustomerMasterViewModel().CashAndCarryCustomers.FirstOrDefault();
                // Example: a cash customer with Id 42 gives EditValue 42, which
                // SyncSelectionAfterBinding copies into SelectedCustomerId.
                cmbCustomer.EditValue = SelectedCustomer?.Id ?? 0;
                isBindingCustomers = false;
                // Runs after the flag is cleared, so this is the one CustomerSelectionChanged the
                // rebind raises.
                SyncSelectionAfterBinding();
            }
            else
            {
                isBindingCustomers = true;
                cmbCustomer.BeginInit();
                cmbCustomer.LookupType = "E";
                cmbCustomer.ItemsSource = null;
                cmbCustomer.ItemsSource = InventoryPlus.ViewModel.ViewModelFactory.GetCustomerMasterViewModel().CustomerColl;
                cmbCustomer.EndInit();
                // Falls back to the first regular customer. If CustomerColl is empty,
                // SelectedCustomer stays null and EditValue then becomes 0.
                if (SelectedCustomer == null)
                    SelectedCustomer = InventoryPlus.ViewModel.ViewModelFactory.GetCustomerMasterViewModel().CustomerColl.FirstOrDefault();
                cmbCustomer.EditValue = SelectedCustomer?.Id ?? 0;
                isBindingCustomers = false;
                SyncSelectionAfterBinding();
            }
        }

        /// <summary>
        /// The copy into SelectedCustomerId reaches its callback, which finds EditValue already
        /// equal. The event then carries the customer as it stands after the rebind.
        /// </summary>
        private void SyncSelectionAfterBinding()
        {
            var cId = (long?)cmbCustomer.EditValue;
            this.SelectedCustomerId = cId;
            CustomerSelectionChanged?.Invoke(this, new CustomerSelectionChangedEventArgs
            {
                SelectedCustomer = this.SelectedCustomer,
                SelectedCustomerId = cId,
                PreviousCustomerId = -1
            });
        }

        public int SelectedIndex
        {
            get
            {
                // These reflection-based members look the member up by name on cmbCustomer's
                // runtime type. When it doesn't exist, getters return -1 or null and setters do
                // nothing.
                var prop = this.cmbCustomer.GetType().GetProperty("SelectedIndex");
                if (prop == null)
                    return -1;
                return (int)prop.GetValue(this.cmbCustomer, null);
            }
            set
            {
                var prop = this.cmbCustomer.GetType().GetProperty("SelectedIndex");
                if (prop == null)
                    return;
                prop.SetValue(this.cmbCustomer, value, null);
            }
        }

        public object ItemsSource
        {
            get => this.cmbCustomer.ItemsSource;
            // A value that is not an IEnumerable becomes null through the as-cast.
            set => this.cmbCustomer.ItemsSource = value as IEnumerable;
        }

        public object SelectedItem
        {
            get
            {
                var prop = this.cmbCustomer.GetType().GetProperty("SelectedItem");
                if (prop == null)
                    return null;
                return prop.GetValue(this.cmbCustomer, null);
            }
        }

        public object EditValue
        {
            get => this.cmbCustomer.EditValue;
            set => this.cmbCustomer.EditValue = value;
        }

        public string ValueMember
        {
            get
            {
                var prop = this.cmbCustomer.GetType().GetProperty("ValueMember");
                if (prop == null)
                    return null;
                return prop.GetValue(this.cmbCustomer, null) as string;
            }
            set
            {
                var prop = this.cmbCustomer.GetType().GetProperty("ValueMember");
                if (prop == null)
                    return;
                prop.SetValue(this.cmbCustomer, value, null);
            }
        }

        public void BeginDataUpdate()
        {
            // Invokes the lookup's method of this name if it has one, else does nothing. Pair each
            // call with EndDataUpdate.
            MethodInfo methodInfo = this.cmbCustomer.GetType().GetMethod("BeginDataUpdate");
            if (methodInfo == null)
                return;
            methodInfo.Invoke(this.cmbCustomer, null);
        }

        public void EndDataUpdate()
        {
            MethodInfo methodInfo = this.cmbCustomer.GetType().GetMethod("EndDataUpdate");
            if (methodInfo == null)
                return;
            methodInfo.Invoke(this.cmbCustomer, null);
        }

        public void Focus()
        {
            // Moves focus to the inner lookup, not to the user control.
            cmbCustomer.Focus();
        }

        public void ClearSelection()
        {
            // Example: EditValue becomes null, then SelectedCustomer becomes null, whose callback
            // returns without rebinding. SelectedCustomerId then becomes 0, and its callback
            // writes 0 into EditValue.
            if (this.cmbCustomer != null)
                this.cmbCustomer.EditValue = null;
            this.SelectedCustomer = null;
            this.SelectedCustomerId = 0;
        }

        public AutoCompleteLookup GetLookupControl()
        {
            // Returns the inner lookup itself, so callers can change it beyond the properties
            // wrapped here.
            return cmbCustomer;
        }

        public event PropertyChangedEventHandler PropertyChanged;

        protected virtual void OnPropertyChanged(string propertyName)
        {
            // The delegate is read once, so a handler removed between the null check and the call
            // can't cause a null invocation.
            var imgHelper = this.PropertyChanged;
            if (imgHelper == null)
                return;
            imgHelper(this, new PropertyChangedEventArgs(propertyName));
        }
    }
}
