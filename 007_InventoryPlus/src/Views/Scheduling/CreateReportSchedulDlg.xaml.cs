/*
 * Builds a report schedule from a dialog where the user picks a report, ticks weekdays and fills
 * in a parameter panel, then saves it through the scheduling view model. The constructor gets the
 * view model from the factory, binds it as the DataContext and leaves initial loading to the
 * Loaded event. Each change of the report combo rebuilds pnlParameters with the control for that
 * report name. On save, SetReportParameters reads that control back by matching the same name
 * strings, so the names in both methods must stay in step. Saving runs in this order: report id
 * check, confirmation, day check, parameter copy, then Vm.Save.
 */
using System;
using System.Windows;
using Business.Data;
using DevExpress.Xpf.Core;
using DevExpress.Xpf.Editors;
using InventoryPlus.ViewModel;
using InventoryPlus.Views.Scheduling.ParameterControl;

namespace InventoryPlus.Views.Scheduling
{
	/// <summary>
	/// Interaction logic for CreateReportSchedulDlg.xaml
	/// </summary>
	public partial class CreateReportSchedulDlg : ThemedWindow
	{
		/// <summary>
		/// Gets or sets the view model for the Create Report Scheduler dialog.
		/// </summary>
		public SchedulingViewModel Vm { get; private set; }

		public CreateReportSchedulDlg()
		{
			InitializeComponent();
			Vm = ViewModelFactory.GetSchedulingViewModel();
			DataContext = Vm;
			// OnLoadCreateNewReport runs when the window loads rather than in the constructor,
			// after InitializeComponent has built the controls.
			Loaded += CreateReportSchedulDlg_Loaded;
		}

		private void CreateReportSchedulDlg_Loaded(object sender, RoutedEventArgs e)
		{
			Vm.OnLoadCreateNewReport();
		}

		private void btnSave_Click(object sender, RoutedEventArgs e)
		{
			// The combo handler sets ReportId to 0 when the selected item is not a Reports_Info,
			// so with no report chosen the save stops here without a message.
			if (Vm.SelectedScheduledReport.ReportId == 0)
			{
				return;
			}

			if (MessageBox.Show("Are you sure you want to save this report schedule?", "Inventory Plus", MessageBoxButton.YesNo, MessageBoxImage.Question) == MessageBoxResult.No)
			{
				return;
			}

			// Days becomes a comma-joined list of the ticked checkboxes' Content, from Sunday to
			// Saturday. Each tick adds a leading comma. For example, with Monday and Friday ticked
			// whose contents are M and F, str is ",M,F" and Substring(1) stores "M,F".
			string str = "";
			if (chkSunday.IsChecked == true)
			{
				str += $",{chkSunday.Content}";
			}

			if (chkMonday.IsChecked == true)
			{
				str += $",{chkMonday.Content}";
			}

			if (chkTuesday.IsChecked == true)
			{
				str += $",{chkTuesday.Content}";
			}

			if (chkWednesday.IsChecked == true)
			{
				str += $",{chkWednesday.Content}";
			}

			if (chkThursday.IsChecked == true)
			{
				str += $",{chkThursday.Content}";
			}

			if (chkFriday.IsChecked == true)
			{
				str += $",{chkFriday.Content}";
			}

			if (chkSaturday.IsChecked == true)
			{
				str += $",{chkSaturday.Content}";
			}

			// When nothing is ticked, Days is left as it was rather than cleared, so the check
			// below sees any value already on the record.
			if (str.Length > 0)
			{
				Vm.SelectedScheduledReport.Days = str.Substring(1);
			}
			
			if (string.IsNullOrEmpty(Vm.SelectedScheduledReport.Days))
			{
				MessageBox.Show("Please specify at least one day to run.", "Missing Information", MessageBoxButton.OK, MessageBoxImage.Information);
				return;
			}

			// Parameters are copied onto the record before Save so they are stored with the
			// schedule.
			SetReportParameters(Vm.SelectedScheduledReport);
			Vm.Save(1);
			// Setting DialogResult closes a window opened with ShowDialog and reports true to the
			// caller.
			DialogResult = true;
		}

		private void btnClose_Click(object sender, RoutedEventArgs e)
		{
			Close();
		}

		private void cmbReportsColl_EditValueChanged(object sender, EditValueChangedEventArgs e)
		{
			// The combo's value is the report's name, which the parameters below go by; the save
			// needs the chosen report's id as well.
			if (Vm.SelectedScheduledReport != null)
				Vm.SelectedScheduledReport.ReportId = (cmbReportsColl.SelectedItem as Reports_Info)?.ReportID ?? 0;
			// The height is reset to 100 for each change and each branch may raise it. The stock
			// book and SO reports keep 100. Clearing the panel leaves at most one parameter
			// control, which SetReportParameters relies on because it reads every child.
			grpParameters.Height = 100;
			pnlParameters.Children.Clear();
			// A null value becomes an empty string, which matches no branch, so the panel stays
			// empty.
			string report = Convert.ToString(e.NewValue);

			if (report == "Stock Book Detail")
			{
				// Both stock book reports share one control and differ only in which radio button
				// is checked.
				UCStockBookParameters userControl = new UCStockBookParameters();
				userControl.rbtnStockBook.IsChecked = true;
				pnlParameters.Children.Add(userControl);
			}

			if (report == "Stock Book Summary")
			{
				UCStockBookParameters userControl = new UCStockBookParameters();
				userControl.rbtnStockSummary.IsChecked = true;
				pnlParameters.Children.Add(userControl);
			}

			if (report == "Invoice Summary")
			{
				grpParameters.Height = 220;
				UCInvoiceParameters invoiceParameters = new UCInvoiceParameters();
				pnlParameters.Children.Add(invoiceParameters);
			}

			if (report == "Invoice Detail")
			{
				grpParameters.Height = 220;
				UCInvoiceParameters invoiceParameters = new UCInvoiceParameters();
				pnlParameters.Children.Add(invoiceParameters);
			}

			if (report == "General Ledger")
			{
				grpParameters.Height = 180;
				UCGeneralLedgerParameters generalLedgerParameters = new UCGeneralLedgerParameters();
				pnlParameters.Children.Add(generalLedgerParameters);
			}

			if (report == "Counter Sales Summary")
			{
				grpParameters.Height = 250;
				CounterSalesParameters counterSalesParameters = new CounterSalesParameters();
				counterSalesParameters.rbtnSummaryReport.IsChecked = true;
				pnlParameters.Children.Add(counterSalesParameters);
			}

			if (report == "Counter Sales Detail")
			{
				grpParameters.Height = 250;
				CounterSalesParameters counterSalesParameters = new CounterSalesParameters();
				counterSalesParameters.rbtnDetailedReport.IsChecked = true;
				pnlParameters.Children.Add(counterSalesParameters);
			}

			if (report == "Expired Items")
			{
				grpParameters.Height = 100;
				UCExpireItemsParameters expireItemsParameters = new UCExpireItemsParameters();
				pnlParameters.Children.Add(expireItemsParameters);
			}

			// The two SO reports reuse the general ledger control at the default height.
			if (report == "SONew Report" || report == "SOChanges Report")
			{
				UCGeneralLedgerParameters generalLedgerParameters = new UCGeneralLedgerParameters();
				pnlParameters.Children.Add(generalLedgerParameters);
			}
		}

		/// <summary>
		/// Copies values from the control in pnlParameters onto the record, chosen by the combo's
		/// current name. Each child is cast with as, so the panel must hold only the control built
		/// for that same name. A child of another type gives null, and reading its members throws.
		/// Convert.ToInt64 turns a null EditValue into 0, so an empty date box stores 0. Names with
		/// no branch here leave the record's parameters as they were.
		/// </summary>
		private void SetReportParameters(ScheduledReports SelectedScheduledReport)
		{
			if (cmbReportsColl.EditValue != null && Convert.ToString(cmbReportsColl.EditValue) == "Stock Book Detail")
			{
				// With one child in the panel, the loop makes a single pass.
				foreach (object child in pnlParameters.Children)
				{
					UCStockBookParameters userControl = child as UCStockBookParameters;
					SelectedScheduledReport.FromDate = Convert.ToInt64(userControl.txtFromDate.EditValue);
					SelectedScheduledReport.ToDate = Convert.ToInt64(userControl.txtToDate.EditValue);
				}
			}

			if (cmbReportsColl.EditValue != null && Convert.ToString(cmbReportsColl.EditValue) == "Stock Book Summary")
			{
				foreach (object child in pnlParameters.Children)
				{
					UCStockBookParameters userControl = child as UCStockBookParameters;
					SelectedScheduledReport.FromDate = Convert.ToInt64(userControl.txtFromDate.EditValue);
					SelectedScheduledReport.ToDate = Convert.ToInt64(userControl.txtToDate.EditValue);
				}
			}

			if (cmbReportsColl.EditValue != null && Convert.ToString(cmbReportsColl.EditValue) == "Invoice Summary")
			{
				foreach (object child in pnlParameters.Children)
				{
					UCInvoiceParameters userControl = child as UCInvoiceParameters;
					SelectedScheduledReport.FromDate = Convert.ToInt64(userControl.txtFromDate.EditValue);
					// Invoice reports also store the control's own filter string from
					// GetParameters, which the stock book reports do not.
					SelectedScheduledReport.ReportFilterParams = userControl.GetParameters();
					SelectedScheduledReport.ToDate = Convert.ToInt64(userControl.txtToDate.EditValue);
				}
			}

			if (cmbReportsColl.EditValue != null && Convert.ToString(cmbReportsColl.EditValue) == "Invoice Detail")
			{
				foreach (object child in pnlParameters.Children)
				{
					UCInvoiceParameters userControl = child as UCInvoiceParameters;
					SelectedScheduledReport.FromDate = Convert.ToInt64(userControl.txtFromDate.EditValue);
					SelectedScheduledReport.ReportFilterParams = userControl.GetParameters();
					SelectedScheduledReport.ToDate = Convert.ToInt64(userControl.txtToDate.EditValue);
				}
			}

			if (cmbReportsColl.EditValue != null && Convert.ToString(cmbReportsColl.EditValue) == "General Ledger")
			{
				foreach (object child in pnlParameters.Children)
				{
					UCGeneralLedgerParameters ucGeneralLedgerParameter = child as UCGeneralLedgerParameters;
					SelectedScheduledReport.ToDate = Convert.ToInt64(ucGeneralLedgerParameter.txtToDate.EditValue);
					SelectedScheduledReport.FromDate = Convert.ToInt64(ucGeneralLedgerParameter.txtFromDate.EditValue);
					SelectedScheduledReport.ReportFilterParams = ucGeneralLedgerParameter.GetParameters();
				}
			}

			// Summary and detail use the same control and the same fields. The radio button set
			// when the control was built is not read here.
			if (cmbReportsColl.EditValue != null && (Convert.ToString(cmbReportsColl.EditValue) == "Counter Sales Summary" || Convert.ToString(cmbReportsColl.EditValue) == "Counter Sales Detail"))
			{
				foreach (object child in pnlParameters.Children)
				{
					CounterSalesParameters userControl = child as CounterSalesParameters;
					SelectedScheduledReport.ReportFilterParams = userControl.GetParameters();
					SelectedScheduledReport.FromDate = Convert.ToInt64(userControl.txtFromDate.EditValue);
					SelectedScheduledReport.ToDate = Convert.ToInt64(userControl.txtToDate.EditValue);
				}
			}

			// Expired Items stores only filter parameters. FromDate and ToDate keep their previous
			// values.
			if (cmbReportsColl.EditValue != null && Convert.ToString(cmbReportsColl.EditValue) == "Expired Items")
			{
				foreach (object child in pnlParameters.Children)
				{
					UCExpireItemsParameters userControl = child as UCExpireItemsParameters;
					SelectedScheduledReport.ReportFilterParams = userControl.GetParameters();
				}
			}

			// The SO reports read from the general ledger control that the combo handler placed
			// for them.
			if (cmbReportsColl.EditValue != null && (Convert.ToString(cmbReportsColl.EditValue) == "SONew Report" || Convert.ToString(cmbReportsColl.EditValue) == "SOChanges Report"))
			{
				foreach (object child in pnlParameters.Children)
				{
					UCGeneralLedgerParameters userControl = child as UCGeneralLedgerParameters;
					SelectedScheduledReport.ReportFilterParams = userControl.GetParameters();
					SelectedScheduledReport.FromDate = Convert.ToInt64(userControl.txtFromDate.EditValue);
					SelectedScheduledReport.ToDate = Convert.ToInt64(userControl.txtToDate.EditValue);
				}
			}
		}
	}
}
