/*
 * Builds the stock journal report for a date range and prepares head labels for ledger entries.
 * GetStockJournalReports joins each Stock_register row to a combined list of names from stock,
 * godown, company, category, sales, purchase and ledger-head tables, filters by date and a
 * caller-supplied clause, and stores the result in StockRegisterColl. It then sets each row's
 * Balance sign from its Tran_Type. The two Assign helpers rewrite a ledger entry's InvItemIds
 * using the first head name from HeadsColl whose Company matches the entry.
 */
using Business.Data;
using Dapper;
using DevExpress.Mvvm;
using NLog;
using System;
using System.Collections.Generic;
using System.Linq;

namespace InventoryPlus.ViewModel
{
    public partial class GeneralLedgerViewModel : BindableBase
    {
        private void AssignPrimaryHeadName(General_Ledger s)
        {
            // Wraps the existing InvItemIds with labels and the first matching head name, or an
            // empty string when no head matches. For example, "12" with head "Cash" becomes
            // "Ledger Heads12Ledger_HeadCash". Each call wraps the current value again, so calling
            // it twice nests the labels.
            s.InvItemIds = "Ledger Heads" + s.InvItemIds + "Ledger_Head" + HeadsColl.Where(hds => hds.Company == s.Company).Select(sl => sl.Name).DefaultIfEmpty("").First();
        }

        private void AssignSecondaryHeadName(General_Ledger s)
        {
            // Same shape as the primary version with journal labels, e.g. "12" with head "Cash"
            // becomes "Journal Heads12Journal_HeadCash".
            s.InvItemIds = "Journal Heads" + s.InvItemIds + "Journal_Head" + HeadsColl.Where(hds => hds.Company == s.Company).Select(sl => sl.Name).DefaultIfEmpty("").First();
        }

        private static NLog.Logger diagnosticLog = NLog.LogManager.GetCurrentClassLogger();

        /// <summary>
        /// Get All Report for GeneralLedger.
        /// </summary>
        /// <param name="fromDate"> Starting Date </param>
        /// <param name="toDate"> Ending Date </param>
        /// <param name="type"> Transaction Type</param>
        public List<Stock_register> GetStockJournalReports(DateTime fromDate, DateTime toDate, string type)
        {
            // The connection is disposed when the using block ends, so the query runs and is
            // buffered into a list inside it.
            using (System.Data.Common.DbConnection dataBase = InvPlusDbHelper.Instance.CreateDbConnection())
            {
                // Register rows match a particular by text equality on Particulars_Name. Rows with
                // no match are removed by the IS NOT NULL test, and a name found in several
                // branches repeats the row once per match. The type text is appended directly
                // after @DateTo with no separator, so it needs its own leading space.
                string Query = " Select Stock_register.*,Particulars.Particulars_Id, Particulars.Particulars, Particulars.LedAcId, Particulars.LedgerName "
                               + " From Stock_register Left Outer Join"
                               + " ( Select 'Stock Opening' AS Particulars , Stock_Open.Id As Particulars_Id,'0' AS LedAcId,'0' AS  LedgerName"
                               + " From Stock_Open Where Stock_Open.VchType = 'Stock Opening'  Union All"
                               + "  Select GODOWNTABLE.Name AS Particulars,GODOWNTABLE.Id As Particulars_Id, '0' AS LedAcId , '0' AS LedgerName From GODOWNTABLE Union All"
                               + "  Select COMPANY.Name AS Particulars, COMPANY.Id As Particulars_Id, '0' AS LedAcId, '0' AS LedgerName From COMPANY Union All"
                               + "  Select CATEGORY.Category AS Particulars, CATEGORY.Id As Particulars_Id ,'0' AS LedAcId, '0' AS LedgerName From CATEGORY Union All"
                               + "  Select Stock_Item.Item As Particulars , Stock_Item.Id As Particulars_Id , '0' AS LedAcId , '0' AS LedgerName "
                               + "  From Stock_Item Left Outer Join Stock_Group on Stock_Item.Group_ID = Stock_Group.Id "
                               + "  Where Stock_Group.Primary_Group = 'Fixed Assets' OR Stock_Group.Primary_Group = 'Current Assets'  OR Stock_Group.Primary_Group = 'Capital Account'  "
                               + "  OR Stock_Group.Primary_Group = 'Loans (Liability)' Union All "
                               + "  Select 'Sales Delivery' AS Particulars, Sales_Delivery.Sales_Delivery_Id As Particulars_Id , '0' AS LedAcId , Customer.Name AS LedgerName  "
                               + "  From Sales_Delivery Left Outer Join Customer on Sales_Delivery.Cust_Id = Customer.Id Where VchType = 'Sales Delivery' Union All "
                               + "  Select 'Purchase Receipt' AS Particulars, Purchase_Receipt.Purchase_Receipt_Id As Particulars_Id , '0' AS LedAcId , Customer.Name AS LedgerName  "
                               + "  From Purchase_Receipt Left Outer Join Customer on Purchase_Receipt.Cust_Id = Customer.Id Where VchType = 'Purchase Receipt') Union All"
                               + " Select Sales_Invoice.Invoice_No AS Particulars, Sales_Invoice.Invoice_Id As Particulars_Id ,  0 AS LedAcId, Customer.Name As LedgerName From Sales_Invoice Left Outer Join Customer on Sales_Invoice.Cust_Id = Customer.Id "
                               + "  Union All"
                               + "  Select Purchase_Invoice.Invoice_No AS Particulars , Purchase_Invoice.Invoice_Id As Particulars_Id , 0 AS LedAcId, Customer.Name As LedgerName From Purchase_Invoice Left Outer Join Customer on Purchase_Invoice.Cust_Id = Customer.Id "
                               + "  Union All"
                               + "  Select Heads.Heads AS Particulars, Heads.Id As Particulars_Id, Heads.Id AS LedAcId, Ledger.LedAc_Name As LedgerName From Ledger Left Outer Join Heads on Ledger.LedAc_Id = Heads.Id) As Particulars "
                               + "  On Stock_register.Particulars_Name = Particulars.Particulars Where Particulars.Particulars_Id IS NOT NULL And Stock_register.Transaction_Date Between @DateFrom And @DateTo"
                               + type;

                // Both dates are cut to midnight, and BETWEEN is inclusive. If Transaction_Date
                // holds a time of day, rows later than midnight on toDate fall outside the range.
                StockRegisterColl = dataBase.Query<Stock_register>(Query,
                                       new
                                       {
                                           DateFrom = fromDate.Date,
                                           DateTo = toDate.Date,
                                       }, null, true).ToList();
            }

            // Credit rows keep their amount as a positive balance.
            StockRegisterColl.Where(s => s.Tran_Type == "CR").ToList().ForEach(s => s.Balance = s.Amount);

            // Amount minus twice itself negates it, so a debit of 150 gets a balance of -150. Rows
            // with any other Tran_Type keep the Balance mapped from the query.
            StockRegisterColl.Where(s => s.Tran_Type == "DR").ToList().ForEach(s => s.Balance = s.Amount - s.Amount * 2);

            // Notifies bindings on HeadsColl before the same list stored in StockRegisterColl is
            // returned.
            RaisePropertyChanged("HeadsColl");
            return StockRegisterColl;
        }
    }
}
