/*
 * Declares the WCF operations a client calls to fetch reporting data: invoices and their
 * summaries, item stock, ledgers, tax, brokerage, due bills, estimations and stock journals. Each
 * operation returns a list of report rows built from Business.Data types. Most take either a
 * condition string built by the caller or a date range. Every operation has the same fault
 * declaration, and two also return a record count through an out parameter.
 */
using System;
using System.Collections.Generic;
using System.Net.Http;
using System.ServiceModel;
using System.ServiceModel.Description;
using Business.Data;
using InventoryPlus.Helpers;
using Newtonsoft.Json;
using Constants = Business.Data.Constants;

namespace InventoryPlus.Service
{
    #region Reporting Service Contract

    /// <summary>
    /// The interface has no access modifier, so it is internal to its assembly; ServiceContract
    /// exposes its OperationContract methods to WCF.
    /// </summary>
    [ServiceContract]
    interface IRepositoryReportingService
    {
        /// <summary>
        /// FaultContract lets the service return a typed fault with an Exception as its detail,
        /// which a WCF client receives as FaultException&lt;Exception&gt;.
        /// </summary>
        [OperationContract()]
        [FaultContract(typeof(Exception))]
        List<Sales_Ledger> GetAllInvoice(string condition, string ReportType);


        [OperationContract()]
        [FaultContract(typeof(Exception))]
        List<InvoiceSummaryReport> GetAllInvoiceSummary(string condition, string ReportType);

        /// <summary>
        /// The client sends the items whose stock it wants inside the request, along with the
        /// fromDate to toDate range.
        /// </summary>
        [OperationContract()]
        [FaultContract(typeof(Exception))]
        List<Items_StockReports> GetAllItemsStock(IEnumerable<Items> ItemsColl, DateTime fromDate, DateTime toDate);


        [OperationContract()]
        [FaultContract(typeof(Exception))]
        List<Items_StockReports> GetItemWiseStock(Items Itm, DateTime fromDate, DateTime toDate, bool IncludeDetailedStock);


        [OperationContract()]
        [FaultContract(typeof(Exception))]
        List<Sales_Ledger> GetStockSummaryReportAllItems(List<Items> Itms);


        [OperationContract()]
        [FaultContract(typeof(Exception))]
        List<General_Ledger> GetAllLedgersDetails(IEnumerable<long> heads, DateTime fromDate, DateTime toDate, bool ShowOnlyBalance, long branchId);


        [OperationContract()]
        [FaultContract(typeof(Exception))]
        List<Sales_Ledger> GetExpiredItemStock(string condition);

        [OperationContract()]
        [FaultContract(typeof(Exception))]
        List<clsTaxReport> GetTaxReports(DateTime fromDate, DateTime toDate, bool groupByHSNCode);

        /// <summary>
        /// recCount comes back in the reply next to the returned rows, because WCF carries out
        /// parameters in the response message.
        /// </summary>
        [OperationContract()]
        [FaultContract(typeof(Exception))]
        List<Sales_Header_Ledger> SearchInvoiceByCashiers(string condition, out long recCount);

        [OperationContract()]
        [FaultContract(typeof(Exception))]
        List<Sales_payment> SearchInvoiceByCashiersSummary(string condition, out long recCount);

        [OperationContract()]
        [FaultContract(typeof(Exception))]
        List<BrokerageReport> GetAllBrokerageReports(DateTime fromDate, DateTime toDate, string type, bool isDetailed, bool All);

        [OperationContract()]
        [FaultContract(typeof(Exception))]
        List<Invoice_BillWise_payment> GetAllDueBillBalance(bool IsSales, DateTime fromDate, DateTime toDate, List<long> objHeads, string TranType, string additionalWhareClause);

        [OperationContract()]
        [FaultContract(typeof(Exception))]
        List<InvoiceSummaryReport> GetAllEstimationSummary(string condition);

        [OperationContract()]
        [FaultContract(typeof(Exception))]
        List<Estimation_details> GetAllEstimation(string condition);

        [OperationContract()]
        [FaultContract(typeof(Exception))]
        List<Stock_register> GetStockJournalReports(DateTime fromDate, DateTime toDate, string type);

        [OperationContract()]
        [FaultContract(typeof(Exception))]
        List<Stock_Register_Ledger> GetMaterialMovementReports(DateTime fromDate, DateTime toDate, string whereCondition);
    }
    #endregion
}
