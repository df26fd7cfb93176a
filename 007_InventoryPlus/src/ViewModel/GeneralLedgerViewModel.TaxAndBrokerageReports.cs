/*
 * Builds two report lists for a ledger view model. The first is tax report rows fetched from the
 * branch database and adjusted by report type. The second is one brokerage row per broker,
 * computed by running SQL through Dapper for each broker. Both methods store their result in a
 * collection on the view model (VarReportColl, BrokerageRepoColl) and also return it. The
 * brokerage method picks one of four near-identical loops from its isDetailed and All flags; each
 * loop chooses a rate and a bill type per broker, runs one of two queries for a date-range total,
 * then derives a tax amount and adjusts it by report type. GetTaxReports also rewrites the
 * session's HSN code prefix, which feeds into the rows it returns.
 */
using Business.Data;
using DevExpress.Mvvm;
using DevExpress.Xpf.Printing;
using Dapper;
using System;
using System.Collections.Generic;
using System.Linq;
using System.ServiceModel;
using NLog;
using Data = Business.Data;

namespace InventoryPlus.ViewModel
{
    public partial class GeneralLedgerViewModel : BindableBase
    {
        /// <summary>
        /// Loads tax report rows for the date range, then relabels and adjusts them in place by
        /// ReportType. The same list object is stored in VarReportColl and returned, so the caller
        /// and any bindings share it. groupByHSNCode is passed straight to the query helper.
        /// </summary>
        public List<clsTaxReport> GetTaxReports(DateTime fromDate, DateTime toDate, bool groupByHSNCode)
        {
            // Replaces whatever VarReportColl held before; the passes below edit this new list in
            // place.
            VarReportColl = BranchSqlHelper.Instance.GetTaxReports(fromDate, toDate, groupByHSNCode);
            // Normalizes the session prefix before it is prepended to HSN codes below. A null
            // prefix becomes an empty string, so concatenation yields the bare code. A non-null
            // prefix gets a resource string appended, and the result is written back to
            // VarSession.Defaults, so it stays there for later readers and later calls.
            if (VarSession.Defaults.HSNCodePrefix == null)
            {
                VarSession.Defaults.HSNCodePrefix = "";
            }
            else
            {
                VarSession.Defaults.HSNCodePrefix = VarSession.Defaults.HSNCodePrefix + ResourceTable.GetString(119108);
            }
            // Each pass filters by one resource-defined report type and copies the getter's
            // current value into ReportGroupName. ToList is taken first so that List.ForEach can
            // be used. Rows matching none of the five types are left untouched.
            VarReportColl.Where(s => s.ReportType == ResourceTable.GetString(125016)).ToList().ForEach(s => s.ReportGroupName = ReportDefaultGetter.GetValue());
            VarReportColl.Where(s => s.ReportType == ResourceTable.GetString(125022)).ToList().ForEach(s =>
            {
                s.ReportGroupName = ReportPrimaryGetter.GetValue();
                // Folds the invoice total into the challan total, treating a missing challan total
                // as zero. A null challan with an invoice of 250 gives 250; a challan of 100 with
                // an invoice of 250 gives 350.
                s.TotalChallanAmount = (s.TotalChallanAmount ?? 0) + s.TotalInvoiceAmount;
            });
            VarReportColl.Where(s => s.ReportType == ResourceTable.GetString(125020)).ToList().ForEach(s =>
            {
                s.ReportGroupName = ReportSecondaryGetter.GetValue();
                s.TotalChallanAmount = (s.TotalChallanAmount ?? 0) + s.TotalInvoiceAmount;
            });
            // Rows of this type also get the prepared prefix put in front of their HSN code; with
            // an empty prefix the code is unchanged.
            VarReportColl.Where(s => s.ReportType == ResourceTable.GetString(125090)).ToList().ForEach(s =>
            {
                s.ReportGroupName = AuditTrailPrefixProvider.GetValue();
                s.HSNCode = VarSession.Defaults.HSNCodePrefix + s.HSNCode;
            });
            VarReportColl.Where(s => s.ReportType == ResourceTable.GetString(125088)).ToList().ForEach(s => s.ReportGroupName = AuditTrailSuffixProvider.GetValue());
            // Notifies bindings of a change. The property name comes from the resource table, so
            // it has to equal the bound property's name for the view to refresh.
            RaisePropertyChanged(ResourceTable.GetString(119114));
            return VarReportColl;
        }
        /// <summary>
        /// Builds one BrokerageReport per entry in BrokerColl, in the same order; an empty
        /// BrokerColl yields an empty list. isDetailed and All select one of four loops that differ
        /// in their SQL filters and in how the Purchase and non-Sales adjustments apply. fromDate,
        /// toDate and type are bound as SQL parameters; type is also compared in C# against the
        /// exact strings "Sales" and "Purchase".
        /// </summary>
        public List<BrokerageReport> GetAllBrokerageReports(DateTime fromDate, DateTime toDate, string type, bool isDetailed, bool All)
        {
            // A fresh list on every call, so rows from a previous call are discarded rather than
            // appended to.
            BrokerageRepoColl = new List<BrokerageReport>();
            if (isDetailed)
            {
                // Detailed, not All: the bill-type-0 query sums AgentLedgerAmount over rows with
                // VoucherType 'Sale'. A non-zero total gets the Purchase and non-Sales
                // adjustments.
                if (All == false)
                {
                    // All locals and the report object are created inside the loop, so nothing
                    // carries from one broker to the next.
                    foreach (var s in BrokerColl)
                    {
                        BrokerageReport brokerReport = new BrokerageReport();
                        decimal BrokerageReceivable = 0m;
                        int BillType = 0;

                        // Tenant-wide defaults take precedence: the broker's own Rate and
                        // BillType, each falling back to 0 when null, are used only when the
                        // default receivable is 0. A default of 0 with a broker Rate of 2.5 and
                        // BillType 1 gives rate 2.5 and the invoice-summary query. A default of 3
                        // ignores the broker's values and keeps the default bill type.
                        BillType = (int)Global.GetDefaultValue("SalesBillType");
                        BrokerageReceivable= Global.GetDefaultValue("SalesBrokerageReceivable");
                        if (BrokerageReceivable == 0)
                        {
                            BrokerageReceivable = s.Rate ?? 0;
                            BillType = s?.BillType ?? 0;
                        }
                        // BrokerName is always left null. TenantId comes from the active user and
                        // also names the schema interpolated into the queries.
                        brokerReport.BrokerName = null;
                        brokerReport.TenantId = VarSession.User.ActiveTenantId;

                        // Bill type 0 reads a per-tenant view and bill type 1 reads invoice
                        // summaries. Any other bill type runs no query, so TotalCharges stays
                        // null, TaxRate is not set, and both totals end up as 0 below.
                        if (BillType==0)
                        {
                            // A single batch rebuilds the w_SaleBrokerage view in the tenant
                            // schema from InvView, dropping it first when sys.objects already
                            // holds an object of that name. It then sums AgentLedgerAmount for the
                            // broker's ledger. BranchType may equal type, fall in the sales list
                            // when type is 'Sales', fall in the purchase list when type is
                            // 'Purchase', or equal type followed by 'Return'. Date is cast to
                            // date, so any time of day on toDate counts.
                            string SqlQuery1 = @$"Declare @NewQuery1 nvarchar(max) = (
                                    with UniqueColumns AS (
                                        SELECT  c.name AS ColumnName, t.name AS ColumnType
                                        FROM sys.objects o INNER JOIN sys.schemas s ON s.schema_id = o.schema_id
                                        INNER JOIN sys.columns c ON c.object_id = c.object_id
	                                    INNER JOIN sys.types t on t.system_type_id = c.system_type_id
                                        WHERE o.name = 'InvView' AND s.name = @Tenant
                                    )
                                    Select  STRING_AGG (CAST(''w''+ColumnName as VARCHAR(MAX)), '','') 
                                    FROM    UniqueColumns

                            );
                            DECLARE @NewQryt1 nvarchar(max) = 'DROP VIEW [w_{brokerReport.TenantId}].[w_SaleBrokerage] '
                            Declare @NewQry1 nvarchar(max)
                            Declare @Addqry nvarchar(max)
                            Select @Addqry = 'CATransactionId,CATransactionIds,CBTransactionId,CBTransactionIds,
                                    CCTransactionId,CCTransactionIds,CDTransactionId,CDTransactionIds';
                            Set @NewQry1 = 'CREATE  VIEW  [w_{brokerReport.TenantId}].[w_SaleBrokerage] AS SELECT ' +@Addqry+','+@NewQuery1+' FROM [w_{brokerReport.TenantId}].[InvView]'
                            IF EXISTS(select top 1 * from sys.objects where name = 'w_SaleBrokerage')
                            BEGIN
                                EXEC(@NewQryt1)
                                EXEC(@NewQry1)
                            END
                            ELSE
                            BEGIN
                                EXEC(@NewQry1)
                            END
                            Select sum(AgentLedgerAmount)
                                from [w_dev].[w_SaleBrokerage] w where (w.BranchType =@type 
                                OR (w.BranchType IN ('Sales Challan','Sales Delivery Note','Sales Invoice','Sales Return')
                                and 'Sales'=@type) OR (w.BranchType IN ('PurchaseDebit','Purchase1','Purchase','PurchaseChallan','PurchaseGRN','PurchaseInvoice',
                                'Purchase Debit','Purchase Order','PurchaseOrder','PurchaseReturn','PurchaseReturnChallan',
                                'Purchase Return','PurchaseVoucherInvoice')
                                and 'Purchase'=@type) OR(w.BranchType=CONCAT(@type,'')+'Return'))
                                and w.AgentLedgerId = @AgentLedgerId 
                                and w.VoucherType ='Sale'
                                and CAST(w.Date as date) >= @FromDate
                                and CAST(w.Date as date) <= @ToDate
                                and IIF(w.BranchType='PatientBalancePaymentFinal',1,0)=1 and IfImpactAccount=1";

                            // A new connection is made for each broker that reaches this branch;
                            // Dapper opens and closes it around the query when it is not already
                            // open.
                            var connection = InvPlusDbHelper.Instance.CreateDbConnection();
                            // SUM over no matching rows returns NULL, which maps to a null
                            // decimal?; FirstOrDefault also gives null when no row comes back. The
                            // ?? turns either case into 0.
                            brokerReport.TotalCharges = connection.Query<decimal?>(SqlQuery1, new { AgentLedgerId = s.AccountLedgerId, FromDate = fromDate, ToDate = toDate, type = type }).FirstOrDefault() ?? 0m;
                            brokerReport.TaxRate = BrokerageReceivable;
                            }
                        if (BillType == 1)
                        {
                            // Sums InvoiceFinalAmount for invoices whose generator summary has
                            // exactly this BranchType. The invoice's branch must lead, through an
                            // account head limited to the active tenant, to a default ledger equal
                            // to the broker's ledger. InvoiceDate is compared as stored, without
                            // the date cast the view query uses, and there is no list of related
                            // branch types.
                            string SqlQuery1 = $@"Select Sum(InvoiceFinalAmount)    From [w_{brokerReport.TenantId}].[wInvoiceSummary] As InvoiceSummary 
                                    INNER JOIN  [w_{brokerReport.TenantId}].[xGeneratorSummary_Data] As GENERATORSUMMARY ON InvoiceSummary.InvoiceId = GENERATORSUMMARY.InvoiceId 
                                    INNER JOIN [w_{brokerReport.TenantId}].[xBranch_Data] As Branch ON GENERATORSUMMARY.OrgId = Branch.BranchId 
                                    INNER JOIN [w_{brokerReport.TenantId}].[xGeneratorMaster_Data] As GM ON GENERATORSUMMARY.GeneratorId = GM.GeneratorId  
                                    Inner Join [w_{brokerReport.TenantId}].xAccountHead_Data As Acch ON Acch.TenantId= @TenantId And Acch.AccountHeadId = Branch.AccountHeadId 
                                    Inner Join [w_{brokerReport.TenantId}].xAccountLedger_Data As AcLedger ON AcLedger.AccountLedgerId = Acch.DefaultAccountLedgerId 
                                    Where GENERATORSUMMARY.BranchType = @type and AcLedger.AccountLedgerId  = @AccountLedgerId 
                                    and InvoiceDate >= @FromDate and InvoiceDate <= @ToDate ";

                            var connection = InvPlusDbHelper.Instance.CreateDbConnection();
                            // TenantId is bound here because the account head join filters on it;
                            // a NULL or missing sum becomes 0 as above.
                            brokerReport.TotalCharges = connection.Query<decimal?>(SqlQuery1, new { AccountLedgerId = s.AccountLedgerId, FromDate = fromDate, ToDate = toDate, type = type, TenantId = brokerReport.TenantId }).FirstOrDefault() ?? 0m;
                            brokerReport.TaxRate = BrokerageReceivable;
                        }

                        // Tax is derived only for a non-zero total, so a zero total skips the
                        // adjustments as well. The tax amount is total times rate divided by
                        // Global.RoundTo: a total of 1000, rate 5 and RoundTo 100 give 50.
                        if ((brokerReport.TotalCharges ?? 0) != 0)
                        {
                            decimal? Amount = brokerReport.TotalCharges;
                            if ((Amount ?? 0) != 0)
                                brokerReport.TaxAmount = ((Amount ?? 0) * BrokerageReceivable) / Global.RoundTo;
                            else
                                brokerReport.TaxAmount = Amount ?? 0 / Global.RoundTo;

                            // For Purchase, the tax amount is recomputed with 180 added to the
                            // total and 12 times RoundTo added before dividing, replacing the
                            // value just computed. With 1000, rate 5 and RoundTo 100: ((1000 +
                            // 180) * 5 + 100 * 12) / 100 = 71, and TaxRate is reported as 17.
                            if (type == "Purchase")
                            {
                                brokerReport.TaxAmount = (((Amount ?? 0) + 180) * BrokerageReceivable + Global.RoundTo * 12) / Global.RoundTo;
                                brokerReport.TaxRate += 12;
                            }
                            // Every type except 'Sales', Purchase included, has 180 added to the
                            // reported total after the tax is computed, so 1000 is shown as 1180.
                            // The comparison is exact and case-sensitive.
                            if (type != "Sales")
                            {
                                brokerReport.TotalCharges += 180;
                            }

                        }

                        // Guarantees non-null totals on every row. This covers bill types that ran
                        // no query and zero totals that skipped the tax step.
                        brokerReport.TotalCharges ??= 0;
                        brokerReport.TaxAmount ??= 0; 

                        BrokerageRepoColl.Add(brokerReport);
                    }
                }
                else
                {
                    // Detailed with All: the bill-type-0 query sums Amount over rows whose
                    // VoucherType is not 'Sale', and no 180 is added anywhere.
                    foreach (var s in BrokerColl)
                    {
                        BrokerageReport brokerReport = new BrokerageReport();
                        decimal BrokerageReceivable = 0m;
                        int BillType = 0;

                        // Same default-versus-broker selection as the first loop. The two defaults
                        // are read in the opposite order, which does not change the outcome.
                        BrokerageReceivable = Global.GetDefaultValue("SalesBrokerageReceivable");
                        BillType= (int)Global.GetDefaultValue("SalesBillType");
                        if (BrokerageReceivable == 0)
                        {
                            BrokerageReceivable = s.Rate ?? 0;
                            BillType = s?.BillType ?? 0;
                        }
                        brokerReport.BrokerName = null;
                        brokerReport.TenantId = VarSession.User.ActiveTenantId;

                        if (BillType == 0)
                        {
                            // Same view rebuild and BranchType matching as the first loop. It sums
                            // Amount instead of AgentLedgerAmount, keeps only VoucherType values
                            // other than 'Sale', and has no extra branch-type condition.
                            string SqlQuery1 = @$"Declare @NewQuery1 nvarchar(max) = (
                                with UniqueColumns AS (
                                    SELECT  c.name AS ColumnName, t.name AS ColumnType
                                    FROM sys.objects o INNER JOIN sys.schemas s ON s.schema_id = o.schema_id
                                    INNER JOIN sys.columns c ON c.object_id = c.object_id
                                    INNER JOIN sys.types t on t.system_type_id = c.system_type_id
                                    WHERE o.name = 'InvView' AND s.name = @Tenant
                                )
                                Select  STRING_AGG (CAST(''w''+ColumnName as VARCHAR(MAX)), '','') 
                                FROM    UniqueColumns

                        );
                        DECLARE @NewQryt1 nvarchar(max) = 'DROP VIEW [w_{brokerReport.TenantId}].[w_SaleBrokerage] '
                        Declare @NewQry1 nvarchar(max)
                        Declare @Addqry nvarchar(max)
                        Select @Addqry = 'CATransactionId,CATransactionIds,CBTransactionId,CBTransactionIds,
                                CCTransactionId,CCTransactionIds,CDTransactionId,CDTransactionIds';
                        Set @NewQry1 = 'CREATE  VIEW  [w_{brokerReport.TenantId}].[w_SaleBrokerage] AS SELECT ' +@Addqry+','+@NewQuery1+' FROM [w_{brokerReport.TenantId}].[InvView]'
                        IF EXISTS(select top 1 * from sys.objects where name = 'w_SaleBrokerage')
                        BEGIN
                            EXEC(@NewQryt1)
                            EXEC(@NewQry1)
                        END
                        ELSE
                        BEGIN
                            EXEC(@NewQry1)
                        END
                        Select sum(Amount) from [w_dev].[w_SaleBrokerage] w where (w.BranchType =@type 
                        OR (w.BranchType IN ('Sales Challan','Sales Delivery Note','Sales Invoice','Sales Return')
                        and 'Sales'=@type) OR (w.BranchType IN ('PurchaseDebit','Purchase1','Purchase','PurchaseChallan','PurchaseGRN','PurchaseInvoice',
                        'Purchase Debit','Purchase Order','PurchaseOrder','PurchaseReturn','PurchaseReturnChallan',
                        'Purchase Return','PurchaseVoucherInvoice')
                        and 'Purchase'=@type) OR(w.BranchType=CONCAT(@type,'')+'Return'))
                        and w.AgentLedgerId = @AgentLedgerId and w.VoucherType !='Sale'
                        and CAST(w.Date as date) >= @FromDate
                        and CAST(w.Date as date) <= @ToDate AND IfImpactAccount=1";
                            
                            var connection = InvPlusDbHelper.Instance.CreateDbConnection();
                            // A NULL or missing sum becomes 0 before it feeds the total.
                            decimal Amount1 = connection.Query<decimal?>(SqlQuery1, new { AgentLedgerId = s.AccountLedgerId, FromDate = fromDate, ToDate = toDate, type = type }).FirstOrDefault() ?? 0m;

                            decimal Amount2,Amount3;
                            Amount2 = Amount3 = 0m;
                            brokerReport.TotalCharges = Amount1 + Amount2 + Amount3;
                            brokerReport.TaxRate = BrokerageReceivable;
                        }
                        if (BillType == 1)
                        {
                            // Same invoice-summary total as in the non-All loop.
                            string SqlQuery1 = $@"Select Sum(InvoiceFinalAmount)    From [w_{brokerReport.TenantId}].[wInvoiceSummary] As InvoiceSummary 
                                    INNER JOIN  [w_{brokerReport.TenantId}].[xGeneratorSummary_Data] As GENERATORSUMMARY ON InvoiceSummary.InvoiceId = GENERATORSUMMARY.InvoiceId 
                                    INNER JOIN [w_{brokerReport.TenantId}].[xBranch_Data] As Branch ON GENERATORSUMMARY.OrgId = Branch.BranchId 
                                    INNER JOIN [w_{brokerReport.TenantId}].[xGeneratorMaster_Data] As GM ON GENERATORSUMMARY.GeneratorId = GM.GeneratorId  
                                    Inner Join [w_{brokerReport.TenantId}].xAccountHead_Data As Acch ON Acch.TenantId= @TenantId And Acch.AccountHeadId = Branch.AccountHeadId 
                                    Inner Join [w_{brokerReport.TenantId}].xAccountLedger_Data As AcLedger ON AcLedger.AccountLedgerId = Acch.DefaultAccountLedgerId 
                                    Where GENERATORSUMMARY.BranchType = @type and AcLedger.AccountLedgerId  = @AccountLedgerId 
                                    and InvoiceDate >= @FromDate and InvoiceDate <= @ToDate ";

                            var connection = InvPlusDbHelper.Instance.CreateDbConnection();
                            decimal Amount1 = connection.Query<decimal?>(SqlQuery1, new { AccountLedgerId = s.AccountLedgerId, FromDate = fromDate, ToDate = toDate, type = type, TenantId = brokerReport.TenantId }).FirstOrDefault() ?? 0m;
                            decimal Amount2, Amount3;
                            Amount2 = Amount3 = 0m;

                            brokerReport.TotalCharges = Amount1 + Amount2 + Amount3;
                            brokerReport.TaxRate = BrokerageReceivable;
                        }

                        // Tax is total times rate over RoundTo, as in the first loop. Here the
                        // Purchase amount is not recomputed and 180 is not added to the total.
                        if ((brokerReport.TotalCharges ?? 0) != 0)
                        {
                            decimal? Amount = brokerReport.TotalCharges;
                            if ((Amount ?? 0) != 0)
                                brokerReport.TaxAmount = ((Amount ?? 0) * BrokerageReceivable) / Global.RoundTo;
                            else
                                brokerReport.TaxAmount = Amount ?? 0 / Global.RoundTo;
                        }
                        // This sits outside the non-zero check, so for Purchase the rate rises by
                        // 12 even when the total is zero: a rate of 5 is reported as 17 with a tax
                        // amount of 0.
                        if (type == "Purchase")
                        {
                            brokerReport.TaxRate += 12;
                        }

                        // Null totals become 0 so that every row carries values.
                        brokerReport.TotalCharges ??= 0;
                        brokerReport.TaxAmount ??= 0;
                        BrokerageRepoColl.Add(brokerReport);
                    }
                }

            }
            else
            {
                // Summary mode mirrors the detailed loops. Its non-All bill-type-0 query matches
                // BranchType to type exactly.
                if (All == false)
                {
                    foreach (var s in BrokerColl)
                    {
                        BrokerageReport brokerReport = new BrokerageReport();
                        decimal BrokerageReceivable = 0m;
                        int rate = 0;
                        // Here the bill type is held in a variable named rate. The selection rule
                        // is unchanged: defaults first, and the broker's values only when the
                        // default receivable is 0.
                        BrokerageReceivable = Global.GetDefaultValue("SalesBrokerageReceivable");
                        rate = (int)Global.GetDefaultValue("SalesBillType");
                        if (BrokerageReceivable == 0)
                        {
                            BrokerageReceivable = s.Rate ?? 0;
                            rate = s?.BillType ?? 0;
                        }
                        brokerReport.TenantId = VarSession.User.ActiveTenantId;
                        brokerReport.BrokerName = null;
                        if (rate == 0)
                        {
                            // Rebuilds the view as in the other loops, then sums AgentLedgerAmount
                            // for 'Sale' vouchers whose BranchType equals type exactly. None of
                            // the sales or purchase lists, and no Return variant, are matched
                            // here.
                            string SqlQuery1 = @$"Declare @NewQuery1 nvarchar(max) = (
                                    with UniqueColumns AS (
                                        SELECT  c.name AS ColumnName, t.name AS ColumnType
                                        FROM sys.objects o INNER JOIN sys.schemas s ON s.schema_id = o.schema_id
                                        INNER JOIN sys.columns c ON c.object_id = c.object_id
	                                    INNER JOIN sys.types t on t.system_type_id = c.system_type_id
                                        WHERE o.name = 'InvView' AND s.name = @Tenant
                                    )
                                    Select  STRING_AGG (CAST(''w''+ColumnName as VARCHAR(MAX)), '','') 
                                    FROM    UniqueColumns

                            );
                            DECLARE @NewQryt1 nvarchar(max) = 'DROP VIEW [w_{brokerReport.TenantId}].[w_SaleBrokerage] '
                            Declare @NewQry1 nvarchar(max)
                            Declare @Addqry nvarchar(max)
                            Select @Addqry = 'CATransactionId,CATransactionIds,CBTransactionId,CBTransactionIds,
                                    CCTransactionId,CCTransactionIds,CDTransactionId,CDTransactionIds';
                            Set @NewQry1 = 'CREATE  VIEW  [w_{brokerReport.TenantId}].[w_SaleBrokerage] AS SELECT ' +@Addqry+','+@NewQuery1+' FROM [w_{brokerReport.TenantId}].[InvView]'
                            IF EXISTS(select top 1 * from sys.objects where name = 'w_SaleBrokerage')
                            BEGIN
                                EXEC(@NewQryt1)
                                EXEC(@NewQry1)
                            END
                            ELSE
                            BEGIN
                                EXEC(@NewQry1)
                            END
                            Select sum(AgentLedgerAmount) from [w_dev].[w_SaleBrokerage] w where w.BranchType =@type and w.AgentLedgerId = @AgentLedgerId 
                            and w.VoucherType ='Sale'
                            and CAST(w.Date as date) >= @FromDate
                            and CAST(w.Date as date) <= @ToDate 
                            and IIF(w.BranchType='PatientBalancePaymentFinal',1,0)=1 and IfImpactAccount=1";

                            var connection = InvPlusDbHelper.Instance.CreateDbConnection();
                            // A NULL or missing sum becomes 0; TaxRate records the receivable
                            // chosen above.
                            brokerReport.TotalCharges = connection.Query<decimal?>(SqlQuery1, new { AgentLedgerId = s.AccountLedgerId, FromDate = fromDate, ToDate = toDate, type = type }).FirstOrDefault() ?? 0m;
                            brokerReport.TaxRate = BrokerageReceivable;
                        }

                        if (rate == 1)
                        {
                            // Same invoice-summary total as in the detailed loops.
                            string SqlQuery1 = $@"Select Sum(InvoiceFinalAmount)    From [w_{brokerReport.TenantId}].[wInvoiceSummary] As InvoiceSummary 
                                INNER JOIN  [w_{brokerReport.TenantId}].[xGeneratorSummary_Data] As GENERATORSUMMARY ON InvoiceSummary.InvoiceId = GENERATORSUMMARY.InvoiceId 
                                INNER JOIN [w_{brokerReport.TenantId}].[xBranch_Data] As Branch ON GENERATORSUMMARY.OrgId = Branch.BranchId 
                                INNER JOIN [w_{brokerReport.TenantId}].[xGeneratorMaster_Data] As GM ON GENERATORSUMMARY.GeneratorId = GM.GeneratorId  
                                Inner Join [w_{brokerReport.TenantId}].xAccountHead_Data As Acch ON Acch.TenantId= @TenantId And Acch.AccountHeadId = Branch.AccountHeadId 
                                Inner Join [w_{brokerReport.TenantId}].xAccountLedger_Data As AcLedger ON AcLedger.AccountLedgerId = Acch.DefaultAccountLedgerId 
                                Where GENERATORSUMMARY.BranchType = @type and AcLedger.AccountLedgerId  = @AccountLedgerId 
                                and InvoiceDate >= @FromDate and InvoiceDate <= @ToDate";
                            var connection = InvPlusDbHelper.Instance.CreateDbConnection();
                            brokerReport.TotalCharges = connection.Query<decimal?>(SqlQuery1, new { AccountLedgerId = s.AccountLedgerId, FromDate = fromDate, ToDate = toDate, type = type, TenantId = brokerReport.TenantId }).FirstOrDefault() ?? 0m;
                            brokerReport.TaxRate = BrokerageReceivable;
                        }

                        // Same tax derivation and adjustments as the detailed non-All loop. They
                        // apply to non-zero totals only: Purchase is recomputed with 180 and 12,
                        // and 180 is added to the total for every type except 'Sales'.
                        if ((brokerReport.TotalCharges ?? 0) != 0)
                        {
                            decimal? Amount = brokerReport.TotalCharges;
                            if ((Amount ?? 0) != 0)
                                brokerReport.TaxAmount = ((Amount ?? 0) * BrokerageReceivable) / Global.RoundTo;
                            else
                                brokerReport.TaxAmount = Amount ?? 0 / Global.RoundTo;

                            if (type == "Purchase")
                            {
                                brokerReport.TaxAmount = (((Amount ?? 0) + 180) * BrokerageReceivable + Global.RoundTo * 12) / Global.RoundTo;
                                brokerReport.TaxRate += 12;
                            }
                            if (type != "Sales")
                            {
                                brokerReport.TotalCharges += 180;
                            }
                        }

                        // Both totals are forced to non-null before the row is added.
                        brokerReport.TotalCharges ??= 0;
                        brokerReport.TaxAmount ??= 0;
                        BrokerageRepoColl.Add(brokerReport);
                    }
                }
                else
                {
                    // Summary with All: the filters match the detailed All loop.
                    foreach (var s in BrokerColl)
                    {
                        BrokerageReport brokerReport = new BrokerageReport();
                        decimal BrokerageReceivable = 0m;
                        int rate = 0;

                        // Defaults win unless the default receivable is 0, as in every other loop.
                        BrokerageReceivable = Global.GetDefaultValue("SalesBrokerageReceivable");
                        rate = (int)Global.GetDefaultValue("SalesBillType");
                        if (BrokerageReceivable == 0)
                        {
                            BrokerageReceivable = s.Rate ?? 0;
                            rate = s?.BillType ?? 0;
                        }
                        brokerReport.TenantId = VarSession.User.ActiveTenantId;
                        brokerReport.BrokerName = null;

                        if (rate == 0)
                        {
                            // Like the detailed All query (VoucherType other than 'Sale', with the
                            // wider BranchType matching), but it sums AgentLedgerAmount instead of
                            // Amount.
                            string SqlQuery1 = @$"Declare @NewQuery1 nvarchar(max) = (
                                with UniqueColumns AS (
                                    SELECT  c.name AS ColumnName, t.name AS ColumnType
                                    FROM sys.objects o INNER JOIN sys.schemas s ON s.schema_id = o.schema_id
                                    INNER JOIN sys.columns c ON c.object_id = c.object_id
                                    INNER JOIN sys.types t on t.system_type_id = c.system_type_id
                                    WHERE o.name = 'InvView' AND s.name = @Tenant
                                )
                                Select  STRING_AGG (CAST(''w''+ColumnName as VARCHAR(MAX)), '','') 
                                FROM    UniqueColumns

                        );
                        DECLARE @NewQryt1 nvarchar(max) = 'DROP VIEW [w_{brokerReport.TenantId}].[w_SaleBrokerage] '
                        Declare @NewQry1 nvarchar(max)
                        Declare @Addqry nvarchar(max)
                        Select @Addqry = 'CATransactionId,CATransactionIds,CBTransactionId,CBTransactionIds,
                                CCTransactionId,CCTransactionIds,CDTransactionId,CDTransactionIds';
                        Set @NewQry1 = 'CREATE  VIEW  [w_{brokerReport.TenantId}].[w_SaleBrokerage] AS SELECT ' +@Addqry+','+@NewQuery1+' FROM [w_{brokerReport.TenantId}].[InvView]'
                        IF EXISTS(select top 1 * from sys.objects where name = 'w_SaleBrokerage')
                        BEGIN
                            EXEC(@NewQryt1)
                            EXEC(@NewQry1)
                        END
                        ELSE
                        BEGIN
                            EXEC(@NewQry1)
                        END
                            Select sum(AgentLedgerAmount) from [w_dev].[w_SaleBrokerage] w where (w.BranchType =@type 
                            OR (w.BranchType IN ('Sales Challan','Sales Delivery Note','Sales Invoice','Sales Return')
                            and 'Sales'=@type) OR (w.BranchType IN ('PurchaseDebit','Purchase1','Purchase','PurchaseChallan','PurchaseGRN','PurchaseInvoice',
                            'Purchase Debit','Purchase Order','PurchaseOrder','PurchaseReturn','PurchaseReturnChallan',
                            'Purchase Return','PurchaseVoucherInvoice')
                            and 'Purchase'=@type) OR(w.BranchType=CONCAT(@type,'')+'Return'))
                            and w.AgentLedgerId = @AgentLedgerId and w.VoucherType !='Sale'
                            and CAST(w.Date as date) >= @FromDate
                            and CAST(w.Date as date) <= @ToDate AND IfImpactAccount=1";
                            var connection = InvPlusDbHelper.Instance.CreateDbConnection();
                            // A NULL or missing sum becomes 0.
                            brokerReport.TotalCharges = connection.Query<decimal?>(SqlQuery1, new { AgentLedgerId = s.AccountLedgerId, FromDate = fromDate, ToDate = toDate, type = type }).FirstOrDefault() ?? 0m;
                            brokerReport.TaxRate = BrokerageReceivable;
                        }
                        if (rate == 1)
                        {
                            // Same invoice-summary total as the other loops.
                            string SqlQuery1 = $@"Select Sum(InvoiceFinalAmount)    From [w_{brokerReport.TenantId}].[wInvoiceSummary] As InvoiceSummary 
                                INNER JOIN  [w_{brokerReport.TenantId}].[xGeneratorSummary_Data] As GENERATORSUMMARY ON InvoiceSummary.InvoiceId = GENERATORSUMMARY.InvoiceId 
                                INNER JOIN [w_{brokerReport.TenantId}].[xBranch_Data] As Branch ON GENERATORSUMMARY.OrgId = Branch.BranchId 
                                INNER JOIN [w_{brokerReport.TenantId}].[xGeneratorMaster_Data] As GM ON GENERATORSUMMARY.GeneratorId = GM.GeneratorId  
                                Inner Join [w_{brokerReport.TenantId}].xAccountHead_Data As Acch ON Acch.TenantId= @TenantId And Acch.AccountHeadId = Branch.AccountHeadId 
                                Inner Join [w_{brokerReport.TenantId}].xAccountLedger_Data As AcLedger ON AcLedger.AccountLedgerId = Acch.DefaultAccountLedgerId 
                                Where GENERATORSUMMARY.BranchType = @type and AcLedger.AccountLedgerId  =@AccountLedgerId 
                                and InvoiceDate >= @FromDate and InvoiceDate <= @ToDate";

                            var connection = InvPlusDbHelper.Instance.CreateDbConnection();
                            brokerReport.TotalCharges = connection.Query<decimal?>(SqlQuery1, new { AccountLedgerId = s.AccountLedgerId, FromDate = fromDate, ToDate = toDate, type = type, TenantId = brokerReport.TenantId }).FirstOrDefault() ?? 0m;
                            brokerReport.TaxRate = BrokerageReceivable;
                        }

                        // Plain total times rate over RoundTo; the Purchase amount is not
                        // recomputed and 180 is not added.
                        if ((brokerReport.TotalCharges ?? 0) != 0)
                        {
                            decimal? Amount = brokerReport.TotalCharges;
                            if ((Amount ?? 0) != 0)
                                brokerReport.TaxAmount = ((Amount ?? 0) * BrokerageReceivable) / Global.RoundTo;
                            else
                                brokerReport.TaxAmount = Amount ?? 0 / Global.RoundTo;
                        }
                        // As in the detailed All loop, 12 is added to the Purchase rate whether or
                        // not the total was zero.
                        if (type == "Purchase")
                        {
                            brokerReport.TaxRate += 12;
                        }
                        // Both totals are made non-null before the row is stored.
                        brokerReport.TotalCharges ??= 0;
                        brokerReport.TaxAmount ??= 0;
                        BrokerageRepoColl.Add(brokerReport);
                    }
                }
            }

            // Returns the same list object now held in BrokerageRepoColl.
            return BrokerageRepoColl;
        }
    }
}
