/*
 * Sends each repository call either to a remote service client or to the in-process
 * RepositoryService. The choice is made per call by reading IsRemoteServiceAvailable, which also
 * inspects the remote channel's CommunicationState and tries to reset a faulted client. One shared
 * object is reached through Instance. It exposes two events whose handlers are posted to the WPF
 * dispatcher: one when IsRefreshRequested is assigned and one when RaiseScreenRefresh is called.
 * Most methods forward unchanged with matching signatures on both sides. A few save and fetch
 * methods also keep ServiceFactory caches in step, mostly on the remote path only, while
 * AddClient, DeleteClient, GetRegId and UpdateClient skip the availability check and go straight
 * to the remote client.
 */
using Business.Data;
using InventoryPlus;
using InventoryPlus.Service;
using NLog;
using System;
using System.Collections.Generic;
using System.Data;
using System.ServiceModel;
using System.Threading;
using System.Threading.Tasks;
using System.Windows;
using static Business.Data.Constants;

internal partial class RepositoryServiceRouter : IRepositoryService
{
    /// <summary>
    /// Handler type for SmartClientServiceDoEvent. It takes no arguments, so subscribers learn only
    /// that IsRefreshRequested was assigned and must read the property if they need its value.
    /// </summary>
    public delegate void ServiceEventHandler();
    /// <summary>
    /// Handler type for SmartClientRefreshMessage; the string is the screen name given to
    /// RaiseScreenRefresh, passed on unchanged.
    /// </summary>
    public delegate void ScreenRefreshHandler(string screen);

    /// <summary>
    /// Private, so code outside the class must go through Instance to obtain a router.
    /// </summary>
    private RepositoryServiceRouter()
    { }
    /// <summary>
    /// Backing field for Instance; it stays null until Instance is first read.
    /// </summary>
    private static RepositoryServiceRouter _instance = null;
    /// <summary>
    /// Static logger shared by all routing calls; the IsRemoteServiceAvailable getter writes to it
    /// each time it inspects an active remote client.
    /// </summary>
    private static Logger _logger = NLog.LogManager.GetCurrentClassLogger();

    /// <summary>
    /// Backing delegate for SmartClientServiceDoEvent. Null means no subscribers, and the
    /// IsRefreshRequested setter checks for that before invoking.
    /// </summary>
    private ServiceEventHandler _smartClientServiceDoEvent = null;
    /// <summary>
    /// Add and remove update the backing delegate without a lock, using a compare-and-swap loop so
    /// concurrent subscribe and unsubscribe calls do not overwrite each other.
    /// </summary>
    public event ServiceEventHandler SmartClientServiceDoEvent
    {
        add
        {
            // Snapshot of the delegate as first seen; the loop replaces it with whatever newer
            // value another thread has stored meanwhile.
            var currentHandler = _smartClientServiceDoEvent;
            ServiceEventHandler previousHandler;
            do
            {
                previousHandler = currentHandler;
                // Delegate.Combine builds a new multicast delegate and leaves previousHandler
                // untouched, so a lost swap just discards newHandler. Combining with a null
                // previousHandler yields value itself.
                var newHandler = (ServiceEventHandler)Delegate.Combine(previousHandler, value);
                // CompareExchange stores newHandler only if the field still holds previousHandler,
                // and it returns what it found. Any other result means another thread changed the
                // field first, so the loop retries from that value. Example: two threads both read
                // null; the first swaps in A; the second gets A back instead of null and retries
                // by combining A with B.
                currentHandler = Interlocked.CompareExchange(ref _smartClientServiceDoEvent, newHandler, previousHandler);
            } while (currentHandler != previousHandler);
        }
        remove
        {
            var currentHandler = _smartClientServiceDoEvent;
            ServiceEventHandler previousHandler;
            do
            {
                previousHandler = currentHandler;
                // Delegate.Remove drops the last occurrence of value from the invocation list. If
                // value was never added, the result equals the current list and the swap rewrites
                // the same delegate; removing the only handler yields null, which restores the
                // no-subscriber state.
                var newHandler = (ServiceEventHandler)Delegate.Remove(previousHandler, value);
                // Same retry rule as add: the loop ends only when the exchange finds the snapshot
                // this pass was built from.
                currentHandler = Interlocked.CompareExchange(ref _smartClientServiceDoEvent, newHandler, previousHandler);
            } while (currentHandler != previousHandler);
        }
    }

    /// <summary>
    /// Backing delegate for SmartClientRefreshMessage, invoked by RaiseScreenRefresh; null when
    /// nobody is subscribed.
    /// </summary>
    private ScreenRefreshHandler SmartClientRefreshMessageDoEvent;
    /// <summary>
    /// Uses the same lock-free add and remove loop as SmartClientServiceDoEvent, over
    /// ScreenRefreshHandler instead.
    /// </summary>
    public event ScreenRefreshHandler SmartClientRefreshMessage
    {
        add
        {
            var currentHandler = SmartClientRefreshMessageDoEvent;
            ScreenRefreshHandler previousHandler;
            do
            {
                previousHandler = currentHandler;
                var newHandler = (ScreenRefreshHandler)Delegate.Combine(previousHandler, value);
                // Retries until the field still equals the snapshot, so a subscription made by
                // another thread at the same moment is kept rather than overwritten.
                currentHandler = Interlocked.CompareExchange(ref SmartClientRefreshMessageDoEvent, newHandler, previousHandler);
            } while (currentHandler != previousHandler);
        }
        remove
        {
            var currentHandler = SmartClientRefreshMessageDoEvent;
            ScreenRefreshHandler previousHandler;
            do
            {
                previousHandler = currentHandler;
                // Removing a handler that was never added leaves the invocation list as it was.
                var newHandler = (ScreenRefreshHandler)Delegate.Remove(previousHandler, value);
                currentHandler = Interlocked.CompareExchange(ref SmartClientRefreshMessageDoEvent, newHandler, previousHandler);
            } while (currentHandler != previousHandler);
        }
    }
    /// <summary>
    /// Creates the router on the first read and returns the stored object on every later read.
    /// </summary>
    public static RepositoryServiceRouter Instance
    {
        get
        {
            if (_instance == null)
                _instance = new RepositoryServiceRouter();
            return _instance;
        }
    }
    /// <summary>
    /// Last value assigned through IsRefreshRequested. The setter stores it before queuing the
    /// event, so handlers that run later on the dispatcher see the new value.
    /// </summary>
    private bool _isRefreshRequested = false;
    public bool IsRefreshRequested
    {
        get { return _isRefreshRequested; }
        // Every assignment stores the value and then queues SmartClientServiceDoEvent on the UI
        // dispatcher, whether the value is true or false and even if it is unchanged. Nothing is
        // raised when Application.Current is null, as when no WPF Application is running.
        set
        {
            _isRefreshRequested = value;
            if (Application.Current != null)
            {
                // BeginInvoke queues the action and returns at once, so the setter does not wait
                // for handlers, and they run on the dispatcher's thread.
                Application.Current.Dispatcher.BeginInvoke(new Action(() =>
                {
                    // The field is read inside the queued action, so the handlers that run are
                    // those subscribed when the dispatcher gets to it, not those present at the
                    // moment of the set.
                    if (_smartClientServiceDoEvent != null)
                        _smartClientServiceDoEvent();
                }));
            }

        }
    }
    /// <summary>
    /// Raw availability flag. Only the setter can turn it on; the getter may turn it off.
    /// </summary>
    private bool _isRemoteServiceAvailable = false;
    public bool IsRemoteServiceAvailable
    {
        // True only when a remote client object exists, the flag is set, and the client's channel
        // is neither Closed nor Faulted. Example: flag true with the client in Opened or Created
        // state gives true; flag true with a Faulted client gives false after a reset attempt;
        // flag false gives false.
        get
        {
            if (ServiceConnectionManager.Instance.repositoryClient != null && _isRemoteServiceAvailable)
            {
                // Logged on every check that gets this far, which includes each routed call while
                // remote mode is on.
                _logger.Info(ResourceTable.GetString(34210));
                var state = ServiceConnectionManager.Instance.repositoryClient.State;
                // A Closed channel gives false but leaves the flag set, so each later read
                // inspects the client again.
                if (state == CommunicationState.Closed)
                    return false;
                // A Faulted channel gives false on this read even when the reset succeeds. The
                // flag stays set, so the next read inspects whatever client
                // ServiceConnectionManager then holds.
                if (state == CommunicationState.Faulted)
                {
                    try
                    {
                        _logger.Info(ResourceTable.GetString(34180));
                        ServiceConnectionManager.Instance.ResetRepositoryClient();
                    }
                    catch
                    {
                        // Only a failed reset turns remote mode off here; after that every routed
                        // call goes to RepositoryService until something sets the flag again.
                        _isRemoteServiceAvailable = false;
                    }
                    return false;
                }
                return _isRemoteServiceAvailable;
            }

            // Reached when there is no remote client or the flag is already off. Forcing the flag
            // off means a client created later is not used until the setter turns remote mode back
            // on.
            _isRemoteServiceAvailable = false;
            return _isRemoteServiceAvailable;
        }
        set
        {
            _isRemoteServiceAvailable = value;
        }
    }
    /// <summary>
    /// Always calls the remote client, with no availability check and no local fallback, so
    /// repositoryClient must already exist; the returned string comes from the remote service.
    /// </summary>
    public string AddClient(string id)
    {
        return ServiceConnectionManager.Instance.repositoryClient.Client.AddClient(id);
    }

    /// <summary>
    /// Remote-only like AddClient; nothing is done locally.
    /// </summary>
    public void DeleteClient(string id)
    {
        ServiceConnectionManager.Instance.repositoryClient.Client.DeleteClient(id);
    }

    /// <summary>
    /// Remote-only like AddClient; RepositoryService is not consulted.
    /// </summary>
    public string GetRegId(string id)
    {
        return ServiceConnectionManager.Instance.repositoryClient.Client.GetRegId(id);
    }
    /// <summary>
    /// Routed pattern used by nearly every method below: availability is checked first, then
    /// exactly one side is called. An exception from the remote call propagates to the caller and
    /// is not retried against RepositoryService.
    /// </summary>
    public IEnumerable<long> QueryReturnLongValue(string selectQuery)
    {
        if (IsRemoteServiceAvailable)
            return ServiceConnectionManager.Instance.repositoryClient.Client.QueryReturnLongValue(selectQuery);
        return RepositoryService.Instance.QueryReturnLongValue(selectQuery);
    }

    /// <summary>
    /// Same two-way branch, returning decimals; selectQuery reaches the chosen side unchanged.
    /// </summary>
    public IEnumerable<decimal> QueryDecimalValue(string selectQuery)
    {
        if (IsRemoteServiceAvailable)
            return ServiceConnectionManager.Instance.repositoryClient.Client.QueryDecimalValue(selectQuery);
        return RepositoryService.Instance.QueryDecimalValue(selectQuery);
    }

    /// <summary>
    /// Returns the chosen side's Task itself, so remote or local is decided when this method runs,
    /// not when the caller awaits.
    /// </summary>
    public Task<IEnumerable<string>> QueryAsyc(string selectQuery)
    {
        if (IsRemoteServiceAvailable)
            return ServiceConnectionManager.Instance.repositoryClient.Client.QueryAsyc(selectQuery);
        return RepositoryService.Instance.QueryAsyc(selectQuery);
    }

    /// <summary>
    /// The count comes from whichever side is chosen; a local count may differ from the remote one
    /// if the two stores differ.
    /// </summary>
    public long RecordCount(string selectQuery)
    {
        if (IsRemoteServiceAvailable)
            return ServiceConnectionManager.Instance.repositoryClient.Client.RecordCount(selectQuery);
        return RepositoryService.Instance.RecordCount(selectQuery);
    }

    /// <summary>
    /// The query text is passed as given; this router neither builds nor checks it.
    /// </summary>
    public IEnumerable<Users> GetUsers(string query)
    {
        if (IsRemoteServiceAvailable)
            return ServiceConnectionManager.Instance.repositoryClient.Client.GetUsers(query);
        return RepositoryService.Instance.GetUsers(query);
    }

    /// <summary>
    /// Fetches the item from the chosen side and then, on both paths, schedules a cache update on
    /// the thread pool before returning. The item is returned without waiting, so the cache may be
    /// updated only after the caller already has the item.
    /// </summary>
    public Items GetItemById(long Id)
    {
        if (IsRemoteServiceAvailable)
        {
            var itm = ServiceConnectionManager.Instance.repositoryClient.Client.GetItemById(Id);
            // The task is not awaited, so an exception thrown by UpdateItemInCache stays on that
            // task and does not reach the caller of GetItemById.
            Task.Run(() =>
            {
                // The second argument is false here, whereas SaveItems passes true when it
                // refreshes an edited item.
                ServiceFactory.Inventory.UpdateItemInCache(itm, false);
            });
            return itm;
        }
        else
        {
            var itm = RepositoryService.Instance.GetItemById(Id);
            Task.Run(() =>
            {
                ServiceFactory.Inventory.UpdateItemInCache(itm, false);
            });
            return itm;
        }
    }

    /// <summary>
    /// The rate lookup takes the Items object rather than an id, and that object goes to whichever
    /// side is chosen, together with priceId.
    /// </summary>
    public Item_rates GetItemRate(Items itm, long priceId)
    {
        if (IsRemoteServiceAvailable)
            return ServiceConnectionManager.Instance.repositoryClient.Client.GetItemRate(itm, priceId);
        return RepositoryService.Instance.GetItemRate(itm, priceId);
    }

    /// <summary>
    /// Unit-of-measure rows for a caller-built query; no cache is touched on either path.
    /// </summary>
    public IEnumerable<Item_uom> GetItemUom(string Query)
    {
        if (IsRemoteServiceAvailable)
            return ServiceConnectionManager.Instance.repositoryClient.Client.GetItemUom(Query);
        return RepositoryService.Instance.GetItemUom(Query);
    }

    /// <summary>
    /// All seven arguments, including the caller's list of already selected sales lines and the
    /// where and limit fragments, go to the chosen side as given; options defaults to an empty
    /// string.
    /// </summary>
    public List<Sales_Ledger> GetStockByBatch(long branchId, Items selectedItem, List<Sales_Ledger> selectedSalesItems, string purchaseWhere, string salesWhere, string limit, string options = "")
    {
        if (IsRemoteServiceAvailable)
            return ServiceConnectionManager.Instance.repositoryClient.Client.GetStockByBatch(branchId, selectedItem, selectedSalesItems, purchaseWhere, salesWhere, limit, options);
        return RepositoryService.Instance.GetStockByBatch(branchId, selectedItem, selectedSalesItems, purchaseWhere, salesWhere, limit, options);
    }

    /// <summary>
    /// Returns a single decimal quantity for one item and branch from the chosen side; options
    /// defaults to an empty string as in GetStockByBatch.
    /// </summary>
    public decimal GetStockByQty(long branchId, Items selectedItem, string options = "")
    {
        if (IsRemoteServiceAvailable)
            return ServiceConnectionManager.Instance.repositoryClient.Client.GetStockByQty(branchId, selectedItem, options);
        return RepositoryService.Instance.GetStockByQty(branchId, selectedItem, options);
    }

    /// <summary>
    /// Batch lines for one item and branch, taken from the chosen side only.
    /// </summary>
    public List<Sales_Ledger> GetBatchInSalesInvoice(long branchId, Items selectedItem)
    {
        if (IsRemoteServiceAvailable)
            return ServiceConnectionManager.Instance.repositoryClient.Client.GetBatchInSalesInvoice(branchId, selectedItem);
        return RepositoryService.Instance.GetBatchInSalesInvoice(branchId, selectedItem);
    }

    /// <summary>
    /// Sales header, ledger and payment reads below share the same branch, so all three come from
    /// the same side only if availability does not change between calls.
    /// </summary>
    public IEnumerable<Sales_header> GetSales_Header(string selectQuery)
    {
        if (IsRemoteServiceAvailable)
            return ServiceConnectionManager.Instance.repositoryClient.Client.GetSales_Header(selectQuery);
        return RepositoryService.Instance.GetSales_Header(selectQuery);
    }

    public IEnumerable<Sales_Ledger> GetSales_Ledger(string selectQuery)
    {
        if (IsRemoteServiceAvailable)
            return ServiceConnectionManager.Instance.repositoryClient.Client.GetSales_Ledger(selectQuery);
        return RepositoryService.Instance.GetSales_Ledger(selectQuery);
    }

    public IEnumerable<Sales_payment> GetSales_Payment(string selectQuery)
    {
        if (IsRemoteServiceAvailable)
            return ServiceConnectionManager.Instance.repositoryClient.Client.GetSales_Payment(selectQuery);
        return RepositoryService.Instance.GetSales_Payment(selectQuery);
    }

    /// <summary>
    /// Runs whatever statement text the caller built on the chosen side. This router adds no
    /// transaction around it, so a series of Execute calls is not grouped here.
    /// </summary>
    public bool Execute(string query)
    {
        if (IsRemoteServiceAvailable)
            return ServiceConnectionManager.Instance.repositoryClient.Client.Execute(query);
        return RepositoryService.Instance.Execute(query);
    }

    /// <summary>
    /// Scalar result comes back as a long from whichever side ran the statement.
    /// </summary>
    public long ExecuteScalar(string query)
    {
        if (IsRemoteServiceAvailable)
            return ServiceConnectionManager.Instance.repositoryClient.Client.ExecuteScalar(query);
        return RepositoryService.Instance.ExecuteScalar(query);
    }

    /// <summary>
    /// Same Task pass-through as QueryAsyc; the side is fixed at call time.
    /// </summary>
    public Task<IEnumerable<Heads>> GetHeadsAsync(string selectQuery)
    {
        if (IsRemoteServiceAvailable)
            return ServiceConnectionManager.Instance.repositoryClient.Client.GetHeadsAsync(selectQuery);
        return RepositoryService.Instance.GetHeadsAsync(selectQuery);
    }

    /// <summary>
    /// Task pass-through for item rows; no item cache update happens here, unlike GetItemById.
    /// </summary>
    public Task<IEnumerable<Items>> GetItemsAsyc(string selectQuery)
    {
        if (IsRemoteServiceAvailable)
            return ServiceConnectionManager.Instance.repositoryClient.Client.GetItemsAsyc(selectQuery);
        return RepositoryService.Instance.GetItemsAsyc(selectQuery);
    }

    /// <summary>
    /// Task pass-through for rate rows, with the side fixed at call time.
    /// </summary>
    public Task<IEnumerable<Item_rates>> GetItemRatesAsyc(string selectQuery)
    {
        if (IsRemoteServiceAvailable)
            return ServiceConnectionManager.Instance.repositoryClient.Client.GetItemRatesAsyc(selectQuery);
        return RepositoryService.Instance.GetItemRatesAsyc(selectQuery);
    }

    /// <summary>
    /// Task pass-through for item queries; no cache step on either path.
    /// </summary>
    public Task<IEnumerable<Items>> QueryItemsAsyc(string selectQuery)
    {
        if (IsRemoteServiceAvailable)
            return ServiceConnectionManager.Instance.repositoryClient.Client.QueryItemsAsyc(selectQuery);
        return RepositoryService.Instance.QueryItemsAsyc(selectQuery);
    }

    /// <summary>
    /// Estimation header and details reads are separate calls, so each makes its own availability
    /// check.
    /// </summary>
    public IEnumerable<Estimation_header> GetEstimation_header(string selectQuery)
    {
        if (IsRemoteServiceAvailable)
            return ServiceConnectionManager.Instance.repositoryClient.Client.GetEstimation_header(selectQuery);
        return RepositoryService.Instance.GetEstimation_header(selectQuery);
    }

    public IEnumerable<Estimation_details> GetEstimation_details(string selectQuery)
    {
        if (IsRemoteServiceAvailable)
            return ServiceConnectionManager.Instance.repositoryClient.Client.GetEstimation_details(selectQuery);
        return RepositoryService.Instance.GetEstimation_details(selectQuery);
    }

    public IEnumerable<Custom_field_master> GetCustom_field_master(string selectQuery)
    {
        if (IsRemoteServiceAvailable)
            return ServiceConnectionManager.Instance.repositoryClient.Client.GetCustom_field_master(selectQuery);
        return RepositoryService.Instance.GetCustom_field_master(selectQuery);
    }

    public IEnumerable<WorkOrder_header> GetWorkOrder_header(string selectQuery)
    {
        if (IsRemoteServiceAvailable)
            return ServiceConnectionManager.Instance.repositoryClient.Client.GetWorkOrder_header(selectQuery);
        return RepositoryService.Instance.GetWorkOrder_header(selectQuery);
    }

    /// <summary>
    /// Stock register rows from the chosen side; like the other reads, the result object is
    /// returned to the caller as received.
    /// </summary>
    public IEnumerable<Stock_register> GetStock_register(string selectQuery)
    {
        if (IsRemoteServiceAvailable)
            return ServiceConnectionManager.Instance.repositoryClient.Client.GetStock_register(selectQuery);
        return RepositoryService.Instance.GetStock_register(selectQuery);
    }

    public IEnumerable<Discount_Items> GetDiscount_Items(string selectQuery)
    {
        if (IsRemoteServiceAvailable)
            return ServiceConnectionManager.Instance.repositoryClient.Client.GetDiscount_Items(selectQuery);
        return RepositoryService.Instance.GetDiscount_Items(selectQuery);
    }

    /// <summary>
    /// Task pass-through for bundles; the matching details read below is a separate synchronous
    /// call.
    /// </summary>
    public Task<IEnumerable<Item_Bundle>> GetItem_BundleAsync(string selectQuery)
    {
        if (IsRemoteServiceAvailable)
            return ServiceConnectionManager.Instance.repositoryClient.Client.GetItem_BundleAsync(selectQuery);
        return RepositoryService.Instance.GetItem_BundleAsync(selectQuery);
    }

    public IEnumerable<Item_Bundle_Details> GetItem_Bundle_Details(string selectQuery)
    {
        if (IsRemoteServiceAvailable)
            return ServiceConnectionManager.Instance.repositoryClient.Client.GetItem_Bundle_Details(selectQuery);
        return RepositoryService.Instance.GetItem_Bundle_Details(selectQuery);
    }

    /// <summary>
    /// Defaults and company rows are read from the same side as everything else, so settings seen
    /// here follow the current remote or local mode.
    /// </summary>
    public IEnumerable<defaults> Getdefaults(string selectQuery)
    {
        if (IsRemoteServiceAvailable)
            return ServiceConnectionManager.Instance.repositoryClient.Client.Getdefaults(selectQuery);
        return RepositoryService.Instance.Getdefaults(selectQuery);
    }

    public IEnumerable<company> Getcompany(string selectQuery)
    {
        if (IsRemoteServiceAvailable)
            return ServiceConnectionManager.Instance.repositoryClient.Client.Getcompany(selectQuery);
        return RepositoryService.Instance.Getcompany(selectQuery);
    }

    public IEnumerable<FileTemplate> GetFileTemplate(string selectQuery)
    {
        if (IsRemoteServiceAvailable)
            return ServiceConnectionManager.Instance.repositoryClient.Client.GetFileTemplate(selectQuery);
        return RepositoryService.Instance.GetFileTemplate(selectQuery);
    }

    public IEnumerable<FileTemplateDetails> GetFileTemplateDetails(string selectQuery)
    {
        if (IsRemoteServiceAvailable)
            return ServiceConnectionManager.Instance.repositoryClient.Client.GetFileTemplateDetails(selectQuery);
        return RepositoryService.Instance.GetFileTemplateDetails(selectQuery);
    }

    /// <summary>
    /// Report summary rows built by the chosen side from the caller's query.
    /// </summary>
    public IEnumerable<InvoiceSummaryReport> GetInvoiceSummaryReport(string selectQuery)
    {
        if (IsRemoteServiceAvailable)
            return ServiceConnectionManager.Instance.repositoryClient.Client.GetInvoiceSummaryReport(selectQuery);
        return RepositoryService.Instance.GetInvoiceSummaryReport(selectQuery);
    }

    public IEnumerable<Purchase_header> GetPurchase_header(string selectQuery)
    {
        if (IsRemoteServiceAvailable)
            return ServiceConnectionManager.Instance.repositoryClient.Client.GetPurchase_header(selectQuery);
        return RepositoryService.Instance.GetPurchase_header(selectQuery);
    }

    public IEnumerable<Purchase_invoice> GetPurchase_invoice(string selectQuery)
    {
        if (IsRemoteServiceAvailable)
            return ServiceConnectionManager.Instance.repositoryClient.Client.GetPurchase_invoice(selectQuery);
        return RepositoryService.Instance.GetPurchase_invoice(selectQuery);
    }

    /// <summary>
    /// The delete query, the header and the post-save query are handed to one side in a single
    /// call; this router does not run them itself or choose their order.
    /// </summary>
    public bool PurchaseSave(string deleteQuery, Purchase_header purchaseHeader, string postPurchaseQuery)
    {
        if (IsRemoteServiceAvailable)
            return ServiceConnectionManager.Instance.repositoryClient.Client.PurchaseSave(deleteQuery, purchaseHeader, postPurchaseQuery);
        return RepositoryService.Instance.PurchaseSave(deleteQuery, purchaseHeader, postPurchaseQuery);
    }

    /// <summary>
    /// Balance for one branch. GetLedgerBalanceForAllBranches also falls back to this method, so
    /// that path goes through the availability check here as well.
    /// </summary>
    public General_Ledger GetLedgerBalance(Heads head, long branchId)
    {
        if (IsRemoteServiceAvailable)
            return ServiceConnectionManager.Instance.repositoryClient.Client.GetLedgerBalance(head, branchId);
        return RepositoryService.Instance.GetLedgerBalance(head, branchId);
    }
    /// <summary>
    /// Asks for a combined balance across all branches only when the head's type matches one of
    /// four account heads from HeadsService and both multi-branch and centralised balance settings
    /// are on. Every other case returns the current branch's balance through GetLedgerBalance.
    /// Example: a head of the Sales_Account type with multi-branch on but centralised balance off
    /// falls through to the current branch.
    /// </summary>
    public General_Ledger GetLedgerBalanceForAllBranches(Heads head)
    {
        // Each comparison asks HeadsService for a reference head, up to four lookups. Because &&
        // evaluates left to right, the head-type test runs before EnableMultipleBranch is read.
        if ((head.HeadType == ServiceFactory.HeadsService.Sales_Account().HeadType
            || head.HeadType == ServiceFactory.HeadsService.Purchase_Account().HeadType
            || head.HeadType == ServiceFactory.HeadsService.Indirect_Expense_Account().HeadType
            || head.HeadType == ServiceFactory.HeadsService.Indirect_Income_Account().HeadType)
            && GeneralSettings.PropertySettings.Instance.EnableMultipleBranch)
        {
            // When multi-branch is on but centralised balance is off, control leaves this block
            // and reaches the branch-level call below.
            if (GeneralSettings.PropertySettings.Instance.EnableCentralisedTraderBalance)
            {
                if (IsRemoteServiceAvailable)
                {
                    return ServiceConnectionManager.Instance.repositoryClient.Client.GetLedgerBalanceForAllBranches(head);
                }
                else
                {
                    return RepositoryService.Instance.GetLedgerBalanceForAllBranches(head);
                }
            }
        }
        // Reached for any other head type or when either setting is off; CurrentBranchId is read
        // at the moment of the call.
        return GetLedgerBalance(head, ServiceFactory.AppSettingsService.CurrentBranchId);
    }

    /// <summary>
    /// General ledger rows for a caller-built query, read from the chosen side.
    /// </summary>
    public IEnumerable<General_Ledger> GetGeneral_Ledger(string selectQuery)
    {
        if (IsRemoteServiceAvailable)
            return ServiceConnectionManager.Instance.repositoryClient.Client.GetGeneral_Ledger(selectQuery);
        return RepositoryService.Instance.GetGeneral_Ledger(selectQuery);
    }

    public IEnumerable<Invoice_BillWise_payment> GetInvoice_payment(string selectQuery)
    {
        if (IsRemoteServiceAvailable)
            return ServiceConnectionManager.Instance.repositoryClient.Client.GetInvoice_payment(selectQuery);
        return RepositoryService.Instance.GetInvoice_payment(selectQuery);
    }

    public IEnumerable<Item_Category> GetItem_Category(string selectQuery)
    {
        if (IsRemoteServiceAvailable)
            return ServiceConnectionManager.Instance.repositoryClient.Client.GetItem_Category(selectQuery);
        return RepositoryService.Instance.GetItem_Category(selectQuery);
    }

    public IEnumerable<Branch_Info> GetBranch_Info(string selectQuery)
    {
        if (IsRemoteServiceAvailable)
            return ServiceConnectionManager.Instance.repositoryClient.Client.GetBranch_Info(selectQuery);
        return RepositoryService.Instance.GetBranch_Info(selectQuery);
    }

    /// <summary>
    /// Returns long values for the query from the chosen side, with the same signature as
    /// QueryReturnLongValue.
    /// </summary>
    public IEnumerable<long> QueryLong(string selectQuery)
    {
        if (IsRemoteServiceAvailable)
            return ServiceConnectionManager.Instance.repositoryClient.Client.QueryLong(selectQuery);
        return RepositoryService.Instance.QueryLong(selectQuery);
    }

    /// <summary>
    /// On the remote path the item cache is updated before returning, whatever value the service
    /// sends back: an edit refreshes the cached item with true, and a new item is added to the
    /// cache. The local path returns RepositoryService's result and does no cache step here.
    /// </summary>
    public long SaveItems(bool IsEdit, string deleteQuery, Items productDetails, string postExecutionQuery)
    {
        if (IsRemoteServiceAvailable)
        {
            // The cache receives productDetails exactly as the caller passed it; the returned
            // value is not written back into that object here.
            var itm = ServiceConnectionManager.Instance.repositoryClient.Client.SaveItems(IsEdit, deleteQuery, productDetails, postExecutionQuery);
            if (IsEdit)
                ServiceFactory.Inventory.UpdateItemInCache(productDetails, true);
            else
                ServiceFactory.Inventory.AddItemToCache(productDetails);
            return itm;
        }
        return RepositoryService.Instance.SaveItems(IsEdit, deleteQuery, productDetails, postExecutionQuery);
    }

    /// <summary>
    /// New bundles and bundle updates do no cache step on either path, unlike SaveItems.
    /// </summary>
    public bool SaveNewItemBundle(Item_Bundle productDetails, string postExecutionQuery)
    {
        if (IsRemoteServiceAvailable)
            return ServiceConnectionManager.Instance.repositoryClient.Client.SaveNewItemBundle(productDetails, postExecutionQuery);
        return RepositoryService.Instance.SaveNewItemBundle(productDetails, postExecutionQuery);
    }

    public bool UpdateItemBundle(string deleteQuery, Item_Bundle productDetails, string postExecutionQuery)
    {
        if (IsRemoteServiceAvailable)
            return ServiceConnectionManager.Instance.repositoryClient.Client.UpdateItemBundle(deleteQuery, productDetails, postExecutionQuery);
        return RepositoryService.Instance.UpdateItemBundle(deleteQuery, productDetails, postExecutionQuery);
    }

    public IEnumerable<Stock_register_header> GetStock_register_header(string selectQuery)
    {
        if (IsRemoteServiceAvailable)
            return ServiceConnectionManager.Instance.repositoryClient.Client.GetStock_register_header(selectQuery);
        return RepositoryService.Instance.GetStock_register_header(selectQuery);
    }

    /// <summary>
    /// Stock journal saves go to one side with the post-execution query; this router runs no
    /// follow-up of its own.
    /// </summary>
    public bool SaveNewStockJournal(Stock_register_header stockJournal, string postExecutionQuery)
    {
        if (IsRemoteServiceAvailable)
            return ServiceConnectionManager.Instance.repositoryClient.Client.SaveNewStockJournal(stockJournal, postExecutionQuery);
        return RepositoryService.Instance.SaveNewStockJournal(stockJournal, postExecutionQuery);
    }

    public bool UpdateStockJournal(string deleteQuery, Stock_register_header stockJournal, string postExecutionQuery)
    {
        if (IsRemoteServiceAvailable)
            return ServiceConnectionManager.Instance.repositoryClient.Client.UpdateStockJournal(deleteQuery, stockJournal, postExecutionQuery);
        return RepositoryService.Instance.UpdateStockJournal(deleteQuery, stockJournal, postExecutionQuery);
    }

    public IEnumerable<Stock_Register_Ledger> GetStock_Register_Ledger(string selectQuery)
    {
        if (IsRemoteServiceAvailable)
            return ServiceConnectionManager.Instance.repositoryClient.Client.GetStock_Register_Ledger(selectQuery);
        return RepositoryService.Instance.GetStock_Register_Ledger(selectQuery);
    }

    public IEnumerable<BOM_Header> GetBOM_Header(string selectQuery)
    {
        if (IsRemoteServiceAvailable)
            return ServiceConnectionManager.Instance.repositoryClient.Client.GetBOM_Header(selectQuery);
        return RepositoryService.Instance.GetBOM_Header(selectQuery);
    }

    public IEnumerable<BOM_Details> GetBOM_Details(string selectQuery)
    {
        if (IsRemoteServiceAvailable)
            return ServiceConnectionManager.Instance.repositoryClient.Client.GetBOM_Details(selectQuery);
        return RepositoryService.Instance.GetBOM_Details(selectQuery);
    }

    /// <summary>
    /// Stock verification saves use the same Stock_register_header type as journals, but call their
    /// own methods on each side.
    /// </summary>
    public bool SaveNewStockVerification(Stock_register_header stockJournal, string postExecutionQuery)
    {
        if (IsRemoteServiceAvailable)
            return ServiceConnectionManager.Instance.repositoryClient.Client.SaveNewStockVerification(stockJournal, postExecutionQuery);

        return RepositoryService.Instance.SaveNewStockVerification(stockJournal, postExecutionQuery);
    }

    public bool UpdateStockVerification(string deleteQuery, Stock_register_header stockJournal, string postExecutionQuery)
    {
        if (IsRemoteServiceAvailable)
            return ServiceConnectionManager.Instance.repositoryClient.Client.UpdateStockVerification(deleteQuery, stockJournal, postExecutionQuery);
        return RepositoryService.Instance.UpdateStockVerification(deleteQuery, stockJournal, postExecutionQuery);
    }

    public IEnumerable<WorkOrder_Settings> GetWorkOrder_Settings(string selectQuery)
    {
        if (IsRemoteServiceAvailable)
            return ServiceConnectionManager.Instance.repositoryClient.Client.GetWorkOrder_Settings(selectQuery);
        return RepositoryService.Instance.GetWorkOrder_Settings(selectQuery);
    }

    /// <summary>
    /// Work-order settings are saved on the chosen side with no cache step.
    /// </summary>
    public bool SaveWorkOrder_Settings(WorkOrder_Settings saveOrderSettings)
    {
        if (IsRemoteServiceAvailable)
            return ServiceConnectionManager.Instance.repositoryClient.Client.SaveWorkOrder_Settings(saveOrderSettings);
        return RepositoryService.Instance.SaveWorkOrder_Settings(saveOrderSettings);
    }

    /// <summary>
    /// The long returned by the chosen side goes back to the caller unchanged; no cache is updated
    /// for estimations.
    /// </summary>
    public long SaveEstimation(bool IsEdit, string deleteQuery, Estimation_header estimationHeader, string postExecutionQuery)
    {
        if (IsRemoteServiceAvailable)
            return ServiceConnectionManager.Instance.repositoryClient.Client.SaveEstimation(IsEdit, deleteQuery, estimationHeader, postExecutionQuery);
        return RepositoryService.Instance.SaveEstimation(IsEdit, deleteQuery, estimationHeader, postExecutionQuery);
    }

    /// <summary>
    /// Unlike SaveItems, the head cache changes only when the remote save returns a value above
    /// zero, so zero or a negative result leaves cached heads untouched. Example: result 42 for a
    /// new head adds it to the cache; result 0 adds nothing. The local path skips the cache step.
    /// </summary>
    public long SaveHeads(bool IsEdit, string deleteQuery, Heads head, string postExecutionQuery)
    {
        if (IsRemoteServiceAvailable)
        {
            var itm = ServiceConnectionManager.Instance.repositoryClient.Client.SaveHeads(IsEdit, deleteQuery, head, postExecutionQuery);
            if (itm > 0)
            {
                if (IsEdit)
                    ServiceFactory.Accounting.UpdateHeadInCache(head);
                else
                    ServiceFactory.Accounting.AddHeadToCache(head);
            }
            return itm;
        }
        return RepositoryService.Instance.SaveHeads(IsEdit, deleteQuery, head, postExecutionQuery);
    }

    /// <summary>
    /// Updates the customer cache for new and edited records alike, but only when the remote result
    /// is above zero; IsEdit only goes to the service.
    /// </summary>
    public long SaveCustomerMaster(bool IsEdit, string deleteQuery, Customer_Master CustomerMaster, string postExecutionQuery)
    {
        if (IsRemoteServiceAvailable)
        {
            var itm = ServiceConnectionManager.Instance.repositoryClient.Client.SaveCustomerMaster(IsEdit, deleteQuery, CustomerMaster, postExecutionQuery);
            if (itm > 0)
            {
                ServiceFactory.BusinessData.UpdateCustomerMasterInCache(CustomerMaster);
            }
            return itm;
        }
        return RepositoryService.Instance.SaveCustomerMaster(IsEdit, deleteQuery, CustomerMaster, postExecutionQuery);
    }

    public IEnumerable<PO_header> GetPO_header(string selectQuery)
    {
        if (IsRemoteServiceAvailable)
            return ServiceConnectionManager.Instance.repositoryClient.Client.GetPO_header(selectQuery);
        return RepositoryService.Instance.GetPO_header(selectQuery);
    }

    public IEnumerable<PO_invoice> GetPO_invoice(string selectQuery)
    {
        if (IsRemoteServiceAvailable)
            return ServiceConnectionManager.Instance.repositoryClient.Client.GetPO_invoice(selectQuery);
        return RepositoryService.Instance.GetPO_invoice(selectQuery);
    }

    /// <summary>
    /// Purchase orders, work orders, material movements and bills of materials below are plain
    /// pass-throughs with no cache step.
    /// </summary>
    public long SavePurchaseOrder(bool IsEdit, string deleteQuery, PO_header poHeader, string postExecutionQuery)
    {
        if (IsRemoteServiceAvailable)
            return ServiceConnectionManager.Instance.repositoryClient.Client.SavePurchaseOrder(IsEdit, deleteQuery, poHeader, postExecutionQuery);
        return RepositoryService.Instance.SavePurchaseOrder(IsEdit, deleteQuery, poHeader, postExecutionQuery);
    }

    public long SaveWorkOrder(bool IsEdit, string deleteQuery, WorkOrder_header workOrderHeader, string postExecutionQuery)
    {
        if (IsRemoteServiceAvailable)
            return ServiceConnectionManager.Instance.repositoryClient.Client.SaveWorkOrder(IsEdit, deleteQuery, workOrderHeader, postExecutionQuery);
        return RepositoryService.Instance.SaveWorkOrder(IsEdit, deleteQuery, workOrderHeader, postExecutionQuery);
    }

    /// <summary>
    /// IsMaterialIn is forwarded with the other arguments; this router does not branch on it.
    /// </summary>
    public long SaveMaterialMovement(bool IsEdit, bool IsMaterialIn, string deleteQuery, Stock_register_header header, string postExecutionQuery)
    {
        if (IsRemoteServiceAvailable)
            return ServiceConnectionManager.Instance.repositoryClient.Client.SaveMaterialMovement(IsEdit, IsMaterialIn, deleteQuery, header, postExecutionQuery);
        return RepositoryService.Instance.SaveMaterialMovement(IsEdit, IsMaterialIn, deleteQuery, header, postExecutionQuery);
    }

    /// <summary>
    /// Unlike GetItemById, this single-record lookup updates no cache.
    /// </summary>
    public Heads GetHeadById(long Id)
    {
        if (IsRemoteServiceAvailable)
            return ServiceConnectionManager.Instance.repositoryClient.Client.GetHeadById(Id);
        return RepositoryService.Instance.GetHeadById(Id);
    }

    public long SaveBOM(bool IsEdit, string deleteQuery, BOM_Header BOMHeader, string postExecutionQuery)
    {
        if (IsRemoteServiceAvailable)
            return ServiceConnectionManager.Instance.repositoryClient.Client.SaveBOM(IsEdit, deleteQuery, BOMHeader, postExecutionQuery);
        return RepositoryService.Instance.SaveBOM(IsEdit, deleteQuery, BOMHeader, postExecutionQuery);
    }


    /// <summary>
    /// The whole id sequence goes to one side in a single call rather than one call per id.
    /// </summary>
    public IEnumerable<Items> GetItemByIds(IEnumerable<long> Id)
    {
        if (IsRemoteServiceAvailable)
            return ServiceConnectionManager.Instance.repositoryClient.Client.GetItemByIds(Id);
        return RepositoryService.Instance.GetItemByIds(Id);
    }

    /// <summary>
    /// Returns the remote service's reply when remote mode is up; 0 stands for local mode, since
    /// there is no local call to make.
    /// </summary>
    public short Echo()
    {
        if (IsRemoteServiceAvailable)
            return ServiceConnectionManager.Instance.repositoryClient.Client.Echo();
        return 0;
    }

    /// <summary>
    /// Task pass-throughs for brokerage, customer and service schedule rows; the side is fixed when
    /// each method runs.
    /// </summary>
    public Task<IEnumerable<Brokerage>> GetBrokerageAsync(string selectQuery)
    {
        if (IsRemoteServiceAvailable)
            return ServiceConnectionManager.Instance.repositoryClient.Client.GetBrokerageAsync(selectQuery);
        return RepositoryService.Instance.GetBrokerageAsync(selectQuery);
    }

    public Task<IEnumerable<Customer_Master>> GetCustomerMasterAsync(string selectQuery)
    {
        if (IsRemoteServiceAvailable)
            return ServiceConnectionManager.Instance.repositoryClient.Client.GetCustomerMasterAsync(selectQuery);
        return RepositoryService.Instance.GetCustomerMasterAsync(selectQuery);
    }

    public Task<IEnumerable<Service_Schedule>> GetServiceScheduleAsync(string selectQuery)
    {
        if (IsRemoteServiceAvailable)
            return ServiceConnectionManager.Instance.repositoryClient.Client.GetServiceScheduleAsync(selectQuery);
        return RepositoryService.Instance.GetServiceScheduleAsync(selectQuery);
    }

    /// <summary>
    /// After a remote save the broker list is requested with true, whatever value the save
    /// returned; local saves skip that step.
    /// </summary>
    public long SaveBrokerage(bool IsEdit, string deleteQuery, Brokerage selectedBrokerage, string postExecutionQuery)
    {
        if (IsRemoteServiceAvailable)
        {
            var itm = ServiceConnectionManager.Instance.repositoryClient.Client.SaveBrokerage(IsEdit, deleteQuery, selectedBrokerage, postExecutionQuery);
            ServiceFactory.BusinessData.GetBrokers(true);
            return itm;
        }
        return RepositoryService.Instance.SaveBrokerage(IsEdit, deleteQuery, selectedBrokerage, postExecutionQuery);
    }
    /// <summary>
    /// Task pass-through for coupon rows; SaveDiscountCoupon below is the method that touches
    /// coupon data afterwards.
    /// </summary>
    public Task<IEnumerable<Discount_Coupon>> GetDiscount_CouponAsync(string selectQuery)
    {
        if (IsRemoteServiceAvailable)
            return ServiceConnectionManager.Instance.repositoryClient.Client.GetDiscount_CouponAsync(selectQuery);
        return RepositoryService.Instance.GetDiscount_CouponAsync(selectQuery);
    }

    /// <summary>
    /// After a remote save the coupon list is requested with true, whatever the returned value;
    /// local saves skip it.
    /// </summary>
    public long SaveDiscountCoupon(bool IsEdit, string deleteQuery, Discount_Coupon selectedCoupon, string postExecutionQuery)
    {
        if (IsRemoteServiceAvailable)
        {
            var itm = ServiceConnectionManager.Instance.repositoryClient.Client.SaveDiscountCoupon(IsEdit, deleteQuery, selectedCoupon, postExecutionQuery);
            ServiceFactory.BusinessData.GetDiscountCoupons(true);
            return itm;
        }
        return RepositoryService.Instance.SaveDiscountCoupon(IsEdit, deleteQuery, selectedCoupon, postExecutionQuery);
    }

    public Task<IEnumerable<Item_groups>> GetItem_groupsAsync(string selectQuery)
    {
        if (IsRemoteServiceAvailable)
            return ServiceConnectionManager.Instance.repositoryClient.Client.GetItem_groupsAsync(selectQuery);
        return RepositoryService.Instance.GetItem_groupsAsync(selectQuery);
    }

    /// <summary>
    /// Plain pass-through. Saving item groups, categories, unit types, users, locations and branch
    /// info here triggers no cache step on either path.
    /// </summary>
    public long SaveItemGroups(bool IsEdit, string deleteQuery, Item_groups selectedItemGroups, string postExecutionQuery)
    {
        if (IsRemoteServiceAvailable)
            return ServiceConnectionManager.Instance.repositoryClient.Client.SaveItemGroups(IsEdit, deleteQuery, selectedItemGroups, postExecutionQuery);
        return RepositoryService.Instance.SaveItemGroups(IsEdit, deleteQuery, selectedItemGroups, postExecutionQuery);
    }

    public long SaveItemCategory(bool IsEdit, string deleteQuery, Item_Category selectedItemCategory, string postExecutionQuery)
    {
        if (IsRemoteServiceAvailable)
            return ServiceConnectionManager.Instance.repositoryClient.Client.SaveItemCategory(IsEdit, deleteQuery, selectedItemCategory, postExecutionQuery);
        return RepositoryService.Instance.SaveItemCategory(IsEdit, deleteQuery, selectedItemCategory, postExecutionQuery);
    }

    public Task<IEnumerable<Unit_type>> GetUnit_typeAsync(string selectQuery)
    {
        if (IsRemoteServiceAvailable)
            return ServiceConnectionManager.Instance.repositoryClient.Client.GetUnit_typeAsync(selectQuery);
        return RepositoryService.Instance.GetUnit_typeAsync(selectQuery);
    }

    public long SaveUnitType(bool IsEdit, string deleteQuery, Unit_type selectedUnitType, string postExecutionQuery)
    {
        if (IsRemoteServiceAvailable)
            return ServiceConnectionManager.Instance.repositoryClient.Client.SaveUnitType(IsEdit, deleteQuery, selectedUnitType, postExecutionQuery);
        return RepositoryService.Instance.SaveUnitType(IsEdit, deleteQuery, selectedUnitType, postExecutionQuery);
    }

    /// <summary>
    /// Role rows for a caller-built query, read from the chosen side.
    /// </summary>
    public IEnumerable<UsersRole> GetUsersRole(string query)
    {
        if (IsRemoteServiceAvailable)
            return ServiceConnectionManager.Instance.repositoryClient.Client.GetUsersRole(query);
        return RepositoryService.Instance.GetUsersRole(query);
    }

    public long SaveUser(bool IsEdit, string deleteQuery, Users selectedUsers, string postExecutionQuery)
    {
        if (IsRemoteServiceAvailable)
            return ServiceConnectionManager.Instance.repositoryClient.Client.SaveUser(IsEdit, deleteQuery, selectedUsers, postExecutionQuery);
        return RepositoryService.Instance.SaveUser(IsEdit, deleteQuery, selectedUsers, postExecutionQuery);
    }

    public IEnumerable<Branch_Locations> GetBranch_Locations(string selectQuery)
    {
        if (IsRemoteServiceAvailable)
            return ServiceConnectionManager.Instance.repositoryClient.Client.GetBranch_Locations(selectQuery);
        return RepositoryService.Instance.GetBranch_Locations(selectQuery);
    }

    public IEnumerable<Locations> GetLocations(string selectQuery)
    {
        if (IsRemoteServiceAvailable)
            return ServiceConnectionManager.Instance.repositoryClient.Client.GetLocations(selectQuery);
        return RepositoryService.Instance.GetLocations(selectQuery);
    }

    public long SaveLocations(bool IsEdit, string deleteQuery, Locations selectedLocation, string postExecutionQuery)
    {
        if (IsRemoteServiceAvailable)
            return ServiceConnectionManager.Instance.repositoryClient.Client.SaveLocations(IsEdit, deleteQuery, selectedLocation, postExecutionQuery);
        return RepositoryService.Instance.SaveLocations(IsEdit, deleteQuery, selectedLocation, postExecutionQuery);
    }

    public long SaveBranchInfo(bool IsEdit, string deleteQuery, Branch_Info selectedBranchInfo, string postExecutionQuery)
    {
        if (IsRemoteServiceAvailable)
            return ServiceConnectionManager.Instance.repositoryClient.Client.SaveBranchInfo(IsEdit, deleteQuery, selectedBranchInfo, postExecutionQuery);
        return RepositoryService.Instance.SaveBranchInfo(IsEdit, deleteQuery, selectedBranchInfo, postExecutionQuery);
    }

    /// <summary>
    /// Remote-only like AddClient, with no availability check; a call that omits IsOnline sends
    /// true.
    /// </summary>
    public void UpdateClient(string id, string IPAddress, int Port, bool IsOnline = true)
    {
        ServiceConnectionManager.Instance.repositoryClient.Client.UpdateClient(id, IPAddress, Port, IsOnline);
    }

    /// <summary>
    /// Heads group rows from the chosen side; no head cache step here, unlike SaveHeads.
    /// </summary>
    public IEnumerable<Heads_groups> GetHeads_groups(string selectQuery)
    {
        if (IsRemoteServiceAvailable)
            return ServiceConnectionManager.Instance.repositoryClient.Client.GetHeads_groups(selectQuery);
        return RepositoryService.Instance.GetHeads_groups(selectQuery);
    }

    /// <summary>
    /// Posts SmartClientRefreshMessage to the UI dispatcher with the screen name. Unlike the
    /// IsRefreshRequested setter, there is no Application.Current check, so a running WPF
    /// Application is required. Handlers are read from Instance when the queued action runs.
    /// </summary>
    public void RaiseScreenRefresh(string screenName)
    {
        Application.Current.Dispatcher.BeginInvoke(new Action(() =>
        {
            if (Instance.SmartClientRefreshMessageDoEvent != null)
                Instance.SmartClientRefreshMessageDoEvent(screenName);
        }));
    }

    /// <summary>
    /// Returns one cashbook object for the query from the chosen side.
    /// </summary>
    public cashbook GetAccountOB(string selectQuery)
    {
        if (IsRemoteServiceAvailable)
            return ServiceConnectionManager.Instance.repositoryClient.Client.GetAccountOB(selectQuery);
        return RepositoryService.Instance.GetAccountOB(selectQuery);
    }

    /// <summary>
    /// Master data for one branch as a Task; the Task belongs to whichever side was chosen at call
    /// time.
    /// </summary>
    public Task<MasterDataSet> GetMasterDataSetAsync(long branchId)
    {
        if (IsRemoteServiceAvailable)
            return ServiceConnectionManager.Instance.repositoryClient.Client.GetMasterDataSetAsync(branchId);
        return RepositoryService.Instance.GetMasterDataSetAsync(branchId);
    }

    /// <summary>
    /// Same Task pass-through as GetMasterDataSetAsync for business master data.
    /// </summary>
    public Task<BusinessDataSet> GetBusinessMasterDataSetAsync(long branchId)
    {
        if (IsRemoteServiceAvailable)
            return ServiceConnectionManager.Instance.repositoryClient.Client.GetBusinessMasterDataSetAsync(branchId);
        return RepositoryService.Instance.GetBusinessMasterDataSetAsync(branchId);
    }

    public IEnumerable<Layout_Info> GetLayoutInfo(string selectQuery)
    {
        if (IsRemoteServiceAvailable)
            return ServiceConnectionManager.Instance.repositoryClient.Client.GetLayoutInfo(selectQuery);
        return RepositoryService.Instance.GetLayoutInfo(selectQuery);
    }

    /// <summary>
    /// Returns a single company_Info object rather than a sequence.
    /// </summary>
    public company_Info GetCompanyHeader(string selectQuery)
    {
        if (IsRemoteServiceAvailable)
            return ServiceConnectionManager.Instance.repositoryClient.Client.GetCompanyHeader(selectQuery);
        return RepositoryService.Instance.GetCompanyHeader(selectQuery);
    }

    /// <summary>
    /// Report choice lists by type and by id each make their own availability check.
    /// </summary>
    public List<ChoiceList> GetReportCollectionByType(int reportType)
    {
        if (IsRemoteServiceAvailable)
            return ServiceConnectionManager.Instance.repositoryClient.Client.GetReportCollectionByType(reportType);
        return RepositoryService.Instance.GetReportCollectionByType(reportType);
    }

    public List<ChoiceList> GetReportCollectionById(int reportId)
    {
        if (IsRemoteServiceAvailable)
            return ServiceConnectionManager.Instance.repositoryClient.Client.GetReportCollectionById(reportId);
        return RepositoryService.Instance.GetReportCollectionById(reportId);
    }

    public IEnumerable<Reports_Info> GetReportsInfo(string selectQuery)
    {
        if (IsRemoteServiceAvailable)
            return ServiceConnectionManager.Instance.repositoryClient.Client.GetReportsInfo(selectQuery);
        return RepositoryService.Instance.GetReportsInfo(selectQuery);
    }

    public List<FieldList> GetFieldList(string selectQuery)
    {
        if (IsRemoteServiceAvailable)
            return ServiceConnectionManager.Instance.repositoryClient.Client.GetFieldList(selectQuery);
        return RepositoryService.Instance.GetFieldList(selectQuery);
    }

    public Backup_details GetBackupDetails(string selectQuery)
    {
        if (IsRemoteServiceAvailable)
            return ServiceConnectionManager.Instance.repositoryClient.Client.GetBackupDetails(selectQuery);
        return RepositoryService.Instance.GetBackupDetails(selectQuery);
    }

    /// <summary>
    /// Returns a System.Data DataSet built by whichever side is chosen.
    /// </summary>
    public DataSet GetDBSet(string selectQuery)
    {
        if (IsRemoteServiceAvailable)
            return ServiceConnectionManager.Instance.repositoryClient.Client.GetDBSet(selectQuery);
        return RepositoryService.Instance.GetDBSet(selectQuery);
    }

    /// <summary>
    /// After a remote save the layout list is requested again with true; the returned bool is
    /// passed back unchanged whatever its value.
    /// </summary>
    public bool SaveLayoutInfo(Layout_Info layoutInfo, string type)
    {
        if (IsRemoteServiceAvailable)
        {
            var itm = ServiceConnectionManager.Instance.repositoryClient.Client.SaveLayoutInfo(layoutInfo, type);
            ServiceFactory.MasterData.GetLayoutInfo(true);
            return itm;
        }
        return RepositoryService.Instance.SaveLayoutInfo(layoutInfo, type);
    }

    /// <summary>
    /// Price and tax Task reads share the pass-through pattern; their save methods further down
    /// refresh the same lists on the remote path.
    /// </summary>
    public Task<IEnumerable<Price_Informations>> GetPriceInformationsAsync(string selectQuery)
    {
        if (IsRemoteServiceAvailable)
            return ServiceConnectionManager.Instance.repositoryClient.Client.GetPriceInformationsAsync(selectQuery);
        return RepositoryService.Instance.GetPriceInformationsAsync(selectQuery);
    }

    public Task<IEnumerable<Tax_Informations>> GetTaxInformationsAsync(string selectQuery)
    {
        if (IsRemoteServiceAvailable)
            return ServiceConnectionManager.Instance.repositoryClient.Client.GetTaxInformationsAsync(selectQuery);
        return RepositoryService.Instance.GetTaxInformationsAsync(selectQuery);
    }

    public IEnumerable<SMS_Settings> GetSMS_Settings(string selectQuery)
    {
        if (IsRemoteServiceAvailable)
            return ServiceConnectionManager.Instance.repositoryClient.Client.GetSMS_Settings(selectQuery);
        return RepositoryService.Instance.GetSMS_Settings(selectQuery);
    }

    public IEnumerable<Email_Settings> GetEmail_Settings(string selectQuery)
    {
        if (IsRemoteServiceAvailable)
            return ServiceConnectionManager.Instance.repositoryClient.Client.GetEmail_Settings(selectQuery);
        return RepositoryService.Instance.GetEmail_Settings(selectQuery);
    }

    /// <summary>
    /// The header, its invoice lines and both queries go to one side together in a single call.
    /// </summary>
    public bool SaveAutoGeneratedInvoice(string deleteQuery, PO_header POHeader, List<PO_invoice> POInvoiceColl, string postPOQuery)
    {
        if (IsRemoteServiceAvailable)
            return ServiceConnectionManager.Instance.repositoryClient.Client.SaveAutoGeneratedInvoice(deleteQuery, POHeader, POInvoiceColl, postPOQuery);
        return RepositoryService.Instance.SaveAutoGeneratedInvoice(deleteQuery, POHeader, POInvoiceColl, postPOQuery);
    }

    /// <summary>
    /// saveType is forwarded as given; this router does not interpret it.
    /// </summary>
    public bool SaveReportInfo(int saveType, string deleteQuery, Reports_Info SelectedReportsInfo, string postExecutionQuery)
    {
        if (IsRemoteServiceAvailable)
            return ServiceConnectionManager.Instance.repositoryClient.Client.SaveReportInfo(saveType, deleteQuery, SelectedReportsInfo, postExecutionQuery);
        return RepositoryService.Instance.SaveReportInfo(saveType, deleteQuery, SelectedReportsInfo, postExecutionQuery);
    }

    public long SaveReportMoreInfo(int saveType, string deleteQuery, Reports_Info_More SelectedReportsMoreInfo, string postExecutionQuery)
    {
        if (IsRemoteServiceAvailable)
            return ServiceConnectionManager.Instance.repositoryClient.Client.SaveReportMoreInfo(saveType, deleteQuery, SelectedReportsMoreInfo, postExecutionQuery);
        return RepositoryService.Instance.SaveReportMoreInfo(saveType, deleteQuery, SelectedReportsMoreInfo, postExecutionQuery);
    }

    public IEnumerable<Reports_Info_More> GetReportsMoreColl(string selectQuery)
    {
        if (IsRemoteServiceAvailable)
            return ServiceConnectionManager.Instance.repositoryClient.Client.GetReportsMoreColl(selectQuery);
        return RepositoryService.Instance.GetReportsMoreColl(selectQuery);
    }

    /// <summary>
    /// versionType is forwarded with the report; no cache step follows.
    /// </summary>
    public bool SaveReportVersion(string deleteQuery, Reports_Info rpt, string postExecutionQuery, int versionType)
    {
        if (IsRemoteServiceAvailable)
            return ServiceConnectionManager.Instance.repositoryClient.Client.SaveReportVersion(deleteQuery, rpt, postExecutionQuery, versionType);
        return RepositoryService.Instance.SaveReportVersion(deleteQuery, rpt, postExecutionQuery, versionType);
    }

    public bool SaveSalesQuicklink(int saveType, string deleteQuery, sales_quicklink SelectedSalesQuicklink, string postExecutionQuery)
    {
        if (IsRemoteServiceAvailable)
            return ServiceConnectionManager.Instance.repositoryClient.Client.SaveSalesQuicklink(saveType, deleteQuery, SelectedSalesQuicklink, postExecutionQuery);
        return RepositoryService.Instance.SaveSalesQuicklink(saveType, deleteQuery, SelectedSalesQuicklink, postExecutionQuery);
    }

    /// <summary>
    /// Task pass-through for quick links; the side is fixed at call time.
    /// </summary>
    public Task<IEnumerable<sales_quicklink>> Getsales_quicklinkAsync(string selectQuery)
    {
        if (IsRemoteServiceAvailable)
            return ServiceConnectionManager.Instance.repositoryClient.Client.Getsales_quicklinkAsync(selectQuery);
        return RepositoryService.Instance.Getsales_quicklinkAsync(selectQuery);
    }
    public IEnumerable<RegisterationInfo> GetRegistrationInfo(string selectQuery)
    {
        if (IsRemoteServiceAvailable)
            return ServiceConnectionManager.Instance.repositoryClient.Client.GetRegistrationInfo(selectQuery);
        return RepositoryService.Instance.GetRegistrationInfo(selectQuery);
    }

    public Task<IEnumerable<Payment_mode>> GetPaymentModeAsync(string selectQuery)
    {
        if (IsRemoteServiceAvailable)
            return ServiceConnectionManager.Instance.repositoryClient.Client.GetPaymentModeAsync(selectQuery);
        return RepositoryService.Instance.GetPaymentModeAsync(selectQuery);
    }

    /// <summary>
    /// Company and defaults saves are plain pass-throughs with no cache step.
    /// </summary>
    public bool SaveCompany(string deleteQuery, company Company, string postExecutionQuery)
    {
        if (IsRemoteServiceAvailable)
            return ServiceConnectionManager.Instance.repositoryClient.Client.SaveCompany(deleteQuery, Company, postExecutionQuery);
        return RepositoryService.Instance.SaveCompany(deleteQuery, Company, postExecutionQuery);
    }

    public bool SaveDefaults(string deleteQuery, defaults Defaults, string postExecutionQuery)
    {
        if (IsRemoteServiceAvailable)
            return ServiceConnectionManager.Instance.repositoryClient.Client.SaveDefaults(deleteQuery, Defaults, postExecutionQuery);
        return RepositoryService.Instance.SaveDefaults(deleteQuery, Defaults, postExecutionQuery);
    }

    /// <summary>
    /// Saves the given defaults object through the chosen side's own method, separate from
    /// SaveDefaults.
    /// </summary>
    public bool SaveRunningSerialDefaults(defaults itm)
    {
        if (IsRemoteServiceAvailable)
            return ServiceConnectionManager.Instance.repositoryClient.Client.SaveRunningSerialDefaults(itm);
        return RepositoryService.Instance.SaveRunningSerialDefaults(itm);
    }

    public bool SaveBackupDetails(int type, string query, Backup_details BackupDetails)
    {
        if (IsRemoteServiceAvailable)
            return ServiceConnectionManager.Instance.repositoryClient.Client.SaveBackupDetails(type, query, BackupDetails);
        return RepositoryService.Instance.SaveBackupDetails(type, query, BackupDetails);
    }

    /// <summary>
    /// The whole parameter list goes to one side in a single call, between the delete and
    /// post-execution queries.
    /// </summary>
    public bool SaveSystemParameter(string deleteQuery, List<SystemParameter> SystemParameter, string postExecutionQuery)
    {
        if (IsRemoteServiceAvailable)
            return ServiceConnectionManager.Instance.repositoryClient.Client.SaveSystemParameter(deleteQuery, SystemParameter, postExecutionQuery);
        return RepositoryService.Instance.SaveSystemParameter(deleteQuery, SystemParameter, postExecutionQuery);
    }

    /// <summary>
    /// Audit entries follow the same routing as data calls, so while remote mode is off they go to
    /// RepositoryService; the description defaults to an empty string.
    /// </summary>
    public bool AuditTrialSave(string shortNote, AuditOperations auditOperation, string descrition = "")
    {
        if (IsRemoteServiceAvailable)
            return ServiceConnectionManager.Instance.repositoryClient.Client.AuditTrialSave(shortNote, auditOperation, descrition);
        return RepositoryService.Instance.AuditTrialSave(shortNote, auditOperation, descrition);
    }

    /// <summary>
    /// After a remote save the price information list is requested with true, whatever the result;
    /// SaveTaxInformationMaster, SavePaymentMode and SaveLabelInfo below do the same for their own
    /// lists.
    /// </summary>
    public bool SavePriceInformationMaster(int saveType, Price_Informations selectedPriceInformations)
    {
        if (IsRemoteServiceAvailable)
        {
            var itm = ServiceConnectionManager.Instance.repositoryClient.Client.SavePriceInformationMaster(saveType, selectedPriceInformations);
            ServiceFactory.MasterData.GetPriceInformations(true);
            return itm;
        }
        return RepositoryService.Instance.SavePriceInformationMaster(saveType, selectedPriceInformations);
    }

    public bool SaveTaxInformationMaster(int saveType, Tax_Informations selectedTaxInformations)
    {
        if (IsRemoteServiceAvailable)
        {
            var itm = ServiceConnectionManager.Instance.repositoryClient.Client.SaveTaxInformationMaster(saveType, selectedTaxInformations);
            ServiceFactory.MasterData.GetTaxInformations(true);
            return itm;
        }
        return RepositoryService.Instance.SaveTaxInformationMaster(saveType, selectedTaxInformations);
    }

    /// <summary>
    /// Email and SMS settings saves have no cache step on either path.
    /// </summary>
    public bool SaveEmailSettings(Email_Settings emailSettings)
    {
        if (IsRemoteServiceAvailable)
            return ServiceConnectionManager.Instance.repositoryClient.Client.SaveEmailSettings(emailSettings);
        return RepositoryService.Instance.SaveEmailSettings(emailSettings);
    }

    public bool SaveSMSSettings(SMS_Settings smsSettings)
    {
        if (IsRemoteServiceAvailable)
            return ServiceConnectionManager.Instance.repositoryClient.Client.SaveSMSSettings(smsSettings);
        return RepositoryService.Instance.SaveSMSSettings(smsSettings);
    }

    public bool SavePaymentMode(int saveType, Payment_mode selectedSalesPaymentMode)
    {
        if (IsRemoteServiceAvailable)
        {
            var itm = ServiceConnectionManager.Instance.repositoryClient.Client.SavePaymentMode(saveType, selectedSalesPaymentMode);
            ServiceFactory.MasterData.GetPaymentModes(true);
            return itm;
        }
        return RepositoryService.Instance.SavePaymentMode(saveType, selectedSalesPaymentMode);
    }

    /// <summary>
    /// On the remote path the caller's list is written into the custom-field cache after saving,
    /// even when the service returns false; the local path skips the cache.
    /// </summary>
    public bool SaveCustomField(List<Custom_field_master> customfieldmasterColl)
    {
        if (IsRemoteServiceAvailable)
        {
            var itm = ServiceConnectionManager.Instance.repositoryClient.Client.SaveCustomField(customfieldmasterColl);
            ServiceFactory.MasterData.UpdateCustomFieldMasterInCache(customfieldmasterColl);
            return itm;
        }
        return RepositoryService.Instance.SaveCustomField(customfieldmasterColl);
    }

    /// <summary>
    /// File template saves do no cache step on either path; saveType is forwarded as given.
    /// </summary>
    public bool SaveFileTemplateInfo(FileTemplate fileTemplate, List<FileTemplateDetails> templateDetails, int saveType)
    {
        if (IsRemoteServiceAvailable)
            return ServiceConnectionManager.Instance.repositoryClient.Client.SaveFileTemplateInfo(fileTemplate, templateDetails, saveType);
        return RepositoryService.Instance.SaveFileTemplateInfo(fileTemplate, templateDetails, saveType);
    }

    public bool SaveLabelInfo(List<Label_Info> labelInfo)
    {
        if (IsRemoteServiceAvailable)
        {
            var itm = ServiceConnectionManager.Instance.repositoryClient.Client.SaveLabelInfo(labelInfo);
            ServiceFactory.MasterData.GetLabelInfo(true);
            return itm;
        }
        return RepositoryService.Instance.SaveLabelInfo(labelInfo);
    }

    /// <summary>
    /// Plain pass-through: the period reaches the chosen side as given, with no cache step.
    /// </summary>
    public bool SaveFinancialYear(DateTime period)
    {
        if (IsRemoteServiceAvailable)
            return ServiceConnectionManager.Instance.repositoryClient.Client.SaveFinancialYear(period);
        return RepositoryService.Instance.SaveFinancialYear(period);
    }
}
