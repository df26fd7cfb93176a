/*
 * Runs one of several GST report queries over a date range, picked by the type string, and returns
 * either a single dynamic result or a list of clsGSTExtract rows. For "Outputtax" and "Inputtax"
 * it maps each query row into a clsGSTExtract, then adds the registration number, Accessable_Value
 * and operating_location from the customer master to rows that carry a positive supplier_id. Both
 * dates go through DateExtension.GetUKDateTime before reaching the query, and the query text is
 * built for CompanyInfo.LangCode. Any exception is logged and becomes a null return, so callers
 * must check for null before casting the object.
 */
#region namespace
using System;
using System.Data;
using System.Data.Common;
using System.Collections.Generic;
using System.Collections;
using System.Windows;
using System.Windows.Controls;
using System.Linq;

using ModelBase.Services;

using DevExpress.Mvvm;
using DevExpress.XtraReports.UI;
using DevExpress.XtraBars;
using DevExpress.Xpf.Printing;
using DevExpress.Utils.Menu;
using DevExpress.Xpf.Grid;
using DevExpress.Xpf.Editors;
using DevExpress.Xpf.Core;
using DevExpress.Xpf.Printing;
using DevExpress.XtraReports.Parameters;



using InventoryPlus.Service;
using System.ComponentModel.Composition;

using Dapper;

using Business.Data;
using InvPlusDBProvider;
#endregion

namespace InventoryPlus.ViewModel
{
    public partial class GeneralLedgerViewModel : BindableBase
    {

        #region GSTExtract
        /// <summary>
        /// Returns object because the branches produce different shapes, so the caller must know
        /// which type it passed to cast the result correctly. The string match is exact and
        /// case-sensitive: "outputtax" or any unknown value falls through to the final else branch
        /// rather than failing.
        /// </summary>
        public object GSTExtract(DateTime fromDate, DateTime toDate, string type)
        {
            try
            {
                if (type == "Sales")
                {
                    // Sales, Purchase and Input each return one result from DynamicQuerySingle
                    // rather than a list.
                    return DapperORM.DynamicQuerySingle(GSTReportQuery.GSTExtract_Sales_Tax(CompanyInfo.LangCode), DateExtension.GetUKDateTime(fromDate), DateExtension.GetUKDateTime(toDate), "");

                }
                else if (type == "Purchase")
                {
                    // Purchase uses the _2 variant of the purchase tax query, not a separate
                    // mapping path.
                    return DapperORM.DynamicQuerySingle(GSTReportQuery.GSTExtract_Purchase_Tax_2(CompanyInfo.LangCode), DateExtension.GetUKDateTime(fromDate), DateExtension.GetUKDateTime(toDate), "");

                }
                else if (type == "Input")
                {
                    return DapperORM.DynamicQuerySingle(GSTReportQuery.GSTExtract_Input_Tax(CompanyInfo.LangCode), DateExtension.GetUKDateTime(fromDate), DateExtension.GetUKDateTime(toDate), "");
                }
                else if (type == "Outputtax") { 

                    // Each dynamic column is turned into its typed property with Convert. A value
                    // that cannot be converted throws, and the catch below then discards the whole
                    // list and returns null, not just the bad row.
                    List<clsGSTExtract> result = DapperORM.DynamicQuery(GSTReportQuery.GetGSTExtractNew(CompanyInfo.LangCode), DateExtension.GetUKDateTime(fromDate), DateExtension.GetUKDateTime(toDate), null).Select(s => new clsGSTExtract
                                                     {
                                                         transno = s.transno.ToString(),
                                                         trandate = Convert.ToDateTime(s.trandate),
                                                         type = s.type,
                                                         description = s.description,
                                                         amount = Convert.ToDecimal(s.amount),

                                                         gst = Convert.ToDecimal(s.gst),
                                                         total = Convert.ToDecimal(s.total),
                                                         supplier_id = Convert.ToInt64(s.supplier_id),
                                                         exported = Convert.ToDecimal(s.exported),
                                                         cash = Convert.ToDecimal(s.cash),

                                                         other = Convert.ToDecimal(s.other),
                                                         zeroratedsupplies = Convert.ToDecimal(s.zeroratedsupplies),
                                                         servicesrates = Convert.ToDecimal(s.servicesrates),
                                                         membership = Convert.ToDecimal(s.membership),
                                                         input_gst_code = s.input_gst_code,

                                                         supplies_gst_rate = Convert.ToDecimal(s.supplies_gst_rate),
                                                         input_amount_gst = Convert.ToDecimal(s.input_amount_gst),
                                                         supplies_gst_rate_6 = Convert.ToDecimal(s.supplies_gst_rate_6),
                                                         input_amount_gstrate_6 = Convert.ToDecimal(s.input_amount_gstrate_6),
                                                         input_gst_code_6 = s.input_gst_code_6,

                                                         supplies = Convert.ToDecimal(s.supplies),
                                                         Export = Convert.ToDecimal(s.Export),
                                                         Exempt = Convert.ToDecimal(s.Exempt),
                                                         Import = Convert.ToDecimal(s.Import),
                                                         Receipt = s.Receipt,

                                                         Invoice = s.Invoice
                                                     })
                                        .ToList();

                    // Customer details are looked up only for rows with supplier_id above zero.
                    // Rows with zero or a negative id stay in result unchanged, and result, not
                    // this filtered list, is what gets returned.
                    List<clsGSTExtract> transactions = result.Where(s => s.supplier_id > 0).ToList();

                    IEnumerator rsltEnr = transactions.GetEnumerator();
                    while (rsltEnr.MoveNext())
                    {
                        clsGSTExtract transaction = (clsGSTExtract)rsltEnr.Current;
                        // One lookup per row, so a supplier that appears on many rows is fetched
                        // once for each of them.
                        Customer_Master customer = ServiceFactory.BusinessData.GetCustomerMasterById(transaction.supplier_id);
                        // When no customer is found, the row is still returned, just without the
                        // customer fields.
                        if (customer != null)
                        {
                            // gst_reg_no is set only when the customer has a non-empty
                            // Register_No. Accessable_Value and operating_location are copied
                            // whenever a customer is found, even if they are empty.
                            if (customer.Register_No != null && customer.Register_No != "") transaction.gst_reg_no = customer.Register_No;
                            transaction.Accessable_Value = customer.Accessable_Value;
                            transaction.operating_location = customer.operating_location;
                        }
                    }
                    // The returned list holds every mapped row in query order. The loop above
                    // changes the rows it reads and adds or removes none.
                    return result;

                }
                else if (type == "Inputtax")
                {
                    // Same mapping and customer lookup as the Outputtax branch, but it reads from
                    // GetGSTExtractNew_2. Any change to the fields or the lookup has to be made in
                    // both branches to keep the two outputs in step.
                    List<clsGSTExtract> result = DapperORM.DynamicQuery(GSTReportQuery.GetGSTExtractNew_2(CompanyInfo.LangCode), DateExtension.GetUKDateTime(fromDate), DateExtension.GetUKDateTime(toDate), null).Select(s => new clsGSTExtract
                    {
                        transno = s.transno.ToString(),
                        trandate = Convert.ToDateTime(s.trandate),
                        type = s.type,
                        description = s.description,
                        amount = Convert.ToDecimal(s.amount),

                        gst = Convert.ToDecimal(s.gst),
                        total = Convert.ToDecimal(s.total),
                        supplier_id = Convert.ToInt64(s.supplier_id),
                        exported = Convert.ToDecimal(s.exported),
                        cash = Convert.ToDecimal(s.cash),

                        other = Convert.ToDecimal(s.other),
                        zeroratedsupplies = Convert.ToDecimal(s.zeroratedsupplies),
                        servicesrates = Convert.ToDecimal(s.servicesrates),
                        membership = Convert.ToDecimal(s.membership),
                        input_gst_code = s.input_gst_code,

                        supplies_gst_rate = Convert.ToDecimal(s.supplies_gst_rate),
                        input_amount_gst = Convert.ToDecimal(s.input_amount_gst),
                        supplies_gst_rate_6 = Convert.ToDecimal(s.supplies_gst_rate_6),
                        input_amount_gstrate_6 = Convert.ToDecimal(s.input_amount_gstrate_6),
                        input_gst_code_6 = s.input_gst_code_6,

                        supplies = Convert.ToDecimal(s.supplies),
                        Export = Convert.ToDecimal(s.Export),
                        Exempt = Convert.ToDecimal(s.Exempt),
                        Import = Convert.ToDecimal(s.Import),
                        Receipt = s.Receipt,

                        Invoice = s.Invoice
                    })
                     .ToList();

                    // As in the Outputtax branch, only rows with a positive supplier_id are looked
                    // up, and the full result list is returned.
                    List<clsGSTExtract> transactions = result.Where(s => s.supplier_id > 0).ToList();

                    IEnumerator rsltEnr = transactions.GetEnumerator();
                    while (rsltEnr.MoveNext())
                    {
                        clsGSTExtract transaction = (clsGSTExtract)rsltEnr.Current;
                        Customer_Master customer = ServiceFactory.BusinessData.GetCustomerMasterById(transaction.supplier_id);
                        if (customer != null)
                        {
                            // Same rule as the Outputtax branch: the registration number is copied
                            // only when it is non-empty.
                            if (customer.Register_No != null && customer.Register_No != "") transaction.gst_reg_no = customer.Register_No;
                            transaction.Accessable_Value = customer.Accessable_Value;
                            transaction.operating_location = customer.operating_location;
                        }
                    }
                    return result;

                }
                else
                {
                    // Any other type string, null included, runs the 5a value query. It is called
                    // with only the two dates, without the extra empty-string argument the other
                    // single-result branches pass.
                    return DapperORM.DynamicQuerySingle(GSTReportQuery.GSTExtract_5aValue(CompanyInfo.LangCode), DateExtension.GetUKDateTime(fromDate), DateExtension.GetUKDateTime(toDate));

                }


            }
            catch (Exception ex)
            {
                // Logging here is the only trace of a failure, because the caller receives null
                // with no exception. A null return can therefore mean a failed query or conversion
                // as well as a missing value.
                logger.Error(ex);
                return null;
            }
        }
        #endregion
    }
}
