/*
 * Forwards every report query either to the remote reporting connection held by
 * ServiceConnectionManager or, when that is not usable, to LocalServiceProvider with the same
 * arguments. Each public query first reads IsServiceAvailable, which checks the routing flag and
 * the connection state and may tear down and reopen the connection as a side effect. Instance
 * creates the single object lazily, and every caller shares it along with the connection state
 * held in ServiceConnectionManager.
 */
using System;

using System.Collections.Generic;
using InventoryPlus.Service;
using Business.Data;
using NLog;

//Report Wrapper Service
internal class ReportingServiceClient : IRepositoryReportingService
{
    /// <summary>
    /// Shared by all instances; only the reconnect path writes to it.
    /// </summary>
    static Logger logger = LogManager.GetCurrentClassLogger();
    private static ReportingServiceClient _repReportingService;
    /// <summary>
    /// Private so that Instance is the only way to get an object.
    /// </summary>
    private ReportingServiceClient() { }

    #region Properties
    public static ReportingServiceClient Instance
    {
        get
        {
            // Created on first access and reused by every later call.
            if (ReportingServiceClient._repReportingService == null)
            {
                ReportingServiceClient._repReportingService = new ReportingServiceClient();
            }
            return ReportingServiceClient._repReportingService;
        }
    }

    /// <summary>
    /// Returns true only for an open connection. A client that exists but is not open is disposed
    /// and rebuilt before the getter answers, so reading it may wait on network calls.
    /// </summary>
    public bool IsServiceAvailable
    {
        get
        {
            // When routing says the remote side is off, no connection is touched and the local
            // provider serves the call.
            if (!RepositoryServiceRouter.Instance.IsRemoteServiceAvailable)
                return false;

            // With no client object there is nothing to repair, so this returns false without
            // attempting a reconnect.
            if (ServiceConnectionManager.Instance.reportingClient == null)
                return false;

            if (ServiceConnectionManager.Instance.reportingClient.State == System.ServiceModel.CommunicationState.Opened)
                return true;

            // Reached only when a client exists but is not open, for example closed or faulted
            // after a dropped link.
            ReportingServiceClient.logger.Info("Reporting service connection is not open.");
            try
            {
                if (ServiceConnectionManager.Instance.reportingClient != null)
                {
                    // A faulted channel is aborted because closing it would throw; other non-open
                    // states get a graceful Close.
                    if (ServiceConnectionManager.Instance.reportingClient.State == System.ServiceModel.CommunicationState.Faulted)
                        ServiceConnectionManager.Instance.reportingClient.Abort();
                    else
                        ServiceConnectionManager.Instance.reportingClient.Close();
                }
            }
            catch (System.ServiceModel.CommunicationException)
            {
                // If closing fails, Abort drops the channel immediately instead of leaving it
                // half-closed.
                ServiceConnectionManager.Instance.reportingClient.Abort();
            }
            catch (System.TimeoutException)
            {
                ServiceConnectionManager.Instance.reportingClient.Abort();
            }
            catch (Exception)
            {
                // Any other failure also ends in Abort, so no exception from the close step leaves
                // this getter.
                ServiceConnectionManager.Instance.reportingClient.Abort();
            }
            finally
            {
                // Cleared whatever happened above, so the next step starts from a fresh connection
                // rather than the stale one.
                ServiceConnectionManager.Instance.reportingClient = null;
            }

            ReportingServiceClient.logger.Info("Reconnecting reporting service.");
            // The reporting endpoint sits one port above the session's main server port, so 9000
            // becomes 9001. The connect call's result becomes the availability answer.
            return ServiceConnectionManager.Instance.ConnectReportingToAddress(Session.Current.Server.Address, Session.Current.Server.Port + 1);
        }
    }

    #endregion Properties

    #region IRepositoryReportingService Members

    public List<Sales_Ledger> GetAllInvoice(string condition, string ReportType)
    {
        // The ternary evaluates IsServiceAvailable once per call, so a reconnect can happen inside
        // any report query. The remote and local providers take identical arguments.
        return IsServiceAvailable ? ServiceConnectionManager.Instance.reportingClient.Client.GetAllInvoice(condition, ReportType) : LocalServiceProvider.Instance.GetAllInvoice(condition, ReportType);
    }

    public List<InvoiceSummaryReport> GetAllInvoiceSummary(string condition, string ReportType)
    {
        return IsServiceAvailable ? ServiceConnectionManager.Instance.reportingClient.Client.GetAllInvoiceSummary(condition, ReportType) : LocalServiceProvider.Instance.GetAllInvoiceSummary(condition, ReportType);
    }

    public List<Items_StockReports> GetAllItemsStock(IEnumerable<Items> ItemsColl, DateTime fromDate, DateTime toDate)
    {
        // ItemsColl is passed as is to the chosen provider along with the date range.
        return IsServiceAvailable ? ServiceConnectionManager.Instance.reportingClient.Client.GetAllItemsStock(ItemsColl, fromDate, toDate) : LocalServiceProvider.Instance.GetAllItemsStock(ItemsColl, fromDate, toDate);
    }

    public List<Items_StockReports> GetItemWiseStock(Items Itm, DateTime fromDate, DateTime toDate, bool IncludeDetailedStock)
    {
        return IsServiceAvailable ? ServiceConnectionManager.Instance.reportingClient.Client.GetItemWiseStock(Itm, fromDate, toDate, IncludeDetailedStock) : LocalServiceProvider.Instance.GetItemWiseStock(Itm, fromDate, toDate, IncludeDetailedStock);
    }

    public List<General_Ledger> GetAllLedgersDetails(IEnumerable<long> heads, DateTime fromDate, DateTime toDate, bool ShowOnlyBalance, long branchId)
    {
        return IsServiceAvailable ? ServiceConnectionManager.Instance.reportingClient.Client.GetAllLedgersDetails(heads, fromDate, toDate, ShowOnlyBalance, branchId) : LocalServiceProvider.Instance.GetAllLedgersDetails(heads, fromDate, toDate, ShowOnlyBalance, branchId);
    }

    public List<Sales_Ledger> GetStockSummaryReportAllItems(List<Items> Itms)
    {
        return IsServiceAvailable ? ServiceConnectionManager.Instance.reportingClient.Client.GetStockSummaryReportAllItems(Itms) : LocalServiceProvider.Instance.GetStockSummaryReportAllItems(Itms);
    }

    public List<Sales_Ledger> GetExpiredItemStock(string condition)
    {
        return IsServiceAvailable ? ServiceConnectionManager.Instance.reportingClient.Client.GetExpiredItemStock(condition) : LocalServiceProvider.Instance.GetExpiredItemStock(condition);
    }

    public List<clsTaxReport> GetTaxReports(DateTime fromDate, DateTime toDate, bool groupByHSNCode)
    {
        return IsServiceAvailable ? ServiceConnectionManager.Instance.reportingClient.Client.GetTaxReports(fromDate, toDate, groupByHSNCode) : LocalServiceProvider.Instance.GetTaxReports(fromDate, toDate, groupByHSNCode);
    }

    /// <summary>
    /// recCount is assigned by whichever provider runs, which satisfies the out parameter in both
    /// branches.
    /// </summary>
    public List<Sales_Header_Ledger> SearchInvoiceByCashiers(string condition, out long recCount)
    {
        return IsServiceAvailable ? ServiceConnectionManager.Instance.reportingClient.Client.SearchInvoiceByCashiers(condition, out recCount) : LocalServiceProvider.Instance.SearchInvoiceByCashiers(condition, out recCount);
    }

    public List<Sales_payment> SearchInvoiceByCashiersSummary(string condition, out long recCount)
    {
        return IsServiceAvailable ? ServiceConnectionManager.Instance.reportingClient.Client.SearchInvoiceByCashiersSummary(condition, out recCount) : LocalServiceProvider.Instance.SearchInvoiceByCashiersSummary(condition, out recCount);
    }

    public List<BrokerageReport> GetAllBrokerageReports(DateTime fromDate, DateTime toDate, string type, bool isDetailed, bool All)
    {
        return IsServiceAvailable ? ServiceConnectionManager.Instance.reportingClient.Client.GetAllBrokerageReports(fromDate, toDate, type, isDetailed, All) : LocalServiceProvider.Instance.GetAllBrokerageReports(fromDate, toDate, type, isDetailed, All);
    }

    /// <summary>
    /// TranType and additionalWhareClause pass through unchanged to either provider.
    /// </summary>
    public List<Invoice_BillWise_payment> GetAllDueBillBalance(bool IsSales, DateTime fromDate, DateTime toDate,
        List<long> objHeads, string TranType, string additionalWhareClause)
    {
        return IsServiceAvailable ? ServiceConnectionManager.Instance.reportingClient.Client.GetAllDueBillBalance(IsSales, fromDate, toDate, objHeads, TranType, additionalWhareClause) : LocalServiceProvider.Instance.GetAllDueBillBalance(IsSales, fromDate, toDate, objHeads, TranType, additionalWhareClause);
    }


    public List<InvoiceSummaryReport> GetAllEstimationSummary(string condition)
    {
        return IsServiceAvailable ? ServiceConnectionManager.Instance.reportingClient.Client.GetAllEstimationSummary(condition) : LocalServiceProvider.Instance.GetAllEstimationSummary(condition);
    }

    public List<Estimation_details> GetAllEstimation(string condition)
    {
        return IsServiceAvailable ? ServiceConnectionManager.Instance.reportingClient.Client.GetAllEstimation(condition) : LocalServiceProvider.Instance.GetAllEstimation(condition);
    }

    public List<Stock_register> GetStockJournalReports(DateTime fromDate, DateTime toDate, string type)
    {
        return IsServiceAvailable ? ServiceConnectionManager.Instance.reportingClient.Client.GetStockJournalReports(fromDate, toDate, type) : LocalServiceProvider.Instance.GetStockJournalReports(fromDate, toDate, type);
    }

    /// <summary>
    /// Uses the remote provider when IsServiceAvailable holds and the local provider otherwise,
    /// like every other query here.
    /// </summary>
    public List<Stock_Register_Ledger> GetMaterialMovementReports(DateTime fromDate, DateTime toDate, string whereCondition)
    {
        return IsServiceAvailable ? ServiceConnectionManager.Instance.reportingClient.Client.GetMaterialMovementReports(fromDate, toDate, whereCondition) : LocalServiceProvider.Instance.GetMaterialMovementReports(fromDate, toDate, whereCondition);
    }

    #endregion
}
