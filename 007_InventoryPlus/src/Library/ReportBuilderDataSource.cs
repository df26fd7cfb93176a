/*
 * Binds data sources to DevExpress `XtraReport` objects so a report can be rendered or designed,
 * choosing the data by `reportType` first and then by `reportId`. The sales register type loads
 * real bill details through the view models. The barcode type builds 65 label rows from fixed text
 * and the first known item. Every other known report id gets a one-row company header bound to its
 * header band and an empty typed list bound to its detail band. Unmatched ids leave the report
 * unchanged.
 */
using Business.Data;
using DevExpress.XtraReports.UI;
using InventoryPlus.ViewModel;
using System;
using System.Collections.Generic;
using System.Linq;
using Utility = InventoryPlus.Library.Utility;

namespace InventoryPlus.Library
{
    class ReportBuilderDataSource
    {
        private ReportBuilderDataSource()
        { }

        private static ReportBuilderDataSource instance = null;

        public static ReportBuilderDataSource Instance
        {
            get
            {
                if (instance == null)
                {
                    instance = new ReportBuilderDataSource();
                }
                return instance;
            }
        }
        /// <summary>
        /// Wraps the company header in a one-element list and stamps `fromDate` and `toDate` with
        /// now, so header fields bound to the period show the current time. If `getCompanyHeader`
        /// returns null, the property sets throw, and callers catch that inside their try blocks.
        /// </summary>
        private List<company_Info> getCompanyInfo()
        {
            List<company_Info> detailInfo = new List<company_Info>();
            var dummyHeader = Utility.Instance.getCompanyHeader();
            detailInfo.Add(dummyHeader);
            detailInfo.FirstOrDefault().fromDate = DateTime.Now;
            detailInfo.FirstOrDefault().toDate = DateTime.Now;
            return detailInfo;
        }

        /// <summary>
        /// `reportType` 1, 7 and 2 are tested before any `reportId`, so those types win whatever
        /// the id is. Each branch returns after binding, so at most one branch applies.
        /// </summary>
        public void setDataSource(XtraReport reportObj, int reportType, long reportId)
        {
            //Sale Register
            if (reportType == 1 || reportType == 7)
            {
                List<PrintSales_Bill> salesRegisterColl = new List<PrintSales_Bill>();
                try
                {
                    // The sales view model needs its customer list and initialization before
                    // `FindSale` can load a bill.
                    var rptRepo = new ReportConfigViewModel();
                    var salesRepo = new SalesViewModel();
                    salesRepo.CustomerColl = rptRepo.getAllCustomers();
                    salesRepo.InitializeVM();

                    var dummySales = rptRepo.getSalesItem();
                    salesRepo.SalesType = "S";
                    // Looks up the bill by the number and date of the item returned by
                    // `getSalesItem`, as a sale of type "S". `getBillDetails` then returns that
                    // bill's printable lines.
                    salesRepo.FindSale(dummySales.bill_no, dummySales.bill_dt, salesRepo.SalesType);
                    salesRegisterColl = salesRepo.getBillDetails();
                }
                catch (Exception ex)
                {
                }

                // If any step above throws, the exception is discarded and the report is bound to
                // the empty list created before the try.
                reportObj.DataSource = salesRegisterColl;
                return;
            }
            //Barcode Print
            if (reportType == 2)
            {
                var barjobj = new List<BarcodeReportList>();
                // Builds 65 identical rows, each with fixed label text and the company name and
                // phone from the global settings.
                for (int i = 1; i <= 65; i++)
                {
                    var job = new BarcodeReportList();
                    job.BarcodeLabel = "Testing";
                    job.company = Business.Data.Common.GlobalProperty.Instance.CompanySettings.name;
                    job.phone = Business.Data.Common.GlobalProperty.Instance.CompanySettings.phone;

                    // The same first item from `ItemsColl` is reused for every row. When it is
                    // missing or has no name, rows carry only the label, company and phone, and a
                    // null `selling_rate` becomes 0.
                    var dummy = Utility.Instance.ItemsColl.FirstOrDefault();
                    if (dummy != null && dummy.name != null && dummy.name.Length > 0)
                    {
                        dummy.barcode = "123445678";
                        job.rate = dummy.selling_rate ?? 0;
                        job.name = dummy.name;
                        job.barcode = dummy.barcode;
                    }
                    barjobj.Add(job);
                }

                reportObj.DataSource = barjobj;
                return;
            }

            //Sales Ledger //ReportId=16
            if (reportId == 16)
            {
                // The header band gets the single company row and the "DetailReports" band gets an
                // empty list. The bands are found by name, so a band that is missing or not a
                // `DetailReportBand` yields null, and the resulting exception is caught and
                // discarded.
                try
                {
                    List<Sales_Ledger> salesRegisterColl = new List<Sales_Ledger>();
                    var detailInfo = getCompanyInfo();

                    (reportObj.Bands["DetailReportHeader"] as DetailReportBand).DataSource = detailInfo;

                    (reportObj.Bands["DetailReports"] as DetailReportBand).DataSource = salesRegisterColl;
                }
                catch (Exception ex)
                {
                }
                // Returns whether or not binding succeeded, so report id 16 never falls through to
                // later id checks.
                return;
            }
            //Invoice Summary Report Sales //ReportId=17
            if (reportId == 17)
            {
                try
                {
                    List<InvoiceSummaryReport> salesRegisterColl = new List<InvoiceSummaryReport>();
                    // Follows the same header-plus-empty-detail pattern as id 16, typed for
                    // invoice summary rows.
                    var detailInfo = getCompanyInfo();
                    (reportObj.Bands["DetailReportHeader"] as DetailReportBand).DataSource = detailInfo;

                    (reportObj.Bands["DetailReports"] as DetailReportBand).DataSource = salesRegisterColl;
                }
                catch (Exception ex)
                {
                }
                return;
            }
            //Receipt and Receipt Detail //ReportId = 10 or 11
            if (reportId == 10 || reportId == 11)
            {
                try
                {
                    List<General_Ledger> accLedgerColl = new List<General_Ledger>();
                    var detailInfo = getCompanyInfo();
                    (reportObj.Bands["DetailReportHeader"] as DetailReportBand).DataSource = detailInfo;

                    (reportObj.Bands["DetailReports"] as DetailReportBand).DataSource = accLedgerColl;
                    // For receipts the root report is also bound to the same empty list, in
                    // addition to the detail band.
                    reportObj.DataSource = accLedgerColl;
                }
                catch (Exception ex)
                {
                }
                return;
            }
            //GST Report ReportId=12
            if (reportId == 12)
            {
                try
                {
                    List<clsTaxReport> salesRegisterColl = new List<clsTaxReport>();
                    // Uses the same two-band pattern, with the detail band typed for tax report
                    // rows.
                    var detailInfo = getCompanyInfo();

                    (reportObj.Bands["DetailReportHeader"] as DetailReportBand).DataSource = detailInfo;

                    (reportObj.Bands["DetailReports"] as DetailReportBand).DataSource = salesRegisterColl;
                }
                catch (Exception ex)
                {
                }
                return;
            }
            //General Ledger and Detailed Ledger //ReportId = 13
            if (reportId == 13)
            {
                try
                {
                    // These ledgers bind their detail rows to a band named "DetailReport1" rather
                    // than "DetailReports", and also bind them to the root report.
                    List<General_Ledger> accLedgerColl = new List<General_Ledger>();
                    var detailInfo = getCompanyInfo();

                    (reportObj.Bands["DetailReportHeader"] as DetailReportBand).DataSource = detailInfo;

                    (reportObj.Bands["DetailReport1"] as DetailReportBand).DataSource = accLedgerColl;
                    reportObj.DataSource = accLedgerColl;
                }
                catch (Exception ex)
                {
                }
                return;
            }
            //Trial Balance and Balance Sheet //ReportId = 14 or 15
            if (reportId == 14 || reportId == 15)
            {
                try
                {
                    // Trial balance and balance sheet share the "DetailReport1" band name and root
                    // binding, typed for profit and loss rows.
                    List<Profit_Loss> accLedgerColl = new List<Profit_Loss>();
                    var detailInfo = getCompanyInfo();

                    (reportObj.Bands["DetailReportHeader"] as DetailReportBand).DataSource = detailInfo;

                    (reportObj.Bands["DetailReport1"] as DetailReportBand).DataSource = accLedgerColl;
                    reportObj.DataSource = accLedgerColl;
                }
                catch (Exception ex)
                {
                }
                return;
            }
            //Closing stock report //ReportId = 18 or 19 or 20
            if (reportId == 18 || reportId == 19 || reportId == 20)
            {
                try
                {
                    // All three stock report ids share one binding, with the detail band typed for
                    // item stock rows.
                    List<Items_StockReports> accLedgerColl = new List<Items_StockReports>();
                    var detailInfo = getCompanyInfo();

                    (reportObj.Bands["DetailReportHeader"] as DetailReportBand).DataSource = detailInfo;

                    (reportObj.Bands["DetailReports"] as DetailReportBand).DataSource = accLedgerColl;
                }
                catch (Exception ex)
                {
                }
                return;
            }

            //Brokerage Report //ReportId = 23 or 24
            if (reportId == 23 || reportId == 24)
            {
                try
                {
                    // Both brokerage report ids share one binding. This is the last branch, so any
                    // other id leaves the report's data sources untouched.
                    List<BrokerageReport> accLedgerColl = new List<BrokerageReport>();
                    var detailInfo = getCompanyInfo();

                    (reportObj.Bands["DetailReportHeader"] as DetailReportBand).DataSource = detailInfo;

                    (reportObj.Bands["DetailReports"] as DetailReportBand).DataSource = accLedgerColl;
                }
                catch (Exception ex)
                {
                }
                return;
            }
        }
    }
}
