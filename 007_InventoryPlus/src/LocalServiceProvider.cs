/*
 * Answers reporting requests for a service contract by forwarding each call to a view model that
 * computes the rows. Every method except the material movement report follows the same path. It
 * takes the shared view model from ViewModelFactory and calls LoadContent when a collection on it
 * is still null. When ServiceConnectionManager.Instance.reportingHost is set, it swaps in a newly
 * constructed view model and loads that one instead. The only state this class holds is the static
 * instance behind Instance, while the view models carry the loaded data between calls.
 */
using System;
using System.Collections.Generic;
using System.ServiceModel;
using Business.Data;

using System.Collections.ObjectModel;
using System.Transactions;
using InventoryPlus.ViewModel;
using System.ComponentModel.Composition;
using System.Data.SqlClient;
using InventoryPlus.Service;
using NLog;
using DevExpress.Xpf.PivotGrid.ServerMode;

#region IRepositoryReportingService
/// <summary>
/// WCF makes a separate service object for each client session and lets that session's calls run at
/// the same time. Calls are not marshalled onto the UI synchronization context, and exception
/// details are sent back to the client inside faults.
/// </summary>
[ServiceBehavior(IncludeExceptionDetailInFaults = true
, UseSynchronizationContext = false
, ConcurrencyMode = ConcurrencyMode.Multiple
, InstanceContextMode = InstanceContextMode.PerSession)]
[GlobalErrorBehavior(typeof(GlobalErrorHandler))]
internal class LocalServiceProvider : IRepositoryReportingService
{
    /// <summary>
    /// Holds the object handed out by Instance. It is created on first read and stays for the life
    /// of the process.
    /// </summary>
    private static LocalServiceProvider instance;

    private static Logger logger = LogManager.GetCurrentClassLogger();

    /// <summary>
    /// Other code cannot call new on this class, so in-process callers go through Instance.
    /// </summary>
    private LocalServiceProvider() { }

    public static LocalServiceProvider Instance
    {
        get
        {
            // The first read creates the object, and every later read returns that same reference.
            if (instance == null)
                instance = new LocalServiceProvider();

            return instance;
        }
    }
    #endregion

    #region Reporting methods implemenatation

    #region InvoiceReport

    #region GetAllInvoice
    public List<Sales_Ledger> GetAllInvoice(string condition, string ReportType)
    {
        // The factory's view model is shared with the rest of the application.
        // PriceInformationsColl being null is the sign that LoadContent has not yet run on it.
        var objStockbookVM = ViewModelFactory.GetStockbookViewModel();
        if (objStockbookVM.PriceInformationsColl == null)
        {
            objStockbookVM.LoadContent();
        }
        // While a reporting host exists, the report runs against a private view model with its own
        // freshly loaded content instead of the shared one. If the shared model was also unloaded,
        // LoadContent runs twice, once on each object, and only the second object's result is
        // used.
        if (ServiceConnectionManager.Instance.reportingHost != null)
        {
            objStockbookVM = new StockbookViewModel();
            objStockbookVM.LoadContent();
        }

       // The condition string and report type go through unchanged. Any filtering or validation of
       // them happens inside the view model.
       return objStockbookVM.GetAllInvoice(condition, ReportType);
    }
    #endregion        

    #endregion

    #region InvoiceSummaryReport

    #region GetAllInvoiceSummary
    public List<InvoiceSummaryReport> GetAllInvoiceSummary(string condition, string ReportType)
    {
        // Uses the same load-or-replace sequence as GetAllInvoice, with PriceInformationsColl as
        // the loaded marker.
        var objStockbookVM = ViewModelFactory.GetStockbookViewModel();
        if (objStockbookVM.PriceInformationsColl == null)
        {
            objStockbookVM.LoadContent();
        }
        if (ServiceConnectionManager.Instance.reportingHost != null)
        {
            objStockbookVM = new StockbookViewModel();
            objStockbookVM.LoadContent();
        }

        return objStockbookVM.GetAllInvoiceSummary(condition, ReportType);
    }

    #endregion

    #endregion

    #region Stock reports
    #region GetAllItemsStock
    public List<Items_StockReports> GetAllItemsStock(IEnumerable<Items> ItemsColl, DateTime fromDate, DateTime toDate)
    {
        // The stock book view model is loaded or replaced by the same rules before the stock
        // figures are computed.
        var objStockbookVM = ViewModelFactory.GetStockbookViewModel();
        if (objStockbookVM.PriceInformationsColl == null)
        {
            objStockbookVM.LoadContent();
        }
        if (ServiceConnectionManager.Instance.reportingHost != null)
        {
            objStockbookVM = new StockbookViewModel();
            objStockbookVM.LoadContent();
        }

        // The fourth argument is always null here. The item collection and date range are
        // forwarded as given.
        return objStockbookVM.GetAllItemsStock(ItemsColl, fromDate, toDate, null);
    }

    #endregion

    #region GetItemWiseStock
    public List<Items_StockReports> GetItemWiseStock(Items Itm, DateTime fromDate, DateTime toDate, bool IncludeDetailedStock)
    {
        // The same stock book setup is used, so one item's stock comes from the same loaded data
        // as the all-items report.
        var objStockbookVM = ViewModelFactory.GetStockbookViewModel();
        if (objStockbookVM.PriceInformationsColl == null)
        {
            objStockbookVM.LoadContent();
        }
        if (ServiceConnectionManager.Instance.reportingHost != null)
        {
            objStockbookVM = new StockbookViewModel();
            objStockbookVM.LoadContent();
        }

        // IncludeDetailedStock is passed straight through, and this service does nothing else with
        // it.
        return objStockbookVM.GetItemWiseStock(Itm, fromDate, toDate, IncludeDetailedStock);
    }

    #endregion
    #endregion

    #region Ledger Reports
    #region GetAllLedgersDetails
    public List<General_Ledger> GetAllLedgersDetails(IEnumerable<long> heads, DateTime fromDate, DateTime toDate, bool ShowOnlyBalance, long branchId)
    {
        // For the general ledger view model, HeadsColl is the collection that marks whether
        // LoadContent has already run.
        var objGeneralLedgerVM = ViewModelFactory.GetGeneralLedgerViewModel();
        if (objGeneralLedgerVM.HeadsColl == null)
        {
            objGeneralLedgerVM.LoadContent();
        }
        if (ServiceConnectionManager.Instance.reportingHost != null)
        {
            objGeneralLedgerVM = new GeneralLedgerViewModel();
            objGeneralLedgerVM.LoadContent();
        }
        // The flag is set on whichever instance was chosen above, the fresh one when a reporting
        // host exists. On the shared instance it stays set for any later user of that object.
        objGeneralLedgerVM.ShowOnlyBalance = ShowOnlyBalance;

        return objGeneralLedgerVM.GetAllLedgersDetails(heads, fromDate, toDate, branchId, null);
    }

    #endregion
    #endregion

    #region GetStockSummaryReportAllItems
    public List<Sales_Ledger> GetStockSummaryReportAllItems(List<Items> Itms)
    {
        // The stock book view model is set up the same way before the summary collection is reset.
        var objStockbookVM = ViewModelFactory.GetStockbookViewModel();
        if (objStockbookVM.PriceInformationsColl == null)
        {
            objStockbookVM.LoadContent();
        }
        if (ServiceConnectionManager.Instance.reportingHost != null)
        {
            objStockbookVM = new StockbookViewModel();
            objStockbookVM.LoadContent();
        }

        // Any collection left on this instance from an earlier call is replaced with an empty one
        // before the summary is built.
        objStockbookVM.StockSummaryColl = new List<Sales_Ledger>();

        // The second argument is always null, and the item list is forwarded unchanged.
        return objStockbookVM.GetStockSummaryReportAllItems(Itms, null);
    }
    #endregion

    #region GetExpiredItemStock
    /// <summary>
    /// GetExpiredItemStock
    /// </summary>
    /// <param name="condition"></param>
    /// <returns></returns>
    public List<Sales_Ledger> GetExpiredItemStock(string condition)
    {
        // The condition string is forwarded unchanged once the stock book view model is ready.
        var objStockbookVM = ViewModelFactory.GetStockbookViewModel();
        if (objStockbookVM.PriceInformationsColl == null)
        {
            objStockbookVM.LoadContent();
        }
        if (ServiceConnectionManager.Instance.reportingHost != null)
        {
            objStockbookVM = new StockbookViewModel();
            objStockbookVM.LoadContent();
        }

        return objStockbookVM.GetExpiredItemStock(condition);
    }
    #endregion
    #region GetTaxReports
    public List<clsTaxReport> GetTaxReports(DateTime fromDate, DateTime toDate, bool groupByHSNCode)
    {
        // The general ledger view model is loaded or replaced before the date range and the
        // grouping flag are forwarded.
        var objGeneralLedgerVM = ViewModelFactory.GetGeneralLedgerViewModel();
        if (objGeneralLedgerVM.HeadsColl == null)
        {
            objGeneralLedgerVM.LoadContent();
        }
        if (ServiceConnectionManager.Instance.reportingHost != null)
        {
            objGeneralLedgerVM = new GeneralLedgerViewModel();
            objGeneralLedgerVM.LoadContent();
        }

        return objGeneralLedgerVM.GetTaxReports(fromDate, toDate, groupByHSNCode);
    }

    #endregion

    #region SearchInvoiceByCashiers
    public List<Sales_Header_Ledger> SearchInvoiceByCashiers(string condition,out long recCount)
    {
        // For the reports view model, HeaderColl is the loaded marker. The same reporting-host
        // swap applies.
        var objReportsVM = ViewModelFactory.GetReportsViewModel();
        if (objReportsVM.HeaderColl == null)
        {
            objReportsVM.LoadContent();
        }
        if (ServiceConnectionManager.Instance.reportingHost != null)
        {
            objReportsVM = new ReportsViewModel();
            objReportsVM.LoadContent();
        }

        // recCount is assigned by the view model's method, so its value comes entirely from that
        // call.
        return objReportsVM.SearchInvoiceByCashiers(condition, out recCount);
    }


    #endregion
    #region SearchInvoiceByCashiersSummary
    public List<Sales_payment> SearchInvoiceByCashiersSummary(string condition,out long recCount)
    {
        // Uses the same setup as SearchInvoiceByCashiers but returns payment rows, with recCount
        // again set by the view model.
        var objReportsVM = ViewModelFactory.GetReportsViewModel();
        if (objReportsVM.HeaderColl == null)
        {
            objReportsVM.LoadContent();
        }
        if (ServiceConnectionManager.Instance.reportingHost != null)
        {
            objReportsVM = new ReportsViewModel();
            objReportsVM.LoadContent();
        }

        return objReportsVM.SearchInvoiceByCashiersSummary(condition, out recCount);
    }


    #endregion
    #region GetAllBrokerageReports
    public List<BrokerageReport> GetAllBrokerageReports(DateTime fromDate, DateTime toDate, string type, bool isDetailed, bool All)
    {
        var objGeneralLedgerVM = ViewModelFactory.GetGeneralLedgerViewModel();
        // This method checks BrokerColl instead of HeadsColl to decide whether to load the shared
        // general ledger view model.
        if (objGeneralLedgerVM.BrokerColl == null)
        {
            objGeneralLedgerVM.LoadContent();
        }
        if (ServiceConnectionManager.Instance.reportingHost != null)
        {
            objGeneralLedgerVM = new GeneralLedgerViewModel();
            objGeneralLedgerVM.LoadContent();
        }

        return objGeneralLedgerVM.GetAllBrokerageReports(fromDate, toDate, type, isDetailed, All);
    }

    #endregion

    #region GetAllDueBillBalance

    public List<Invoice_BillWise_payment> GetAllDueBillBalance(bool IsSales, DateTime fromDate, DateTime toDate, List<long> objHeads, string TranType, string additionalWhareClause)
    {
        // Uses the general ledger setup with HeadsColl as the marker before the due bill balances
        // are computed.
        var objGeneralLedgerVM = ViewModelFactory.GetGeneralLedgerViewModel();
        if (objGeneralLedgerVM.HeadsColl == null)
        {
            objGeneralLedgerVM.LoadContent();
        }
        if (ServiceConnectionManager.Instance.reportingHost != null)
        {
            objGeneralLedgerVM = new GeneralLedgerViewModel();
            objGeneralLedgerVM.LoadContent();
        }

        // Every argument, including the extra where-clause text, is passed on unchanged.
        return objGeneralLedgerVM.GetAllDueBillBalance(IsSales, fromDate, toDate, objHeads, TranType, additionalWhareClause);
    }

    #endregion

    #region Estimation reports

    #region GetAllEstimationSummary
    public List<InvoiceSummaryReport> GetAllEstimationSummary(string condition)
    {
        // Estimation reports use the stock book view model with the same load-or-replace steps.
        var objStockbookVM = ViewModelFactory.GetStockbookViewModel();
        if (objStockbookVM.PriceInformationsColl == null)
        {
            objStockbookVM.LoadContent();
        }
        if (ServiceConnectionManager.Instance.reportingHost != null)
        {
            objStockbookVM = new StockbookViewModel();
            objStockbookVM.LoadContent();
        }

        return objStockbookVM.GetAllEstimationSummary(condition);
    }
    #endregion        

    #region GetAllEstimation
    public List<Estimation_details> GetAllEstimation(string condition)
    {
        // This method is identical in setup to GetAllEstimationSummary but returns detail rows.
        var objStockbookVM = ViewModelFactory.GetStockbookViewModel();
        if (objStockbookVM.PriceInformationsColl == null)
        {
            objStockbookVM.LoadContent();
        }
        if (ServiceConnectionManager.Instance.reportingHost != null)
        {
            objStockbookVM = new StockbookViewModel();
            objStockbookVM.LoadContent();
        }

        return objStockbookVM.GetAllEstimation(condition);
    }
    #endregion

    #endregion

    #region GetStockJournalReports

    public List<Stock_register> GetStockJournalReports(DateTime fromDate, DateTime toDate, string type)
    {
        // The general ledger view model is prepared as in the other ledger reports before the date
        // range and type are forwarded.
        var objGeneralLedgerVM = ViewModelFactory.GetGeneralLedgerViewModel();
        if (objGeneralLedgerVM.HeadsColl == null)
        {
            objGeneralLedgerVM.LoadContent();
        }
        if (ServiceConnectionManager.Instance.reportingHost != null)
        {
            objGeneralLedgerVM = new GeneralLedgerViewModel();
            objGeneralLedgerVM.LoadContent();
        }

        return objGeneralLedgerVM.GetStockJournalReports(fromDate, toDate, type);
    }

    #endregion

    #region GetMaterialMovementReports

    public List<Stock_Register_Ledger> GetMaterialMovementReports(DateTime fromDate, DateTime toDate, string whereCondition)
    {
        // Unlike every other method, this one skips both the LoadContent check and the
        // reporting-host replacement. It calls the factory's view model directly.
        MaterialMovementViewModel objMaterialMovementViewModel = ViewModelFactory.GetMaterialMovementViewModel();
        return objMaterialMovementViewModel.GetMaterialMovementReports(fromDate, toDate, whereCondition);
    }
    #endregion

    #endregion
}
