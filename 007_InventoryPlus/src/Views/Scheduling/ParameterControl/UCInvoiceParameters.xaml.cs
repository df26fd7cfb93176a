/*
 * Scheduling parameter panel for invoices that presets its two date fields to 1 when loaded. It
 * builds a comma-joined string from the session's company id and the chosen invoice type radio
 * button, whose label comes from localized Texts.
 */
using System.Windows;
using System.Windows.Controls;
using InventoryPlus.ViewModel;
using Business.Data;
using DevExpress.XtraPrinting;
using System;
using LocalResources;

namespace InventoryPlus.Views.Scheduling.ParameterControl
{
    /// <summary>
    /// Interaction logic for UCInvoiceParameters.xaml
    /// </summary>
    public partial class UCInvoiceParameters : UserControl
    {

        public UCInvoiceParameters()
        {
            InitializeComponent();
            Loaded += UCInvoiceParameters_Loaded;
        }


        #region GetParameter

        public string GetParameters()
        {
            string voucherType = null;
            bool? isSales;
            string invoiceTypes = Texts.Invoice;
            voucherType = "";
            // This starts as ",<CompanyId>,", which is at least two characters long, so the Length
            // > 1 checks below are met.
            voucherType = voucherType + "," + Session.Current.CompanyId + ",";
            isSales = rbtnPurchase.IsChecked;
            if (isSales == true)
            {
                invoiceTypes = Texts.purchase;
                if (voucherType.Length > 1)
                {
                    voucherType = voucherType + "," + invoiceTypes + ",";
                }
                // Only the purchase branches trim commas: with company 3 and a purchase label P,
                // ",3,,P," becomes "3,,P" and the method returns "3,,P,P".
                voucherType = voucherType.Trim(',');
            }
            isSales = rbtnPurchaseReturn.IsChecked;
            if (isSales == true)
            {
                invoiceTypes = Texts.purchaseReturn;
                if (voucherType.Length > 1)
                {
                    voucherType = voucherType + "," + invoiceTypes + ",";
                }
                voucherType = voucherType.Trim(',');
            }
            isSales = rbtnSales.IsChecked;
            if (isSales == true)
            {
                // The sales branches skip the trim, so with company 3 and sales label S the result
                // is ",3,,S,,S".
                invoiceTypes = Texts.sale;
                if (voucherType.Length > 1)
                {
                    voucherType = voucherType + "," + invoiceTypes + ",";
                }
            }

            isSales = rbtnSalesReturn.IsChecked;
            if (isSales == true)
            {
                invoiceTypes = Texts.saleReturn;
                if (voucherType.Length > 1)
                {
                    voucherType = voucherType + "," + invoiceTypes + ",";
                }
            }
           
            // The chosen type's label is appended once more; if no radio button is checked,
            // invoiceTypes keeps Texts.Invoice and the result takes the form ",3,,<Invoice
            // label>".
            return voucherType + "," + invoiceTypes;
        }

        #endregion
     
        private void UCInvoiceParameters_Loaded(object sender, RoutedEventArgs e)
        {
            txtFromDate.EditValue = 1;
            txtToDate.EditValue = 1;
        }
    }
}
