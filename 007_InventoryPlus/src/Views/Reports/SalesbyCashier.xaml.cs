/*
 * Runs a sales-by-cashier search and shows the result in either a detail grid or a summary grid,
 * depending on the summary checkbox. The constructor wires Window_Loaded, which sets up grid
 * totals, an empty detail list and the default date range, and only then hooks the Escape key. A
 * button click is routed by the button's content text to either the search or the report preview.
 * The preview and print paths read whichever grid the summary checkbox currently points to, so
 * they match the last search only while that checkbox is unchanged.
 */
namespace InventoryPlus.Views.Reports
{
	using System;
	using System.Collections.Generic;
	using System.Linq;
	using System.Windows;
	using System.Windows.Controls;
	using System.Windows.Input;
	using Business.Data;
	using DevExpress.Xpf.Core;
	using DevExpress.Xpf.Editors;
	using InventoryPlus.Library;
	using InventoryPlus.ViewModel;

	public partial class SalesbyCashier : DevExpress.Xpf.Core.ThemedWindow
	{
		/// <summary>
		/// Backing field for Vm, set once in the constructor from the view model factory.
		/// </summary>
		private ReportsViewModel vm;
		/// <summary>
		/// Empty list bound as the detail grid's first source on load; ShowDetails later swaps the
		/// grid's source rather than filling this list.
		/// </summary>
		public List<Business.Data.Sales_header> SalesDetail;

		public SalesbyCashier()
		{
			this.InitializeComponent();
			// The view model is fetched before it becomes the DataContext, so bindings resolve
			// against it from the start.
			this.Vm = ViewModelFactory.GetReportsViewModel();
			this.DataContext = this.Vm;
			this.Loaded += new RoutedEventHandler(this.Window_Loaded);
		}

		public ReportsViewModel Vm
		{
			get
			{
				return this.vm;
			}

			private set
			{
				this.vm = value;
			}
		}

		private void Window_Loaded(object sender, RoutedEventArgs e)
		{
			// Copies the main window's icon, so Application.Current.MainWindow must already be set
			// when this window loads.
			this.Icon = System.Windows.Application.Current.MainWindow.Icon;

			// Adds footer totals: an invoice count, plus net amount and amount paid sums with the
			// currency prefix and two decimals, as in "Total: <currency> 1,234.50".
			this.grdSalesDetails.TotalSummary.Add(DevExpress.Data.SummaryItemType.Count, @"InvoiceNo").DisplayFormat = @"Count: {0}";
			this.grdSalesDetails.TotalSummary.Add(DevExpress.Data.SummaryItemType.Sum, @"NetAmount").DisplayFormat = @"Total: " + Utility.Currency + @" {0:N2}";
			this.grdSalesDetails.TotalSummary.Add(DevExpress.Data.SummaryItemType.Sum, @"AmtPaid").DisplayFormat = @"Total: " + Utility.Currency + @" {0:N2}";
			this.grdSalesSummary.TotalSummary.Add(DevExpress.Data.SummaryItemType.Sum, @"NetAmount").DisplayFormat = @"Total: " + Utility.Currency + @" {0:N2}";
			this.grdSalesSummary.TotalSummary.Add(DevExpress.Data.SummaryItemType.Sum, @"AmtPaid").DisplayFormat = @"Total: " + Utility.Currency + @" {0:N2}";

			this.SalesDetail = new List<Sales_header>();
			this.grdSalesDetails.ItemsSource = this.SalesDetail;

			// From date is the login date at midnight, and To date is the login date plus one day
			// minus one second; with a login time of 00:00 the range runs from 00:00 to 23:59:59
			// of that day.
			this.txtFromDate.DateTime = new DateTime(Utility.Instance.LoginDate.Year, Utility.Instance.LoginDate.Month, Utility.Instance.LoginDate.Day);
			this.txtToDate.DateTime = Utility.Instance.LoginDate.AddDays(1).AddSeconds(-1);

			// Escape handling is attached only after load, so the key does nothing before then.
			this.KeyDown += new KeyEventHandler(this.CashierWindow_KeyDown);
		}

		private void CashierWindow_KeyDown(object sender, KeyEventArgs e)
		{
			if (e.Key == Key.Escape)
			{
				this.Close();
			}
		}

		/// <summary>
		/// Routes on the button's Content text rather than its name; any other content does
		/// nothing.
		/// </summary>
		private void ButtonBase_OnClick(object sender, RoutedEventArgs e)
		{
			var btn = sender as Button;
			if ((sender as Button).Content.ToString() == @"btnShow")
			{
				this.ShowDetails();
			}

			if (btn.Content.ToString() == @"btnReport")
			{
				this.PreviewReport_Click();
			}
		}

		private void ShowDetails()
		{
			// Every filter starts with the session company's condition, so each later condition is
			// joined with "and".
			string sqlselect = @" [COMPANY_ID] = ";

			long count = 0;
			long id = Business.Data.Session.Current.CompanyId;
			var @string = sqlselect + id.ToString();

			if (chkByDate.IsChecked.HasValue && chkByDate.IsChecked.Value)
			{
				// Both date bounds are inclusive and are formatted through ToSqlLiteral.
				@string += string.Format(@" And [COMPLETED_TIME] >= {0} and [COMPLETED_TIME] <= {1}", InventoryPlus.Library.Utility.ToSqlLiteral(this.txtFromDate.DateTime), InventoryPlus.Library.Utility.ToSqlLiteral(this.txtToDate.DateTime));
			}

			if (this.chkByUsers.IsChecked.HasValue && this.chkByUsers.IsChecked.Value)
			{
				// If the user filter is checked but no user is selected, no user condition is
				// added.
				if (this.cmbUsers.SelectedItem != null)
				{
					if (@string.Length > 0)
					{
						@string += " and ";
					}

					string whereclaustr = " [WHO_COMPLETED] = {0} ";
					Users user = (Users)this.cmbUsers.SelectedItem;
					var userid = user.ID;
					@string += string.Format(whereclaustr, userid.ToString());
				}
			}

			if (this.chkPaymentMode.IsChecked.HasValue && this.chkPaymentMode.IsChecked.Value)
			{
				if (this.cmbPaymentMode.SelectedItem != null)
				{
					if (@string.Length > 0)
					{
						@string += " and ";
					}

					string whereclaustr = @" [PAYMENT_MODE] = {0} ";
					Payment_mode paymentMode = (Payment_mode)this.cmbPaymentMode.SelectedItem;
					@string += string.Format(whereclaustr, paymentMode.ID.ToString());
				}
			}

			if (this.chkType.IsChecked.HasValue && this.chkType.IsChecked.Value)
			{
				// "and" is added only for index 0 or 1, because only those two indexes append a
				// condition.
				if (@string.Length > 0 && (this.cmbType.SelectedIndex == 0 || this.cmbType.SelectedIndex == 1))
				{
					@string += " and ";
				}

				if (this.cmbType.SelectedIndex == 0)
				{
					// Index 0 keeps rows before the fixed date literal and index 1 keeps rows
					// after it, so rows exactly at it match neither.
					@string += string.Format(@"[COMPLETED_TIME] {0} '01 Jan 2019'", @"<");
				}

				if (this.cmbType.SelectedIndex == 1)
				{
					@string += string.Format(@"[COMPLETED_TIME] {0} '01 Jan 2019'", @">");
				}
			}

			if (@string.Length == 0)
			{
				MessageBox.Show("Please select filter atleast 1 first.", LocalResources.Resources.AppTitle, System.Windows.MessageBoxButton.OK, System.Windows.MessageBoxImage.Warning);
				return;
			}

			UiHelper.BeginBusyCheck();
			// The summary checkbox picks both the service call and the visible grid, and the other
			// grid is collapsed.
			if (this.chkSummary.IsChecked.HasValue && this.chkSummary.IsChecked.Value)
			{
				this.grdSalesSummary.ItemsSource = ReportingServiceClient.Instance.SearchInvoiceByCashiersSummary(@string, out count);
				this.grdSalesSummary.Visibility = Visibility.Visible;
				this.grdSalesDetails.Visibility = Visibility.Collapsed;
			}
			else
			{
				this.grdSalesDetails.ItemsSource = ReportingServiceClient.Instance.SearchInvoiceByCashiers(@string, out count);
				this.grdSalesDetails.Visibility = Visibility.Visible;
				this.grdSalesSummary.Visibility = Visibility.Collapsed;
			}
		}

		private void PreviewReport_Click()
		{
			UiHelper.BeginBusyCheck();
			InventoryPlus.Library.Utility utility = InventoryPlus.Library.Utility.Instance;
			DevExpress.XtraReports.UI.XtraReport rpt = utility.CreatePrintableReport();
			var company = new List<Business.Data.company_Info>();
			company.Add(utility.GetCompanyInfo());

			// The picker range is set on the single company entry that feeds the CompanyReport
			// band.
			company.FirstOrDefault().FromDate = this.txtFromDate.DateTime;
			company.FirstOrDefault().ToDate = this.txtToDate.DateTime;
			System.Nullable<bool> data = chkSummary.IsChecked;
			if (data.HasValue && data.Value)
			{
				System.IO.Stream stream = utility.GetReportStream(125);
				rpt.LoadLayout(stream);

				(rpt.Bands["DetailReport"] as DevExpress.XtraReports.UI.DetailReportBand).DataSource = this.grdSalesSummary.ItemsSource;
			}
			else
			{
				System.IO.Stream stream = utility.GetReportStream(124);
				rpt.LoadLayout(stream);

				(rpt.Bands["DetailReport"] as DevExpress.XtraReports.UI.DetailReportBand).DataSource = this.grdSalesDetails.ItemsSource;
			}

			(rpt.Bands["CompanyReport"] as DevExpress.XtraReports.UI.DetailReportBand).DataSource = company;

			DxPreview preview = DxPreview.GetInstance();
			// The document is generated before it is handed to the preview control.
			rpt.CreateDocument();
			preview.PreviewControl.DocumentSource = rpt;
			preview.ShowPreview(true);
			preview.ShowPreviewDialog();
		}

		private void PrintButton_Click(object sender, DevExpress.Xpf.Bars.ItemClickEventArgs e)
		{
			UiHelper.BeginBusyCheck();
			// Prints the grid that the preview would use for the same checkbox state.
			var data = chkSummary.IsChecked;
			if (data.HasValue && data.Value)
			{
				UiHelper.PrintGrid(this.grdSalesSummary, this);
			}
			else
			{
				UiHelper.PrintGrid(this.grdSalesDetails, this);
			}
		}
	}
}
