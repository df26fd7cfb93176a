/*
 * Builds the sales invoice search results and looks up earlier sales lines for items, both by
 * running stored-procedure commands through RepositoryServiceRouter. SearchInvoice loads the user
 * list once, fetches the headers and caps how many are kept, then fills in each header's customer,
 * optionally its ledger lines, and its performing users. SearchItemsInSales relies on IsEdit and
 * SelectedSalesHeader, so the current sale must be selected before it is called in edit mode.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Windows;
using Business.Data;
using InventoryPlus.Service;
using DevExpress.Mvvm;
using NLog;

namespace InventoryPlus.ViewModel
{
    public partial class SalesViewModel : BindableBase, IDisposable
    {
        /// <summary>
        /// Search the sales invoices using the condition passed on the basis of the search parameters set by the user.
        /// </summary>
        /// <param name="condition"></param>
        /// <param name="displayTotalTransactions"></param>
        /// <param name="loadChild"></param>
        /// <returns>List of Sales_header</returns>
        public List<Sales_header> SearchInvoice(string condition, string displayTotalTransactions, bool loadChild)
        {
            logger.Debug("Initializing Search invoice");
            // Users are loaded once, before the loop, so each header matches its users in memory
            // without another query.
            var lstUsers = RepositoryServiceRouter.Instance.GetUsers("SELECT * FROM USERS");
            // Convert.ToInt32 on a null string gives 0 and so an empty list, while non-numeric
            // text throws; for example "50" keeps only the first 50 headers.
            List<Sales_header> lstTransactions = RepositoryServiceRouter.Instance.GetSales_Header("SP_SEARCHSALESHEADER " + AppSettings.SelectedOrganizationId +
                ",'SEARCHALL', '', "+ condition.Quote() + "," + SalesType + ",0").Take(Convert.ToInt32(displayTotalTransactions)).ToList();

            foreach (var itm in lstTransactions)
            {
                // A null, zero or negative customer id sends the header down the company-head
                // branch instead of the customer lookup.
                if (itm.customer_id.GetValueOrDefault(0) <= 0)
                {
                    var companyHead = CurrentAppSettings.GetCompanyHead();
                    // When no customer in CustomerColl has a matching head_id, DefaultIfEmpty
                    // makes the display name an empty string instead of throwing.
                    companyHead.customer_display_name = ViewModelFactory.GetCustomerMasterViewModel().CustomerColl.Where(x => x.head_id == itm.customer_id).Select(x => x.head_name).DefaultIfEmpty("").First();
                    itm.customer_master = new Customer_Master().FromHeads(companyHead);
                }
                else
                {
                    itm.customer_master = ServiceFactory.BusinessData.GetCustomerMasterById(itm.customer_id.GetValueOrDefault(0));
                    // The display name falls back to an empty string when the customer name is
                    // null or empty; a null customer_master is left null.
                    if (itm.customer_master != null && itm.customer_master.customer_name != null && itm.customer_master.customer_name != "")
                        itm.customer_master.customer_display_name = itm.customer_master.customer_name;
                    else if (itm.customer_master != null)
                        itm.customer_master.customer_display_name = "";
                }

                if (loadChild)
                {
                    var lstLedger = RepositoryServiceRouter.Instance.GetSales_Ledger($"SP_SALES_LEDGER {AppSettings.SelectedOrganizationId},'GETBYHEAD', '{itm.sh_id}' ,'{InvPlusDbHelper.Instance}','{InvPlusDbHelper.Instance}','{itm.bill_transaction_number}','{itm.reference_number}'").ToList<Sales_invoice>();
                    // An empty ledger result leaves any existing itemColl in place rather than
                    // replacing it with an empty list.
                    if (lstLedger.Count > 0)
                        itm.itemColl = lstLedger;
                }

                // The user lookups run only when transaction_performed_on has a value, and a user
                // id with no match leaves null.
                if (itm.transaction_performed_on.HasValue)
                {
                    if (itm.transaction_performed_by.HasValue)
                        itm.sales_header_performed_by_user = lstUsers.Where(x => x.user_id == itm.transaction_performed_by).FirstOrDefault();
                    if (itm.transaction_performed_on.HasValue)
                        itm.sales_header_performed_on_user = lstUsers.Where(x => x.user_id == itm.transaction_performed_on).FirstOrDefault();
                }
            }
            logger.Debug("Ending Search invoice");
            return lstTransactions;
        }

        /// <summary>
        /// Search the items in sales ledger for a given item id and head Id.
        /// </summary>
        /// <param name="item_Id">Items that are to be searched.</param>
        /// <param name="head_Id"></param>
        /// <returns></returns>
        public List<Sales_invoice> SearchItemsInSales(string item_Id, string head_Id)
        {
            logger.Debug("Initializing Search items in sales");
            // In edit mode the condition excludes lines of the selected header, so a sale being
            // edited does not find itself; otherwise an empty string is passed.
            string excludeCurrentSale = IsEdit == true ? "AND sinv_sh_id != '" + SelectedSalesHeader.sh_id + "'" : "";
            // At most 108 ledger rows are returned.
            var lstResult = RepositoryServiceRouter.Instance.GetSales_Ledger("SP_SALES_LEDGER "+ AppSettings.SelectedOrganizationId + ",'SEARCIHITEMSBYIDS' , " + item_Id.Quote() + ", " + head_Id.Quote() + ",'', "+ excludeCurrentSale.Quote() + ",0").Take(108).ToList<Sales_invoice>();
            logger.Debug("Ending Search items in sales");
            return lstResult;
        }
    }
}
