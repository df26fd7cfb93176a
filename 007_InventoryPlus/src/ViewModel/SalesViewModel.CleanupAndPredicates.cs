/*
 * Handles the sales view model's phone lookup for cash-and-carry customers, default broker choice,
 * release of print and preview resources, posting of sales ledger rows, and small predicates. The
 * predicates compare entities with SelectedSalesHeader or SelectedCustomer as they stand at call
 * time, so those must be set before any predicate or ApplyLedgerFields runs. The phone lookup
 * writes both the header's customer ID and SelectedCustomer, and it falls back to the first cash
 * ledger.
 */
#region Using Directives
using System;
using System.Data;
using System.Linq;
using System.Windows.Forms;
using System.Windows;

using DevExpress.Xpf.Core;
using DevExpress.Mvvm;
using DevExpress.Xpf.Printing;
using DevExpress.XtraPrinting;
using DevExpress.Data.Filtering;
using DevExpress.Xpo;
using DevExpress.Data.Linq;
using DevExpress.Xpf.Dialogs;
using DevExpress.Data.Linq.Helpers;


using DevExpress.Xpf.Grid;

using InventoryPlus.Library;
using InventoryPlus.Service;

using NLog;
using DevExpress.XtraReports.UI;
using Business.Data;

#endregion

namespace InventoryPlus.ViewModel
{
    #region SalesViewModel Class

    public partial class SalesViewModel : BindableBase, IDisposable
    {
        #region Logger Implementation

        /// <summary>
        /// Logger for this class
        /// </summary>
        private static NLog.Logger logger = LogManager.GetCurrentClassLogger();

        #endregion

        #region Fetch Methods


        /// <summary>
        /// Does nothing while a customer is already selected. On a phone match it sets the header's
        /// customer ID and the matching cash ledger, then returns early.
        /// </summary>
        public void FindCashnCaryCustomerbyPhone(string strSearchString)
        {
            if (IsCustomerSelected == false)
            {

                if(strSearchString != null)
                {
                    if (strSearchString !="")
                    {
                        var customer = ViewModelFactory.GetCustomerMasterViewModel().FindCashnCaryCustomerbyPhone(strSearchString);
                        if (customer != null)
                        {
                            SelectedSalesHeader.CustomerID = customer.ID;
                            SelectedCustomer = ServiceFactory.Accounting.GetCashLedgers(false).FirstOrDefault(s => s.ID == customer.LedgerID?.ID);

                            RaisePropertyChanged("StudentLedger");
                            return;
                        }
                        else
                        {
                            // An unmatched phone clears any earlier customer on the header before
                            // the default ledger below is chosen.
                            SelectedSalesHeader.CustomerID = null;
                        }
                          
                    }
                    
                }

                // Reached for null, empty or unmatched search text, so the first cash ledger
                // becomes the default selection.
                SelectedCustomer = ServiceFactory.Accounting.GetCashLedgers(false).FirstOrDefault();


                RaisePropertyChanged("StudentLedger");
            }
        }

        /// <summary>
        /// Returns the ID of the first broker flagged IsDefault, or null when the collection is
        /// missing or has no default. If two brokers are flagged, the earlier one in collection
        /// order wins.
        /// </summary>
        private long? GetBrokerageId()
        {
            if (BrokerColl != null)
            {
                if (BrokerColl.Where(s => s.IsDefault == true).Count() > 0)
                    return BrokerColl.Where(s => s.IsDefault == true).FirstOrDefault().ID;
            }
            return null;
        }
        #endregion

        #region Clean up

        /// <summary>
        /// Function to handle the cleanup process.
        /// </summary>
        public void CleanupVM()
        {
            // Each stream is set to null after disposal, so a repeated cleanup call skips it
            // instead of disposing it again.
            if (PrintStream != null)
            {
                PrintStream.Dispose();
                PrintStream = null;
            }
            if (PreviewStream != null)
            {
                PreviewStream.Dispose();
                PreviewStream = null;
            }
            BillReport = null;

            SecondaryPlugin = null;
            InvoiceTemplateColl = null;
            visualPlugin = null;
        }
        #endregion

        #region Dispose Events

        /// <param name="disposing">Argument to tell the disposing status</param>
        protected virtual void Dispose(bool disposing)
        {
        }

        // Public implementation of Dispose pattern callable by consumers.
        public void Dispose()
        {
            // Dispose(bool) has an empty body, so disposing releases nothing here, and streams are
            // freed only through CleanupVM.
            Dispose(true);
        }

        #endregion

        /// <summary>
        /// Static, so a lock taken on it is shared by every instance of the view model.
        /// </summary>
        public static readonly object _staticReportLock = new object();

        /// <summary>
        /// Marks the row as posted and copies Quantity into StockQuantity. It stamps the header ID
        /// and posted date, the login date and a fixed "SAL-" reference, and needs
        /// SelectedSalesHeader to be non-null.
        /// </summary>
        private void ApplyLedgerFields(Sales_Ledger ledger)
        {
            ledger.IsPosted = true;

            ledger.StockQuantity = ledger.Quantity;
            ledger.SalesHeaderID = SelectedSalesHeader.ID;

            ledger.StockDate = SelectedSalesHeader.PostedDate;
            ledger.StockPosted = InventoryPlus.Library.Utility.Instance.LoginDate;
            ledger.StockReference = "SAL-";
        }

        private bool IsHeadOfSalesHeader(Heads s) { return s.ID == SelectedSalesHeader.SalesLedgerID; }

        private bool IsCouponForSalesHeader(Discount_Coupon s) { return s.Title == SelectedSalesHeader.CouponDiscountId; }

        private bool IsSelectedCustomerHead(Heads s) { return s.ID == SelectedCustomer.ID; }

        private bool IsCouponApplicable(Discount_Coupon s) { return s.Title == SelectedSalesHeader.CouponDiscountId; }

        private bool MatchesCustomerHead(Heads s) { return s.ID == SelectedCustomer.ID; }

        private bool IsCustomerLedgerHead(Heads s) { return s.ID == SelectedCustomer.ID; }

        /// <summary>
        /// A null header customer is compared as 0, so it matches only a record whose ID is 0.
        /// </summary>
        private bool IsHeaderCustomer(Customer_Master s) { return s.ID == (SelectedSalesHeader.CustomerID ?? 0); }

        private bool IsCustomerHead(Heads s) { return s.ID == SelectedCustomer.ID; }

        private bool IsCustomerHeadOfSelection(Heads s) { return s.ID == SelectedCustomer.ID; }

        private bool IsHeaderCustomerMaster(Customer_Master s) { return s.ID == (SelectedSalesHeader.CustomerID ?? 0); }

        /// <summary>
        /// As with customers, a null brokerage on the header becomes 0 before the comparison.
        /// </summary>
        private bool IsHeaderBrokerage(Brokerage s) { return s.ID == (SelectedSalesHeader.BrokerageID ?? 0); }

        private bool IsHeaderBrokerageMatch(Brokerage s) { return s.ID == (SelectedSalesHeader.BrokerageID ?? 0); }

        /// <summary>
        /// Null amounts count as zero, so a mode whose only payment line has amount 0 or null
        /// returns false.
        /// </summary>
        bool HasPaymentForMode(Payment_mode payment)
        {
            return SelectedSalesHeader.SalesPayment.Where(smc => (smc.Amount ?? 0) != 0).Select(ps => ps.PaymentModeID).Contains(payment.ID);
        }

    }

    #endregion
}
