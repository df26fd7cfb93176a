/*
 * Turns dynamic bill rows into bill-wise payment records for one customer head, then fills their
 * due date and overdue days from the head's credit days; Head must be set before any method runs.
 */
using Business.Data;
using IDBProvider;
using System;

namespace InvPlusDBProvider
{
    public partial class SQLHelperInvPlus : ISqlHelper
    {
        private sealed partial class CustomerBalanceContext
        {
            public Heads Head;

            /// <summary>
            /// Members of the dynamic row are resolved at runtime, so a row lacking one of these
            /// fields throws when read.
            /// </summary>
            internal Invoice_BillWise_payment BuildPayment(dynamic row)
            {
                Invoice_BillWise_payment payment = new Invoice_BillWise_payment();
                payment.HeadsID = Head.HeadsID;
                payment.InvoiceID = row.InvoiceID;
                payment.BillDate = Convert.ToDateTime(row.BillDate);
                payment.BillNo = row.BillNo;
                payment.RunningBillAmount = Convert.ToDecimal(row.Balance);
                payment.BalanceType = row.Balance > 0 ? "" : "";
                payment.AdvanceOriginalOutstanding = Convert.ToDecimal(row.OriginalAmount);
                payment.CreditDays = Convert.ToInt32(row.CreditDays);
                return payment;
            }

            internal void SetDueDays(Invoice_BillWise_payment payment)
            {
                // Replaces the row's credit days from BuildPayment with the head's value.
                payment.CreditDays = Head.CreditDays;
                // A bill dated 10 days before today gives 10; a future bill date gives a negative
                // count.
                TimeSpan span = DateTime.Now.Date - payment.BillDate;
                payment.OverDueDays = span.Days;
            }

            internal void SetDueDate(Invoice_BillWise_payment payment)
            {
                DateTime billDate = payment.BillDate;
                // With 30 credit days, the due date falls 30 days after the bill date.
                payment.DueDate = billDate.AddDays(Head.CreditDays);
            }
        }

        private sealed partial class HeaderHolder
        {
            public Heads Head;
        }
    }
}
