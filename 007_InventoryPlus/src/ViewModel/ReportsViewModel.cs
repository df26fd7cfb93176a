/*
 * Loads account heads and users, then builds cashier sales-invoice reports from a query that joins
 * sales headers with their payments. LoadContent runs from the constructor and must fill UsersColl
 * before SearchInvoiceByCashiers, which looks up cashier and creator users there.
 * SearchInvoiceByCashiers groups payment rows under one header per ledger key via IsSameLedger,
 * then derives payment text and user links per header. SearchInvoiceByCashiersSummary returns the
 * payment rows flat. Both append the caller's condition to the SQL, rewrite some Payment_Mode
 * values to provider strings with sign flips, and report the result count through recCount.
 */
#region

using System.Collections.Generic;
using Business.Data;
using Common.Utilities;

#endregion

namespace InventoryPlus.ViewModel
{
    using System;
    using System.Linq;
    using System.Threading.Tasks;
    using DevExpress.Mvvm;
    using Dapper;
    using NLog;
    using ServiceFactory = Service.ServiceFactory;

    public partial class ReportsViewModel : BindableBase
    {
        #region Public Constructors

        public ReportsViewModel()
        {
            LoadContent();
        }

        #endregion

        #region Private Fields

        private static readonly Logger Logger = LogManager.GetCurrentClassLogger();

        private List<Users> _UsersColl;

        private List<Heads> _HeaderColl;
        #endregion

        #region Public Properties

        public List<Users> UsersColl
        {
            get => _UsersColl;
            set
            {
                _UsersColl = value;
                this.RaisePropertyChanged(nameof(UsersColl));
            }
        }

        public List<Heads> HeaderColl
        {
            get => _HeaderColl;
            set
            {
                _HeaderColl = value;
                RaisePropertyChanged(nameof(HeaderColl));
            }
        }

        #endregion

        #region Public Methods and Operators

        public void LoadContent()
        {
            HeaderColl = ServiceFactory.Accounting.GetAllHeads(false);
            // Every Users row is loaded, unfiltered, so later lookups by Id can match any user.
            UsersColl = (from t in DataProvider.Dapper.Connection().Query<Users>("SELECT * FROM Users")
                         select t).ToList();
        }

        public List<Sales_Header_Ledger> SearchInvoiceByCashiers(string condition, out long recCount)
        {
            Logger.Trace("Called SearchInvoiceByCashiers");
            List<Sales_Header_Ledger> objSales = new List<Sales_Header_Ledger>();
            recCount = 0;
            try
            {
                // A payment whose Head is in this Id list counts as cash received; any other
                // payment counts as card received.
                var CashAccountColl = ServiceFactory.Accounting.GetCashLedgers(false).Select(ss => ss.Id).ToList();

                // Dapper maps each joined row to a header and a payment, splitting the columns at
                // the second Id; a header with no payment row gets a null payment from the left
                // join. The condition is appended as raw SQL right after the closing parenthesis,
                // so it must be empty or start with its own connective.
                objSales = (from t in DataProvider.Dapper.Connection().Query<Sales_Header_Ledger, Sales_payment, Sales_Header_Ledger>("SELECT * FROM SalesHeader_Ledger SHL LEFT OUTER JOIN Sales_payment SP ON SHL.Id = SP.Sales_Master_Id WHERE (" + UserAccessIds.Approve_Sales_Invoice.ToString("D") + " = " + UserAccess + " OR CreatedUser = '" + Login.Id + "') " + condition + " AND SHL.Deleted = " + Convert.ToInt32(true), 
                           (sales_Header_Ledger, sales_payment) =>
                           {
                               if (sales_payment != null)
                               {
                                   sales_Header_Ledger.Sales_payments_Ledger.Add(sales_payment);
                                   // Totals are summed over this row object's own payment list,
                                   // and s.Head.Value requires every such payment to have a Head.
                                   sales_Header_Ledger.CashReceived = sales_Header_Ledger.Sales_payments_Ledger.Where(s => CashAccountColl.Contains(s.Head.Value)).Sum(s => s.Amount ?? 0);
                                   sales_Header_Ledger.CardReceived = sales_Header_Ledger.Sales_payments_Ledger.Where(s => !CashAccountColl.Contains(s.Head.Value)).Sum(s => s.Amount ?? 0);
                                   sales_Header_Ledger.Payment_Mode = sales_payment.Payment_Mode;
                               }

                               Sales_Header_Ledger salesHeader;
                               // The first row with a given key is kept and its payment list is
                               // reset; later rows add their payment to it. For example, an
                               // invoice paid in cash and by card gives two rows but one header
                               // with two payments.
                               if (objSales.Count(s => IsSameLedger(s, sales_Header_Ledger)) != 0)
                               {
                                   salesHeader = objSales.Where(s => IsSameLedger(s, sales_Header_Ledger)).FirstOrDefault();
                               }
                               else
                               {
                                   salesHeader = sales_Header_Ledger;
                                   objSales.Add(salesHeader);
                                   salesHeader.Sales_payments_Ledger = new List<Sales_payment>();
                               }

                               if (sales_payment != null)
                               {
                                   salesHeader.Sales_payments_Ledger.Add(sales_payment);
                               }
                               // Returning the kept header for every row produces repeated
                               // references, which the Distinct call below removes.
                               return salesHeader;
                           } , splitOn: "Id") select t).Distinct().ToList();

                // Each iteration writes only to its own header and reads UsersColl, which
                // LoadContent must already have filled.
                Parallel.ForEach(objSales, itm =>
                {
                    if (itm.Sales_payments_Ledger != null)
                    {
                        itm.Sales_payments_Ledger.Where(s => string.IsNullOrEmpty(s.Payment_Type)).ForEach(s => s.Payment_Type = SingletonHolder193.Get());
                        // With a single payment, Change is just that payment's type; the separator
                        // only matters when there are more.
                        itm.Change = string.Join(ResourceTable.GetString(121074), itm.Sales_payments_Ledger.Select(s => s.Payment_Type));

                        if (itm.Sales_payments_Ledger.Count > 1)
                        {
                            itm.Change = "";
                            // Each payment is listed with its Amount minus Receive_amt, counting
                            // nulls as 0; for example, Amount 100 and Receive_amt 120 gives -20.
                            // The separator is added only before the second and later entries.
                            foreach (var item1 in itm.Sales_payments_Ledger)
                            {
                                if (itm.Change.Length > 0)
                                {
                                    itm.Change += ResourceTable.GetString(121072);
                                }
                                itm.Change += item1.Payment_Type + ResourceTable.GetString(121077) + ((item1.Amount ?? 0) - (item1.Receive_amt ?? 0)).ToString() + ResourceTable.GetString(121083);
                            }
                        }
                    }
                    if (!itm.Cashier.IsNull())
                    { 
                        itm.CashierUser = UsersColl.FirstOrDefault(s => s.Id == itm.Cashier.Value);
                    }
                    if (!itm.CreatedUser.IsNull())
                    {
                        itm.CreatedUserUser = UsersColl.FirstOrDefault(s => s.Id == itm.CreatedUser.Value);
                    }
                });

                objSales.Where(s => s.Payment_Mode == ResourceTable.GetString(120990)).ToList().ForEach(s => s.Payment_Mode = AuditTrailPrefixProvider.Get());
                // Headers with this mode also get CashReceived negated, so 50 becomes -50 and null
                // becomes 0.
                objSales.Where(s => s.Payment_Mode == ResourceTable.GetString(120988)).ToList().ForEach(s =>
                {
                    s.Payment_Mode = AuditTrailSuffixProvider.Get();
                    s.CashReceived = -1 * (s.CashReceived ?? 0);
                });

                // recCount is the number of grouped headers, not the number of joined rows.
                recCount = objSales.Count();
            }
            catch (Exception exception)
            {
                // On failure the error is logged and recCount stays 0; the returned list holds
                // whatever headers had been collected before the exception.
                Logger.Fatal(exception, "Error in SearchInvoiceByCshashiers");
            }
            return objSales;
        }

        public List<Sales_payment> SearchInvoiceByCashiersSummary(string condition, out long recCount)
        {
            Logger.Trace("Called SearchInvoiceByCashiers");
            List<Sales_payment> objpayment = new List<Sales_payment>();
            recCount = 0;
            try
            {
                // Unlike the detailed search, this query adds a PostEntry filter and maps each
                // joined row straight to a Sales_payment, one result per row, with no grouping.
                objpayment = (from t in DataProvider.Dapper.Connection().Query<Sales_payment>("SELECT * FROM SalesHeader_Ledger SHL LEFT OUTER JOIN Sales_payment SP ON SHL.Id = SP.Sales_Master_Id WHERE SHL.PostEntry = " + Convert.ToInt32(true) + " AND (" + UserAccessIds.Approve_Sales_Invoice.ToString("D") + " = " + UserAccess + " OR CreatedUser = '" + Login.Id + "') " + condition + " AND SHL.Deleted = " + Convert.ToInt32(true))
                              select t).AsList();
                // The rewrites below run only if at least one row has the mode checked here;
                // otherwise the rows come back exactly as queried.
                if (objpayment.Where(s => s.Payment_Mode == ResourceTable.GetString(121058)).Count() > 0)
                {
                    objpayment.Where(s => s.Payment_Mode == ResourceTable.GetString(121056)).ToList().ForEach(s =>
                    {
                        s.Payment_Mode = AuditTrailPrefixProvider.Get();
                        s.Payment_Type = s.Payment_Type + ResourceTable.GetString(121062) + AuditTrailPrefixProvider.Get() + ResourceTable.GetString(121067);
                    });
                    objpayment.Where(s => s.Payment_Mode == ResourceTable.GetString(121065)).ToList().ForEach(s =>
                    {
                        s.Payment_Mode = AuditTrailSuffixProvider.Get();
                        // Both amounts are negated with nulls taken as 0, so 30 becomes -30, which
                        // offsets these rows in any sum of the summary.
                        s.Amount = -1 * (s.Amount ?? 0);
                        s.Receive_amt = -1 * (s.Receive_amt ?? 0);
                        s.Payment_Type = s.Payment_Type + ResourceTable.GetString(121071) + AuditTrailSuffixProvider.Get() + ResourceTable.GetString(121068);
                    });
                }
                // Here recCount counts payment rows, so one invoice with two payments contributes
                // two.
                recCount = objpayment.Count();
            }
            catch (Exception exception)
            {
                // As in the detailed search, the error is only logged, and the caller gets
                // recCount 0.
                Logger.Fatal(exception, "Error in SearchInvoiceByCshashiers");
            }
            return objpayment;
        }

        #endregion

        #region Private Methods

        /// <summary>
        /// Rows share a header only when all five fields match; the same Id with a different
        /// Payment_Mode yields separate headers.
        /// </summary>
        private static bool IsSameLedger(Sales_Header_Ledger s, Sales_Header_Ledger salesHeader)
        {
            return s.Id == salesHeader.Id
                   && s.Date == salesHeader.Date
                   && s.Payment_Mode == salesHeader.Payment_Mode
                   && s.InvoiceNumber == salesHeader.InvoiceNumber
                   && s.CounterId == salesHeader.CounterId;
        }

        #endregion
    }
}
