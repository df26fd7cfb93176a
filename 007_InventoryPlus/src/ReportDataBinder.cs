/*
 * Prepares DevExpress XtraReport objects for printing by setting their data sources, through one
 * shared ReportDataBinder reached by Instance. PrintReport first branches on reportType. Types 1
 * and 11 look up a POS sale through ReportConfigViewModel and SalesViewModel and bind its bill
 * lines. After that, reportIds 112 and 148 bind a bill list directly, and type 4 binds 51 barcode
 * rows filled from a test item. All other listed report ids keep the report layout and swap each
 * container's ObjectDataSource by name: one company source from GetCompanyData and one
 * report-specific list. Exceptions caught in the try blocks are shown in a MessageBox and are not
 * passed on to the caller.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Windows;
using System.Windows.Controls;
using System.Windows.Documents;
using InventoryPlus;
using InventoryPlus.ViewModel;
using DevExpress.XtraReports.UI;
using Business.Data;
using DevExpress.Mvvm.Native;
using System.Data.SqlClient;
using System.Data.Common;
using DevExpress.DataAccess.ObjectBinding;
using InventoryPlus.Library;
using DevExpress.Data;
using DevExpress.XtraCharts;

internal partial class ReportDataBinder
{
    /// <summary>
    /// Holds the single shared instance. It stays null until Instance is first read.
    /// </summary>
    static ReportDataBinder instance;

    /// <summary>
    /// Being private, the constructor leaves Instance as the only way to get an object of this
    /// class.
    /// </summary>
    private ReportDataBinder()
    {

    }

    /// <summary>
    /// Creates the binder lazily on the first get and returns that same object on every later get.
    /// </summary>
    public static ReportDataBinder Instance
    {
        get { if (instance == null) { instance = new ReportDataBinder(); } return instance; }
    }


    /// <summary>
    /// Builds the one-row-style company list that every "Company" ObjectDataSource below is bound
    /// to. The list from StaticHolder354.abxe() is filled from Utility.Instance.GetCompanyInfo().
    /// Only its first element then gets DateTime.Now through both date setters. This method is
    /// called inside each report case, so the stamped time is the moment of binding for that print.
    /// </summary>
    private List<company_Info> GetCompanyData()
    {
        var compSource = StaticHolder354.abxe();
        CompanyInfoSetter.aguq(compSource, InventoryPlus.Library.Utility.Instance.GetCompanyInfo());
        CompanyInfoDateSetter.agus(compSource.FirstOrDefault(), DateTime.Now);
        CompanyInfoToDateSetter.aguu(compSource.FirstOrDefault(), DateTime.Now);
        return compSource;
    }


    /// <summary>
    /// Because the method is async void, the caller cannot await it. For types 1 and 11, control
    /// goes back to the caller at the await on InitializeSalesAsync, and reportObj.DataSource is
    /// set only after the sale lookup finishes. Callers that print straight away may still see the
    /// old data source at that point. Every path ends by assigning data. None of them returns a
    /// value.
    /// </summary>
    public async void PrintReport(XtraReport reportObj, int reportType, long reportId)
    {
        switch (reportType)
        {
            // For the till receipt, items first holds the result of Holder345.ainq(). If any step
            // of the sale lookup throws, the error is shown and the report is not bound.
            case 11:
            // Cases 1 and 11 share this block and always return. Because of that, they never reach
            // the reportId checks further down, even when reportId would match one of them.
            case 1:
                List<PrintSales_Bill> items = Holder345.ainq();
                try
                {
                    // ReportConfigViewModel only supplies the current sale header here. Its
                    // reference is dropped right after getSalesItem.
                    ReportConfigViewModel viewModel = new ReportConfigViewModel();
                    SalesViewModel salesviewModel = new SalesViewModel();
                    // The sales view model is initialized asynchronously before its SalesType is
                    // set and before FindSale uses it.
                    await salesviewModel.InitializeSalesAsync();
                    salesviewModel.SalesType = "POS";
                    // If getSalesItem returns null, the next access to Sales_no throws. The catch
                    // then shows the error and nothing is bound.
                    Sales_header inv = viewModel.getSalesItem();
                    viewModel = null;

                    // FindSale is given the header's number and date, plus the "POS" type set just
                    // above. getBillDetails is then read from the same view model, so it has to
                    // come after FindSale.
                    salesviewModel.FindSale(inv.Sales_no, inv.Sales_Date, salesviewModel.SalesType);
                    items = salesviewModel.getBillDetails();
                    salesviewModel = null;
                }
                catch (Exception ex)
                {
                    MessageBox.Show(ex.Message);
                    return;
                }

                // This is reached only when the whole lookup succeeded. The list from
                // getBillDetails replaces the report's own DataSource.
                reportObj.DataSource = items;
                return;

            // Any other reportType drops through to the reportId checks and the reportType 4 check
            // below.
            default:
                break;
        }

        // This is checked before the reportType 4 branch. For example, a call with reportType 4
        // and reportId 148 binds this bill list and never builds barcode rows.
        if (reportId == 112 || reportId == 148)
        {
            List<PrintSales_Bill> items = null;
            items = Holder345.ainq();
            reportObj.DataSource = items;
            return;
        }

        if (reportType == 4)
        {
            // barList starts from etq.agxq(), and 51 rows are appended to whatever that call
            // returns.
            List<BarcodeReportList> barList = etq.agxq();
            // The loop runs for i = 1 through 51 inclusive, which gives 51 entries that all carry
            // the same test data.
            for (int i = 1; i <= 51; i++)
            {
                BarcodeReportList barRepItem = eum.agzi();

                // Each entry first gets two values derived from SessionState.Current and a fixed
                // test label. These are set whether or not a test item exists.
                eua.agyk(barRepItem, SingletonHolder393.afja(SessionState.Current));
                // GetAllItems(false) is called again on each of the 51 passes, and only its first
                // item is used. If there are no items, testItem is null and the entry keeps just
                // the session values and the label.
                Items testItem = InventoryPlus.Service.ServiceFactory.Inventory.GetAllItems(false).FirstOrDefault();
                etz.agyi(barRepItem, StaticHolder078.abby(SessionState.Current));
                ety.agyg(barRepItem, "Inv-Plus Test ");
                if (testItem != null)
                {
                    // The item code, name and rate are filled in only when the first item has a
                    // non-empty Item_Code.
                    if (testItem.Item_Code != null && testItem.Item_Code.Length > 0)
                    {
                        // This changes the Item_Name of the object returned by GetAllItems in
                        // place, so the name written to the entry is the test label, not the real
                        // item name.
                        testItem.Item_Name = "Inv-Plus Test ";
                        // Standard_rate is copied to a local first because a property cannot be
                        // passed by ref. The result of StaticHolder152.abhq(ref standardRate, 0)
                        // is stored on the entry.
                        decimal? standardRate = testItem.Standard_rate;
                        eup.agzo(barRepItem, StaticHolder152.abhq(ref standardRate, 0));
                        euc.agyo(barRepItem, testItem.Item_Code);
                        eue.agys(barRepItem, testItem.Item_Name);
                    }
                }

                barList.Add(barRepItem);

            }
            // This branch has no try block, so an exception in the loop is not caught here.
            reportObj.DataSource = barList;
            return;
        }




        // Every case below follows the same pattern. It builds a "Company" source from
        // GetCompanyData() and a second source named for that report's data. It then points each
        // data container in the report at one of these sources, chosen by the name of the
        // ObjectDataSource it already has. Finally it refreshes the report. Containers whose
        // source has any other name keep it. Any exception is shown to the user.
        switch (reportId)
        {

            case 23:
                try
                {
                    ObjectDataSource ds1 = new ObjectDataSource();
                    ds1.DataSource = GetCompanyData();
                    ds1.Name = "Company";

                    ObjectDataSource ds2 = new ObjectDataSource();
                    ds2.DataSource = StaticHolder088.abcs();
                    ds2.Name = "StockOutData";

                    // The list collects every control of the report that implements
                    // IDataContainerBase. ToList materializes it, so the DataSource assignments in
                    // the loop below change the controls without altering what is being
                    // enumerated.
                    var temps = reportObj.AllControls<DevExpress.XtraReports.UI.XRControl>().Where(c => c is IDataContainerBase).Select(c => c as IDataContainerBase).ToList();
                    // InstanceHolder1552.aqec receives the container list and the report before
                    // any DataSource is replaced.
                    InstanceHolder1552.aqec(temps, reportObj);
                    foreach (var c in temps)
                    {
                        // Containers whose DataSource is null, or is not an ObjectDataSource, are
                        // skipped.
                        if (c.DataSource is ObjectDataSource)
                        {
                            string name = ((ObjectDataSource)c.DataSource).Name;
                            // Equals here is an ordinal, case-sensitive match. A source named
                            // "stockoutdata" would not be matched and would keep its design-time
                            // data. A source whose Name is null throws at this call, and the catch
                            // shows the message. Any containers not yet reached stay unchanged.
                            if (name.Equals("StockOutData"))
                            {
                                c.DataSource = ds2;
                            }
                            else if (name.Equals("Company"))
                            {
                                c.DataSource = ds1;
                            }
                        }
                    }


                    // This runs only after every container has been reassigned. If anything above
                    // threw, it is skipped together with the rest of the try block.
                    InstanceHolder1632.aqes(InstanceHolder1622.aqeq(reportObj));
                }
                catch (Exception ex)
                {
                    MessageBox.Show(ex.Message);
                }
                break;

            // Report 24 binds the list from ReportCacheCleaner.acwc() under the name
            // "StockInData". Report 71 further down does exactly the same.
            case 24:
                try
                {
                    ObjectDataSource ds1 = new ObjectDataSource();
                    ds1.DataSource = GetCompanyData();
                    ds1.Name = "Company";

                    ObjectDataSource ds2 = new ObjectDataSource();
                    ds2.DataSource = ReportCacheCleaner.acwc();
                    ds2.Name = "StockInData";


                    var temps = reportObj.AllControls<DevExpress.XtraReports.UI.XRControl>().Where(c => c is IDataContainerBase).Select(c => c as IDataContainerBase).ToList();
                    InstanceHolder1552.aqec(temps, reportObj);
                    foreach (var c in temps)
                    {
                        if (c.DataSource is ObjectDataSource)
                        {
                            string name = ((ObjectDataSource)c.DataSource).Name;
                            if (name.Equals("StockInData"))
                            {
                                c.DataSource = ds2;
                            }
                            else if (name.Equals("Company"))
                            {
                                c.DataSource = ds1;
                            }
                        }
                    }


                    InstanceHolder1632.aqes(InstanceHolder1622.aqeq(reportObj));
                }
                catch (Exception ex)
                {
                    MessageBox.Show(ex.Message);
                }
                break;

            // Reports 14 and 15 bind the list from StaticHolder185.abke() to containers named
            // "StatementOfAccountsData". Case 6 below repeats the same binding.
            case 15:
            case 14:
                try
                {
                    ObjectDataSource ds1 = new ObjectDataSource();
                    ds1.DataSource = GetCompanyData();
                    ds1.Name = "Company";

                    ObjectDataSource ds2 = new ObjectDataSource();
                    ds2.DataSource = StaticHolder185.abke();
                    ds2.Name = "StatementOfAccountsData";


                    var temps = reportObj.AllControls<DevExpress.XtraReports.UI.XRControl>().Where(c => c is IDataContainerBase).Select(c => c as IDataContainerBase).ToList();
                    InstanceHolder1552.aqec(temps, reportObj);
                    foreach (var c in temps)
                    {
                        if (c.DataSource is ObjectDataSource)
                        {
                            string name = ((ObjectDataSource)c.DataSource).Name;
                            if (name.Equals("StatementOfAccountsData"))
                            {
                                c.DataSource = ds2;
                            }
                            else if (name.Equals("Company"))
                            {
                                c.DataSource = ds1;
                            }
                        }
                    }


                    InstanceHolder1632.aqes(InstanceHolder1622.aqeq(reportObj));
                }
                catch (Exception ex)
                {
                    MessageBox.Show(ex.Message);
                }
                break;

            // Report 16 binds the list from eyw.ahia() to containers named "TrialBalanceData".
            case 16:
                try
                {
                    ObjectDataSource ds1 = new ObjectDataSource();
                    ds1.DataSource = GetCompanyData();
                    ds1.Name = "Company";

                    ObjectDataSource ds2 = new ObjectDataSource();
                    ds2.DataSource = eyw.ahia();
                    ds2.Name = "TrialBalanceData";


                    var temps = reportObj.AllControls<DevExpress.XtraReports.UI.XRControl>().Where(c => c is IDataContainerBase).Select(c => c as IDataContainerBase).ToList();
                    InstanceHolder1552.aqec(temps, reportObj);
                    foreach (var c in temps)
                    {
                        if (c.DataSource is ObjectDataSource)
                        {
                            string name = ((ObjectDataSource)c.DataSource).Name;
                            if (name.Equals("TrialBalanceData"))
                            {
                                c.DataSource = ds2;
                            }
                            else if (name.Equals("Company"))
                            {
                                c.DataSource = ds1;
                            }
                        }
                    }


                    InstanceHolder1632.aqes(InstanceHolder1622.aqeq(reportObj));
                }
                catch (Exception ex)
                {
                    MessageBox.Show(ex.Message);
                }
                break;
            // The steps are identical to cases 14 and 15, so all three ids produce the same data
            // binding and differ only in the report layout passed in.
            case 6:
                try
                {
                    ObjectDataSource ds1 = new ObjectDataSource();
                    ds1.DataSource = GetCompanyData();
                    ds1.Name = "Company";

                    ObjectDataSource ds2 = new ObjectDataSource();
                    ds2.DataSource = StaticHolder185.abke();
                    ds2.Name = "StatementOfAccountsData";


                    var temps = reportObj.AllControls<DevExpress.XtraReports.UI.XRControl>().Where(c => c is IDataContainerBase).Select(c => c as IDataContainerBase).ToList();
                    InstanceHolder1552.aqec(temps, reportObj);
                    foreach (var c in temps)
                    {
                        if (c.DataSource is ObjectDataSource)
                        {
                            string name = ((ObjectDataSource)c.DataSource).Name;
                            if (name.Equals("StatementOfAccountsData"))
                            {
                                c.DataSource = ds2;
                            }
                            else if (name.Equals("Company"))
                            {
                                c.DataSource = ds1;
                            }
                        }
                    }


                    InstanceHolder1632.aqes(InstanceHolder1622.aqeq(reportObj));
                }
                catch (Exception ex)
                {
                    MessageBox.Show(ex.Message);
                }
                break;
            // Reports 21 and 22 share one binding, with the list from exi.ahey() under the name
            // "BillWiseProfitData".
            case 21:
            case 22:
                try
                {
                    ObjectDataSource ds1 = new ObjectDataSource();
                    ds1.DataSource = GetCompanyData();
                    ds1.Name = "Company";

                    ObjectDataSource ds2 = new ObjectDataSource();
                    ds2.DataSource = exi.ahey();
                    ds2.Name = "BillWiseProfitData";


                    var temps = reportObj.AllControls<DevExpress.XtraReports.UI.XRControl>().Where(c => c is IDataContainerBase).Select(c => c as IDataContainerBase).ToList();
                    InstanceHolder1552.aqec(temps, reportObj);
                    foreach (var c in temps)
                    {
                        if (c.DataSource is ObjectDataSource)
                        {
                            string name = ((ObjectDataSource)c.DataSource).Name;
                            if (name.Equals("BillWiseProfitData"))
                            {
                                c.DataSource = ds2;
                            }
                            else if (name.Equals("Company"))
                            {
                                c.DataSource = ds1;
                            }
                        }
                    }


                    InstanceHolder1632.aqes(InstanceHolder1622.aqeq(reportObj));
                }
                catch (Exception ex)
                {
                    MessageBox.Show(ex.Message);
                }
                break;
            // Reports 25 to 28 all match containers named "SalesManReportData".
            case 25:
            case 26:
            case 27:
            case 28:
                try
                {
                    ObjectDataSource ds1 = new ObjectDataSource();
                    ds1.DataSource = GetCompanyData();
                    ds1.Name = "Company";

                    ObjectDataSource ds2 = new ObjectDataSource();
                    ds2.DataSource = ezt.ahju();
                    ds2.Name = "SalesManReportData";

                    // For report 28 only, the data is replaced after the name is set. The name
                    // stays "SalesManReportData", but the rows come from StaticHolder088.abcs(),
                    // the same call that feeds "StockOutData" in reports 23 and 29. ezt.ahju() is
                    // still called first for 28, and its result is discarded.
                    if (reportId == 28)
                        ds2.DataSource = StaticHolder088.abcs();

                    var temps = reportObj.AllControls<DevExpress.XtraReports.UI.XRControl>().Where(c => c is IDataContainerBase).Select(c => c as IDataContainerBase).ToList();
                    InstanceHolder1552.aqec(temps, reportObj);
                    foreach (var c in temps)
                    {
                        if (c.DataSource is ObjectDataSource)
                        {
                            string name = ((ObjectDataSource)c.DataSource).Name;
                            if (name.Equals("SalesManReportData"))
                            {
                                c.DataSource = ds2;
                            }
                            else if (name.Equals("Company"))
                            {
                                c.DataSource = ds1;
                            }
                        }
                    }


                    InstanceHolder1632.aqes(InstanceHolder1622.aqeq(reportObj));
                }
                catch (Exception ex)
                {
                    MessageBox.Show(ex.Message);
                }
                break;
            // Reports 30 and 31 bind the list from gkh.akeo() to containers named
            // "StockRegisterData".
            case 30:
            case 31:
                try
                {
                    ObjectDataSource ds1 = new ObjectDataSource();
                    ds1.DataSource = GetCompanyData();
                    ds1.Name = "Company";

                    ObjectDataSource ds2 = new ObjectDataSource();
                    ds2.DataSource = gkh.akeo();
                    ds2.Name = "StockRegisterData";


                    var temps = reportObj.AllControls<DevExpress.XtraReports.UI.XRControl>().Where(c => c is IDataContainerBase).Select(c => c as IDataContainerBase).ToList();
                    InstanceHolder1552.aqec(temps, reportObj);
                    foreach (var c in temps)
                    {
                        if (c.DataSource is ObjectDataSource)
                        {
                            string name = ((ObjectDataSource)c.DataSource).Name;
                            if (name.Equals("StockRegisterData"))
                            {
                                c.DataSource = ds2;
                            }
                            else if (name.Equals("Company"))
                            {
                                c.DataSource = ds1;
                            }
                        }
                    }


                    InstanceHolder1632.aqes(InstanceHolder1622.aqeq(reportObj));
                }
                catch (Exception ex)
                {
                    MessageBox.Show(ex.Message);
                }
                break;
            // Report 137 binds the list from ghw.ajzs() as "ProfitAndLossData". Report 135 just
            // below is an exact copy of this binding.
            case 137:
                try
                {
                    ObjectDataSource ds1 = new ObjectDataSource();
                    ds1.DataSource = GetCompanyData();
                    ds1.Name = "Company";

                    ObjectDataSource ds2 = new ObjectDataSource();
                    ds2.DataSource = ghw.ajzs();
                    ds2.Name = "ProfitAndLossData";


                    var temps = reportObj.AllControls<DevExpress.XtraReports.UI.XRControl>().Where(c => c is IDataContainerBase).Select(c => c as IDataContainerBase).ToList();
                    InstanceHolder1552.aqec(temps, reportObj);
                    foreach (var c in temps)
                    {
                        if (c.DataSource is ObjectDataSource)
                        {
                            string name = ((ObjectDataSource)c.DataSource).Name;
                            if (name.Equals("ProfitAndLossData"))
                            {
                                c.DataSource = ds2;
                            }
                            else if (name.Equals("Company"))
                            {
                                c.DataSource = ds1;
                            }
                        }
                    }


                    InstanceHolder1632.aqes(InstanceHolder1622.aqeq(reportObj));
                }
                catch (Exception ex)
                {
                    MessageBox.Show(ex.Message);
                }
                break;
            // Same source and name as report 137.
            case 135:
                try
                {
                    ObjectDataSource ds1 = new ObjectDataSource();
                    ds1.DataSource = GetCompanyData();
                    ds1.Name = "Company";

                    ObjectDataSource ds2 = new ObjectDataSource();
                    ds2.DataSource = ghw.ajzs();
                    ds2.Name = "ProfitAndLossData";


                    var temps = reportObj.AllControls<DevExpress.XtraReports.UI.XRControl>().Where(c => c is IDataContainerBase).Select(c => c as IDataContainerBase).ToList();
                    InstanceHolder1552.aqec(temps, reportObj);
                    foreach (var c in temps)
                    {
                        if (c.DataSource is ObjectDataSource)
                        {
                            string name = ((ObjectDataSource)c.DataSource).Name;
                            if (name.Equals("ProfitAndLossData"))
                            {
                                c.DataSource = ds2;
                            }
                            else if (name.Equals("Company"))
                            {
                                c.DataSource = ds1;
                            }
                        }
                    }


                    InstanceHolder1632.aqes(InstanceHolder1622.aqeq(reportObj));
                }
                catch (Exception ex)
                {
                    MessageBox.Show(ex.Message);
                }
                break;
            // Report 60 binds the list from ewt.ahdu() to containers named "DayBookReportData".
            case 60:
                try
                {
                    ObjectDataSource ds1 = new ObjectDataSource();
                    ds1.DataSource = GetCompanyData();
                    ds1.Name = "Company";

                    ObjectDataSource ds2 = new ObjectDataSource();
                    ds2.DataSource = ewt.ahdu();
                    ds2.Name = "DayBookReportData";


                    var temps = reportObj.AllControls<DevExpress.XtraReports.UI.XRControl>().Where(c => c is IDataContainerBase).Select(c => c as IDataContainerBase).ToList();
                    InstanceHolder1552.aqec(temps, reportObj);
                    foreach (var c in temps)
                    {
                        if (c.DataSource is ObjectDataSource)
                        {
                            string name = ((ObjectDataSource)c.DataSource).Name;
                            if (name.Equals("DayBookReportData"))
                            {
                                c.DataSource = ds2;
                            }
                            else if (name.Equals("Company"))
                            {
                                c.DataSource = ds1;
                            }
                        }
                    }


                    InstanceHolder1632.aqes(InstanceHolder1622.aqeq(reportObj));
                }
                catch (Exception ex)
                {
                    MessageBox.Show(ex.Message);
                }
                break;
            // Same as report 24: the "StockInData" list from ReportCacheCleaner.acwc() plus the
            // company source.
            case 71:
                try
                {
                    ObjectDataSource ds1 = new ObjectDataSource();
                    ds1.DataSource = GetCompanyData();
                    ds1.Name = "Company";

                    ObjectDataSource ds2 = new ObjectDataSource();
                    ds2.DataSource = ReportCacheCleaner.acwc();
                    ds2.Name = "StockInData";


                    var temps = reportObj.AllControls<DevExpress.XtraReports.UI.XRControl>().Where(c => c is IDataContainerBase).Select(c => c as IDataContainerBase).ToList();
                    InstanceHolder1552.aqec(temps, reportObj);
                    foreach (var c in temps)
                    {
                        if (c.DataSource is ObjectDataSource)
                        {
                            string name = ((ObjectDataSource)c.DataSource).Name;
                            if (name.Equals("StockInData"))
                            {
                                c.DataSource = ds2;
                            }
                            else if (name.Equals("Company"))
                            {
                                c.DataSource = ds1;
                            }
                        }
                    }


                    InstanceHolder1632.aqes(InstanceHolder1622.aqeq(reportObj));
                }
                catch (Exception ex)
                {
                    MessageBox.Show(ex.Message);
                }
                break;
            // Same as report 23: the "StockOutData" list from StaticHolder088.abcs() plus the
            // company source.
            case 29:
                try
                {
                    ObjectDataSource ds1 = new ObjectDataSource();
                    ds1.DataSource = GetCompanyData();
                    ds1.Name = "Company";

                    ObjectDataSource ds2 = new ObjectDataSource();
                    ds2.DataSource = StaticHolder088.abcs();
                    ds2.Name = "StockOutData";


                    var temps = reportObj.AllControls<DevExpress.XtraReports.UI.XRControl>().Where(c => c is IDataContainerBase).Select(c => c as IDataContainerBase).ToList();
                    InstanceHolder1552.aqec(temps, reportObj);
                    foreach (var c in temps)
                    {
                        if (c.DataSource is ObjectDataSource)
                        {
                            string name = ((ObjectDataSource)c.DataSource).Name;
                            if (name.Equals("StockOutData"))
                            {
                                c.DataSource = ds2;
                            }
                            else if (name.Equals("Company"))
                            {
                                c.DataSource = ds1;
                            }
                        }
                    }


                    InstanceHolder1632.aqes(InstanceHolder1622.aqeq(reportObj));
                }
                catch (Exception ex)
                {
                    MessageBox.Show(ex.Message);
                }
                break;
            // Report 55 does not use the named-container pattern. The work-order list replaces the
            // report's own DataSource directly. No company source is built, and no refresh call
            // follows.
            case 55:
                try
                {
                    List<PrintWorkOrderDetails> details = ggk.ajwu();
                    reportObj.DataSource = details;
                }
                catch (Exception ex)
                {
                    MessageBox.Show(ex.Message);
                }
                break;

            // Any report id not listed above is left with whatever data source it already had.
            default:
                break;
        }

    }
}
