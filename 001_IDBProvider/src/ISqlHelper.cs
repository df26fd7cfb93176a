/*
 * Declares a contract that pairs get-only string properties with query methods over items, stock,
 * batches, ledgers, tax reports and billwise balances, all typed with Business.Data model classes.
 * Callers depend only on this interface, so any implementation can be swapped in without changing
 * call sites, as long as it supplies both the strings and the methods.
 */
namespace IDBProvider
{
    public interface ISqlHelper
    {
        /// <summary>
        /// Each property here only returns a string; the interface fixes neither its format nor its
        /// content, so each implementation decides what these hold.
        /// </summary>
        string SQL_Stock_by_QTY { get; }
        string SQL_Stock_by_QTY_Amount { get; }
        string SQL_Stock_by_QTY_AllBatch { get; }
        string SQL_ExpireDateIncludeInBatch { get; }
        string SQL_GetBarcodeByBatchNo { get; }
        string getItemByBatchNoCustomField { get; }
        string SQL_GetBatchInSalesInvoice { get; }
        string SQL_GetBatchInTransactions { get; }
        string SQLTraderTransactionOB { get; }
        string SQLTaxPer { get; }
        string SQLTaxReport { get; }
        string SQLCustomerBillwiseBalance { get; }
        string SQLVendorBillwiseBalance { get; }
        string SQLGSTHSN { get; }
        string SQLGSTHSNB2B { get; }
        string SQLGSTHSNB2C { get; }
        string SQLGSTB2B { get; }
        string SQLGSTB2C { get; }
        string SQLGSTCDNR { get; }
        string AnalyseCustomerReport { get; }
        string AnalyseOrderReport { get; }
        string AnalyseProductReport { get; }
        string GetAllProuctFieldsOnLoad { get; }

        #region Methods

        /// <summary>
        /// options defaults to an empty string, so callers may omit it.
        /// </summary>
        decimal getStockByQty(Business.Data.Items selectedItem, string options = "");

        /// <summary>
        /// The filter and limit arguments arrive as plain strings rather than typed values, so
        /// callers are responsible for their content.
        /// </summary>
        System.Collections.Generic.List<Business.Data.Sales_Ledger> getStockByBatch(
            Business.Data.Items selectedItem,
            System.Collections.Generic.List<Business.Data.Sales_Ledger> selectedSalesItems,
            string purchaseWhere,
            string salesWhere,
            string limit,
            string options = "");

        /// <summary>
        /// Returns a nullable id, so callers must handle null as well as a value.
        /// </summary>
        long? getItemByBatchNo(string batchNo);

        /// <summary>
        /// Typed as object, so callers must cast or inspect the result before use.
        /// </summary>
        object getItemByBatchNoCustomFields(long Item_Id, string batchNo);

        System.Collections.Generic.List<Business.Data.Sales_Ledger> getBatchInSalesInvoice(Business.Data.Items selectedItem);

        System.Collections.Generic.List<Business.Data.Items_StockReports> getStockValueByItem(
            Business.Data.Items selectedItem, System.DateTime fromDate, System.DateTime toDate, string options = "");

        Business.Data.General_Ledger getLedgerBalance(Business.Data.Heads head);

        System.Collections.Generic.List<Business.Data.General_Ledger> getLedgerTransactions(
            Business.Data.Heads head, System.DateTime fromDate, System.DateTime toDate);

        System.Collections.Generic.List<Business.Data.General_Ledger> getSpecialLedgerExtract(
            Business.Data.Heads head, System.DateTime fromDate, System.DateTime toDate);

        string getSpecialLedgerString(Business.Data.Heads head);

        System.Collections.Generic.List<Business.Data.clsTaxReport> getTaxReports(
            System.DateTime fromDate, System.DateTime toDate, bool groupByHSNCode);

        System.Collections.Generic.List<Business.Data.Invoice_BillWise_payment> getCustomerTranBalance(
            Business.Data.Heads objParty, string type, string additionalWhareClause);

        Business.Data.Items getItem(long Id);

        /// <summary>
        /// Takes a sequence of ids despite the singular parameter name, and returns a lazy-capable
        /// IEnumerable rather than a list.
        /// </summary>
        System.Collections.Generic.IEnumerable<Business.Data.Items> GetItemByIds(System.Collections.Generic.IEnumerable<long> Id);

        Business.Data.Item_rates getItemRate(Business.Data.Items itm, long priceId);

        /// <summary>
        /// connectionString defaults to an empty string, so callers may pass only the name and
        /// flag.
        /// </summary>
        bool CheckValidFinancialYearFileSelected(string DbName, bool MoveToNextFy, string connectionString = "");

        #endregion Methods
    }
}
