/*
 * Shows a grid of purchase invoices in which a given batch appears. The constructor gets a view
 * model from the factory, binds it as DataContext and lets Escape close the window. The caller
 * then calls ShowAllTransactions, which fetches and binds the list. If the list is null or empty,
 * it shows a message, closes the window and returns false.
 */
using Business.Data;
using DevExpress.Xpf.Core;
using DevExpress.Xpf.Grid;
using InventoryPlus.ViewModel;
using System;
using System.Collections.Generic;
using System.Linq;
using System.Windows;
using System.Windows.Controls;
using System.Windows.Input;
using System.Windows.Markup;

namespace InventoryPlus.Views
{
    public partial class ItemsFoundInTransactions : ThemedWindow
    {
        public ItemDetailsViewModel Vm { get; private set; }

        /// <summary>
        /// Backing field for BatchNumberInInvoice; ShowAllTransactions sets it and checks it.
        /// </summary>
        private List<Purchase_invoice> _batchNumberInInvoice;
        public List<Purchase_invoice> BatchNumberInInvoice
        {
            get { return _batchNumberInInvoice; }
            set { _batchNumberInInvoice = value; }
        }

        public ItemsFoundInTransactions()
        {
            InitializeComponent();
            Vm = ViewModelFactory.GetItemDetailsViewModel();
            this.DataContext = Vm;
            this.KeyUp += KeyUpHandler;
            this.Loaded += new RoutedEventHandler(OnLoaded);
        }

        private void KeyUpHandler(object sender, KeyEventArgs e)
        {
            if (e.Key == Key.Escape)
                this.Close();
        }

        private void OnLoaded(object sender, RoutedEventArgs e)
        {
            // WPF formats bound dates and numbers as en-US unless Language is set; using the
            // current culture makes the grid follow the user's regional settings.
            XmlLanguage xmlLanguage = XmlLanguage.GetLanguage(System.Globalization.CultureInfo.CurrentCulture.Name);
            this.Language = xmlLanguage;
        }

        /// <summary>
        /// Id, uniqueBatchNo and whereCondition go to the query; batch_no only fills the not-found
        /// message.
        /// </summary>
        public bool ShowAllTransactions(long Id,Business.Data.Items SelectedItem, string batch_no,string uniqueBatchNo,string whereCondition)
        {
            BatchNumberInInvoice = Vm.GetAllTransactions(Id, uniqueBatchNo, whereCondition);
            grdItems.ItemsSource = BatchNumberInInvoice;

            // A null result and an empty list are both treated as "not found".
            if (_batchNumberInInvoice == null || _batchNumberInInvoice.Count() <= 0)
            {
                // The format string's {0} receives batch_no.
                MessageBox.Show(string.Format(ResourceHelper.Find("1544 Batch {0} is not found in any transactions!"), batch_no), WarningMessage, MessageBoxButton.OK, MessageBoxImage.Information);
                this.Close();
                return false;
            }
            return true;
        }
    }
}
