/*
 * Builds the report-type choice lists and runs the customer, order and product analysis queries
 * for bound views. The constructor fills the choice lists through LoadContent. Each Load*Report
 * method rewrites a filter clause with fix_any1ReportWhareClause, appends it to a SQL text from
 * Sql and runs it with Dapper on the shared CoreDBContext connection. The rows go into a list
 * property whose setter raises change notification.
 */
using Business.Data;
using NLog;
using System.Collections.Generic;
using DevExpress.Mvvm;
using System.Linq;
using Dapper;

namespace InventoryPlus.ViewModel
{
    public class AnalysisViewModel : BindableBase
    {
        #region Declaration

        private static NLog.Logger logger = LogManager.GetCurrentClassLogger();

        /// <summary>
        /// Backing fields for the properties below; each setter assigns and then raises
        /// PropertyChanged by a literal name, so that string has to match the property name or
        /// bound controls will not refresh.
        /// </summary>
        private int _topCountCustomer;
        private List<ChoiceList> _customerReportType;
        private List<ChoiceList> _productsReportType;
        private List<AnalyseCustomerReport> _customerReport;
        private List<AnalyseOrderReport> _orderReport;
        private List<AnalyseProductReport> _productReport;


        public int TopCountCustomer
        {
            get
            {
                return _topCountCustomer;
            }
            set
            {
                _topCountCustomer = value;
                RaisePropertyChanged("TopCountCustomer");
            }
        }
        public List<ChoiceList> CustomerReportType
        {
            get
            {
                return _customerReportType;
            }
            set
            {
                _customerReportType = value;
                RaisePropertyChanged("CustomerReportType");
            }
        }
        public List<ChoiceList> ProductsReportType
        {
            get
            {
                return _productsReportType;
            }
            set
            {
                _productsReportType = value;
                RaisePropertyChanged("ProductsReportType");
            }
        }
        public List<AnalyseCustomerReport> CustomerReport
        {
            get
            {
                return _customerReport;
            }
            set
            {
                _customerReport = value;
                RaisePropertyChanged("CustomerReport");
            }
        }
        public List<AnalyseOrderReport> OrderReport
        {
            get
            {
                return _orderReport;
            }
            set
            {
                _orderReport = value;
                RaisePropertyChanged("OrderReport");
            }
        }
        public List<AnalyseProductReport> ProductReport
        {
            get
            {
                return _productReport;
            }
            set
            {
                _productReport = value;
                RaisePropertyChanged("ProductReport");
            }
        }
        #endregion
        /// <summary>
        /// LoadContent runs inside the constructor, so the choice lists are already filled when a
        /// view first binds to them.
        /// </summary>
        public AnalysisViewModel()
        {
            LoadContent();
        }

        public void LoadContent()
        {
            // Default of seven; the setter notifies any bound control.
            TopCountCustomer = 7;

                // The list returned by ToChoiceList is the base, and the report entries are
                // appended to it, with IntValue as the report code and StringValue as the label.
                CustomerReportType = CoreDBContext.ToChoiceList();
                CustomerReportType.Add(new Business.Data.ChoiceList { IntValue = 1 , StringValue= "Sales Analysis By Amount"});
                CustomerReportType.Add(new Business.Data.ChoiceList { IntValue = 4, StringValue = "Customers Sales Chart" });
                CustomerReportType.Add(new Business.Data.ChoiceList { IntValue = 5, StringValue = "Monthly  Sales Chart" });
                // The setter fired before the Add calls, and List<T> gives no notice when items
                // are added, so a second notice makes bindings reread the filled list.
                RaisePropertyChanged("CustomerReportType");

                // The product list is built the same way; codes 4 and 5 appear in both lists, so a
                // code is read together with the list it came from.
                ProductsReportType = CoreDBContext.ToChoiceList();
                ProductsReportType.Add(new Business.Data.ChoiceList { IntValue = 3, StringValue = "Top 10 Products" });
                ProductsReportType.Add(new Business.Data.ChoiceList { IntValue = 4, StringValue = "Products Sales Chart" });
                ProductsReportType.Add(new Business.Data.ChoiceList { IntValue = 5, StringValue = "Monthly  Sales Chart" });
                ProductsReportType.Add(new Business.Data.ChoiceList { IntValue = 6, StringValue = "Products Purchase Chart" });
                ProductsReportType.Add(new Business.Data.ChoiceList { IntValue = 8, StringValue = "Monthly Purchase Chart" });
                RaisePropertyChanged("ProductsReportType");
        }


        /// <summary>
        /// The rewritten clause is concatenated straight after the SQL text with no separator added
        /// here, so any leading space or keyword must come from the rewritten clause.
        /// </summary>
        public void LoadCustomerReport(string whareClause)
        {
            whareClause = whareClause.fix_any1ReportWhareClause("D.");
            // Dapper maps each result column to the AnalyseCustomerReport member of the same name,
            // and ToList materializes all rows before the setter notifies the view.
            CustomerReport = CoreDBContext.DBConnection.Query<AnalyseCustomerReport>(Sql.SalesReport() + whareClause).ToList();
        }
        public void LoadOrderReport(string whareClause)
        {
            // Same path as the customer report, with the prefix "Sr" and the customer order SQL.
            whareClause = whareClause.fix_any1ReportWhareClause("Sr");
            OrderReport = CoreDBContext.DBConnection.Query<AnalyseOrderReport>(Sql.CustomerOrderReport() + whareClause).ToList();
            OrderReport.Where(s => s.VoucherTypeId == "1").ToList().ForEach(s => s.Debit = Helpers.ApplicationSettings.CompanyIndex);
            OrderReport.Where(s => s.VoucherTypeId == "17").ToList().ForEach(s => s.Debit = Helpers.ApplicationSettings.FinancialYearFrom);
        }
        public void LoadProductReport(string whareClause)
        {
            // Called with no prefix argument, unlike the two methods above.
            whareClause = whareClause.fix_any1ReportWhareClause();
            ProductReport = CoreDBContext.DBConnection.Query<AnalyseProductReport>(Sql.ProductSalesOrderReport() + whareClause).ToList();
        }
    }
}
