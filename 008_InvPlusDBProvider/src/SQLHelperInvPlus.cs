/*
 * Assembles a set of SQL query strings by joining StringTable fragments with the branch id and
 * company id, keeps them in private fields, and exposes each through a read-only property of the
 * ISqlHelper contract. The branch-aware constructor calls SetBranchId, which rebuilds every query
 * from the branch held at that moment. The id comes from the explicit argument, or from
 * BranchContext.Current when that argument is 0. getStockByQty fills in the stock-by-quantity
 * template and runs it through the Dapper connection of DbInstnace. The texts are snapshots, so
 * later changes to BranchContext take effect only after SetBranchId runs again.
 */
#region

using System;
using Business.Data;
using Dapper;
using NLog;
using Common;
using IDBProvider;

#endregion

namespace InvPlusDBProvider
{
    public partial class SQLHelperInvPlus : ISqlHelper
    {
        #region Declaration

        /// <summary>
        /// Connection holder for getStockByQty. It stays null when the parameterless constructor is
        /// used.
        /// </summary>
        public DBHelperInvPlus DbInstnace;

        #endregion

        #region Property

        /// <summary>
        /// Backing value for ResolvedBranchId. The value 0 means "not yet resolved" rather than a
        /// real branch.
        /// </summary>
        private long branchId;

        /// <summary>
        /// Lazily resolves the branch. The first read while branchId is 0 copies
        /// BranchContext.Current.BranchId into the field, and later reads return that cached value.
        /// Example: SetBranchId(0) with current branch 5 embeds 5 in every query and leaves
        /// branchId at 5.
        /// </summary>
        private long ResolvedBranchId
        {
            get
            {
                // If the context also reports 0, nothing is cached, and each later read asks
                // BranchContext.Current again.
                if (branchId == 0L)
                {
                    branchId = BranchContext.Current.BranchId;
                }

                return branchId;
            }
            set { branchId = value; }
        }

        #endregion

        #region Constructor

        /// <summary>
        /// Runs only the field initializers. Every query stays "" except allProductFieldsQuery,
        /// which keeps fragment 40173, and DbInstnace stays null.
        /// </summary>
        public SQLHelperInvPlus()
        {
        }

        /// <summary>The helper of the open branch (branch 0 reads BranchContext.Current when first asked).</summary>
        public SQLHelperInvPlus(DBHelperInvPlus dbInstnace) : this(dbInstnace, 0)
        {
        }

        /// <summary>
        /// Field initializers run before this body, so fragment 40173 is replaced here by fragment
        /// 39307.
        /// </summary>
        public SQLHelperInvPlus(DBHelperInvPlus dbInstnace, long branchId)
        {
            // These blanks are overwritten by SetBranchId below, which assigns every field in this
            // list.
            stockByQtyQuery = "";
            stockByQtyAmountQuery = "";
            stockByQtyAllBatchQuery = "";
            expireDateIncludeInBatchQuery = "";
            barcodeByBatchNoQuery = "";
            itemByBatchNoCustomFieldQuery = "";
            batchInSalesInvoiceQuery = "";
            batchInTransactionsQuery = "";

            traderTransactionObQuery = "";
            traderTransactionQuery = "";

            taxPerQuery = "";
            taxReportQuery = "";

            customerBillwiseBalanceQuery = "";
            vendorBillwiseBalanceQuery = "";

            gstHsnQuery = "";
            gstHsnB2bQuery = "";
            gstHsnB2cQuery = "";
            gstB2bQuery = "";
            gstB2cQuery = "";
            gstCdnrQuery = "";
            
            customerReportQuery = "";
            orderReportQuery = "";
            productReportQuery = "";
            allProductFieldsQuery = StringTable.Get(39307);
            DbInstnace = dbInstnace;

            // Must run after DbInstnace is set and needs BranchContext.Current with a Company,
            // because SetBranchId dereferences both for company ids and settings.
            SetBranchId(branchId);
        }

        #endregion

        #region Method

        /// <summary>
        /// Stores the requested id first so that ResolvedBranchId sees it, then recomputes all
        /// branch- and company-dependent queries. Calling it again is the only way to refresh them.
        /// </summary>
        public void SetBranchId(long branchId)
        {
            // Writing the field directly skips the setter. A value of 0 therefore defers
            // resolution to the first ResolvedBranchId read below.
            this.branchId = branchId;

            // The template alternates fragments with the label from ResolveLabel and the branch id
            // seven times. ResolveLabel re-reads the settings on each of those calls.
            stockByQtyQuery = StringTable.Get(2687) + ResolveLabel() + StringTable.Get(2720) + ResolvedBranchId
                              + StringTable.Get(2930) + ResolveLabel() + StringTable.Get(2720) + ResolvedBranchId
                              + StringTable.Get(3056) + ResolveLabel() + StringTable.Get(2720) + ResolvedBranchId
                              + StringTable.Get(2174) + ResolveLabel() + StringTable.Get(2289) + ResolvedBranchId
                              + StringTable.Get(2245) + ResolveLabel() + StringTable.Get(2289) + ResolvedBranchId
                              + StringTable.Get(2368) + ResolveLabel() + StringTable.Get(2496) + ResolvedBranchId
                              + StringTable.Get(2449) + ResolveLabel() + StringTable.Get(2496) + ResolvedBranchId
                              + StringTable.Get(1554);

            // Company id is read from BranchContext.Current on every use, not cached like the
            // branch. Each of the seven segments gets the label, a company id and a branch id.
            stockByQtyAmountQuery = StringTable.Get(52995) + ResolveLabel() + StringTable.Get(52328) + BranchContext.Current.Company.CompanyId
                                    + StringTable.Get(52224) + ResolvedBranchId
                                    + StringTable.Get(52554) + ResolveLabel() + StringTable.Get(52328) + BranchContext.Current.Company.CompanyId
                                    + StringTable.Get(51953) + ResolvedBranchId
                                    + StringTable.Get(52002) + ResolveLabel() + StringTable.Get(52328) + BranchContext.Current.Company.CompanyId
                                    + StringTable.Get(51360) + ResolvedBranchId
                                    + StringTable.Get(51637) + ResolveLabel() + StringTable.Get(51004) + BranchContext.Current.Company.CompanyId
                                    + StringTable.Get(51178) + ResolvedBranchId
                                    + StringTable.Get(50203) + ResolveLabel() + StringTable.Get(50568) + BranchContext.Current.Company.CompanyId
                                    + StringTable.Get(49707) + ResolvedBranchId
                                    + StringTable.Get(49991) + ResolveLabel() + StringTable.Get(50568) + BranchContext.Current.Company.CompanyId
                                    + StringTable.Get(49353) + ResolvedBranchId
                                    + StringTable.Get(49637) + ResolveLabel() + StringTable.Get(51004) + BranchContext.Current.Company.CompanyId
                                    + StringTable.Get(57185) + ResolvedBranchId
                                    + StringTable.Get(57247);

            // This query and the ones built from fragments 53796 and 47774 take no ids. They are
            // the same for every branch.
            stockByQtyAllBatchQuery = StringTable.Get(59087);

            expireDateIncludeInBatchQuery = StringTable.Get(44675) + ResolvedBranchId + StringTable.Get(45054) + ResolvedBranchId
                                            + StringTable.Get(44230) + ResolvedBranchId + StringTable.Get(44520);

            barcodeByBatchNoQuery = StringTable.Get(60307) + ResolvedBranchId + StringTable.Get(59421) + ResolvedBranchId
                                    + StringTable.Get(59895) + ResolvedBranchId + StringTable.Get(59120);

            itemByBatchNoCustomFieldQuery = StringTable.Get(42865) + ResolvedBranchId + StringTable.Get(42964) + ResolvedBranchId
                                            + StringTable.Get(42186) + ResolvedBranchId + StringTable.Get(42431);

            batchInSalesInvoiceQuery = StringTable.Get(53688) + ResolvedBranchId + StringTable.Get(61116);

            batchInTransactionsQuery = StringTable.Get(53933) + ResolvedBranchId + StringTable.Get(54262) + ResolvedBranchId
                                       + StringTable.Get(53262) + ResolvedBranchId + StringTable.Get(53738);

            traderTransactionObQuery = StringTable.Get(53796);

            traderTransactionQuery = StringTable.Get(64812) + ResolvedBranchId + StringTable.Get(62285) + ResolvedBranchId
                                     + StringTable.Get(3606);

            taxPerQuery = StringTable.Get(47774);

            // Mixes branch and company ids. The company id comes from the live context, not from
            // the branchId argument.
            taxReportQuery = StringTable.Get(56567) + ResolvedBranchId + StringTable.Get(56206) + BranchContext.Current.Company.CompanyId
                             + StringTable.Get(54323) + ResolvedBranchId + StringTable.Get(54768);

            customerBillwiseBalanceQuery = StringTable.Get(46984) + ResolvedBranchId + StringTable.Get(46295) + ResolvedBranchId
                                           + StringTable.Get(45660);

            vendorBillwiseBalanceQuery = StringTable.Get(43639) + ResolvedBranchId + StringTable.Get(43739) + ResolvedBranchId
                                         + StringTable.Get(43047);

            gstHsnQuery = StringTable.Get(37673) + ResolvedBranchId + StringTable.Get(44653);

            gstHsnB2bQuery = StringTable.Get(1460) + ResolvedBranchId + StringTable.Get(492);

            gstHsnB2cQuery = StringTable.Get(61301) + ResolvedBranchId + StringTable.Get(60074);

            gstB2bQuery = StringTable.Get(48666) + ResolvedBranchId + StringTable.Get(48534);

            gstB2cQuery = StringTable.Get(41590) + ResolvedBranchId + StringTable.Get(41459);

            gstCdnrQuery = StringTable.Get(45738) + ResolvedBranchId + StringTable.Get(52987);

            // The three report queries below start with the company id and then add the branch id.
            // The order report uses the company id twice.
            customerReportQuery = StringTable.Get(43368) + BranchContext.Current.Company.CompanyId + StringTable.Get(43515) + ResolvedBranchId
                                  + StringTable.Get(42662);

            orderReportQuery = StringTable.Get(1770) + BranchContext.Current.Company.CompanyId + StringTable.Get(1889) + BranchContext.Current.Company.CompanyId
                               + StringTable.Get(1278) + ResolvedBranchId + StringTable.Get(47038);

            productReportQuery = StringTable.Get(47489) + BranchContext.Current.Company.CompanyId + StringTable.Get(46592) + ResolvedBranchId
                                 + StringTable.Get(47038);
        }

        /// <summary>
        /// Chooses one of two fragments from the current branch settings. It is static because it
        /// depends only on BranchContext.Current, never on instance state.
        /// </summary>
        private static string ResolveLabel()
        {
            // Both flags must be true to get fragment 7893. Any other combination yields fragment
            // 7886.
            if (BranchContext.Current.Settings.IsEnabled && BranchContext.Current.Settings.IsActive)
            {
                return StringTable.Get(7893);
            }

            return StringTable.Get(7886);
        }

        #endregion
        
        #region SQL

        private string stockByQtyQuery = "";

        private string stockByQtyAmountQuery = "";

        private string stockByQtyAllBatchQuery = "";

        private string expireDateIncludeInBatchQuery = "";

        private string barcodeByBatchNoQuery = "";

        private string itemByBatchNoCustomFieldQuery = "";

        private string batchInSalesInvoiceQuery = "";

        private string batchInTransactionsQuery = "";

        private string traderTransactionObQuery = "";

        private string traderTransactionQuery = "";

        private string taxPerQuery = "";

        private string taxReportQuery = "";

        private string customerBillwiseBalanceQuery = "";

        private string vendorBillwiseBalanceQuery = "";

        private string gstHsnQuery = "";
        private string gstHsnB2bQuery = "";
        private string gstHsnB2cQuery = "";
        private string gstB2bQuery = "";
        private string gstB2cQuery = "";
        private string gstCdnrQuery = "";

        private string customerReportQuery = "";

        private string orderReportQuery = "";

        private string productReportQuery = "";

        /// <summary>
        /// The parameterless constructor leaves this initial fragment in place. The branch-aware
        /// constructor replaces it.
        /// </summary>
        private string allProductFieldsQuery = StringTable.Get(40173);

        /// <summary>
        /// Each property returns the text built at the last SetBranchId call, or "" if SetBranchId
        /// has never run.
        /// </summary>
        public string SQL_Stock_by_QTY => stockByQtyQuery;

        public string SQL_Stock_by_QTY_Amount => stockByQtyAmountQuery;

        public string SQL_Stock_by_QTY_AllBatch => stockByQtyAllBatchQuery;

        public string SQL_ExpireDateIncludeInBatch => expireDateIncludeInBatchQuery;

        public string SQL_GetBarcodeByBatchNo => barcodeByBatchNoQuery;

        public string getItemByBatchNoCustomField => itemByBatchNoCustomFieldQuery;

        public string SQL_GetBatchInSalesInvoice => batchInSalesInvoiceQuery;

        public string SQL_GetBatchInTransactions => batchInTransactionsQuery;

        public string SQLTraderTransactionOB => traderTransactionObQuery;

        public string SQLTraderTransaction => traderTransactionQuery;

        public string SQLTaxPer => taxPerQuery;

        public string SQLTaxReport => taxReportQuery;

        public string SQLCustomerBillwiseBalance => customerBillwiseBalanceQuery;

        public string SQLVendorBillwiseBalance => vendorBillwiseBalanceQuery;

        public string SQLGSTHSN => gstHsnQuery;
        public string SQLGSTHSNB2B => gstHsnB2bQuery;
        public string SQLGSTHSNB2C => gstHsnB2cQuery;
        public string SQLGSTB2B => gstB2bQuery;
        public string SQLGSTB2C => gstB2cQuery;
        public string SQLGSTCDNR => gstCdnrQuery;

        public string AnalyseCustomerReport => customerReportQuery;

        public string AnalyseOrderReport => orderReportQuery;

        public string AnalyseProductReport => productReportQuery;

        public string GetAllProuctFieldsOnLoad => allProductFieldsQuery;

        #endregion

        #region Function

        /// <summary>
        /// Fills the stock template with ItemID as format argument 0 and options as argument 1. It
        /// then returns the scalar result as a decimal.
        /// </summary>
        public decimal getStockByQty(Items selectedItem, string options = "")
        {
            // An omitted or empty options value becomes a default fragment followed by the item
            // id. Example: ItemID 42 yields fragment 7882 followed by "42".
            if (options == "")
            {
                options = StringTable.Get(7882) + selectedItem.ItemID;
            }

            // A case-insensitive match with fragment 7871 clears options, so that argument is
            // formatted as empty text.
            if (options.ToLower() == StringTable.Get(7871))
            {
                options = "";
            }

            // Logs exactly the text that is executed next, built from the same template and
            // arguments.
            logger.Info(string.Format(SQL_Stock_by_QTY, selectedItem.ItemID, options));

            // Dapper's ExecuteScalar returns the first column of the first row converted to
            // decimal. This needs DbInstnace and its DbConnection to be set.
            return DbInstnace.DbConnection.ExecuteScalar<decimal>(
                string.Format(SQL_Stock_by_QTY, selectedItem.ItemID, options)
            );
        }

        #endregion
    }
}
