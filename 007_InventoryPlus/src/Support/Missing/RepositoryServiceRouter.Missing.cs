// Members 007's code calls that no file of the first commit defines, written from their callers (names, parameter
// and result types from the calling code; "sites" name the callers). Where the callers do not show the logic the
// member keeps a default body (auto-property, default result); resource texts go through ResourceText (the key).
// OWN:RepositoryServiceRouter   sites: 
partial class RepositoryServiceRouter {
    public dynamic CheckExistsSDP(System.Collections.ObjectModel.ObservableCollection<Business.Data.Purchase_invoice> purchaseInvoice) => default;   // PurchaseViewModel.LoadAndClear.cs:71, PurchaseViewModel.LoadAndClear.cs:77, PurchaseViewModel.LoadAndClear.cs:79
    // estimates and work orders by their number, read from the company database (SalesViewModel.FromEstimateOrWorkOrder.cs imports them into a sale)
    public System.Collections.Generic.IEnumerable<Business.Data.Estimation_details> GetEstimation_details(object EstimationNumber) =>   // SalesViewModel.FromEstimateOrWorkOrder.cs:28
        QueryByKey<Business.Data.Estimation_details>("select * from Estimation_details where Estimate_No = @key", EstimationNumber);
    public System.Collections.Generic.IEnumerable<Business.Data.Estimation_header> GetEstimation_header(object EstimationNumber) =>   // SalesViewModel.FromEstimateOrWorkOrder.cs:33
        QueryByKey<Business.Data.Estimation_header>("select * from Estimation_header where Estimate_No = @key", EstimationNumber);
    public System.Collections.Generic.IEnumerable<Business.Data.WorkOrder_header> GetWorkOrder_header(object WONumber) =>   // SalesViewModel.FromEstimateOrWorkOrder.cs:164
        QueryByKey<Business.Data.WorkOrder_header>("select * from WorkOrder_header where WONumber = @key", WONumber);
    // the stock lines of a work order: those under its header id of the journal type asked for
    public System.Collections.Generic.IEnumerable<Business.Data.Stock_register> GetStock_register(long ServiceID, int ServiceType) {   // SalesViewModel.FromEstimateOrWorkOrder.cs:169
        using (var connection = InvPlusDbHelper.Instance.CreateDbConnection())
            return System.Linq.Enumerable.ToList(Dapper.SqlMapper.Query<Business.Data.Stock_register>(connection,
                "select * from Stock_register where Stock_Register_Header_ID = @ServiceID and JournalTypeId = @ServiceType", new { ServiceID, ServiceType }));
    }
    // the service schedules of an estimate or a work order (by its number) for the service item, in the state asked for (0: any)
    public System.Threading.Tasks.Task<System.Collections.Generic.IEnumerable<Business.Data.Service_Schedule>> GetServiceScheduleAsync(int ServiceType, long ItemID, object EstimateNo = null, object WONumber = null, int Status = 0) {   // SalesViewModel.FromEstimateOrWorkOrder.cs:65, SalesViewModel.FromEstimateOrWorkOrder.cs:179
        using (var connection = InvPlusDbHelper.Instance.CreateDbConnection())
            return System.Threading.Tasks.Task.FromResult<System.Collections.Generic.IEnumerable<Business.Data.Service_Schedule>>(System.Linq.Enumerable.ToList(Dapper.SqlMapper.Query<Business.Data.Service_Schedule>(connection,
                "select * from Service_Schedule where Service_Type = @ServiceType and RefItemID = @ItemID and (Estimation_RNo = @EstimateNo or WorkOrder_RNo = @WONumber) and (@Status = 0 or Status = @Status)",
                new { ServiceType, ItemID, EstimateNo = System.Convert.ToString(EstimateNo), WONumber = System.Convert.ToString(WONumber), Status })));
    }
    private static System.Collections.Generic.List<T> QueryByKey<T>(string sql, object key) {
        using (var connection = InvPlusDbHelper.Instance.CreateDbConnection())
            return System.Linq.Enumerable.ToList(Dapper.SqlMapper.Query<T>(connection, sql, new { key = System.Convert.ToString(key) }));
    }
    // the lines of a bill whose header is saved, under the bill's id, in their order (read back by BOMItemsViewModel)
    public void SaveBomDetails(Business.Data.BOM_Header selectedBOMItem, System.Collections.Generic.List<Business.Data.BOM_Details> details) {   // BOMItemsViewModel.cs:177, BOMItemsViewModel.cs:178, BOMItemsViewModel.cs:208
        using (var connection = InvPlusDbHelper.Instance.CreateDbConnection())
        using (var transaction = connection.BeginTransaction()) {
            for (int i = 0; i < details.Count; i++) {
                details[i].BOM_FK = selectedBOMItem.ID;
                details[i].LocationOrder = i;
                Dapper.SimpleCRUD.Insert(connection, details[i], transaction);
            }
            transaction.Commit();
        }
    }
}
