/*
 * A WPF page that fetches general-ledger rows for a chosen set of heads and a date range, shows
 * them in a DevExpress grid, prints them through a stored report layout and opens the source
 * document of a row. Extract turns the checked filter box into a list of head ids, fetches rows in
 * parallel batches and stores them in Vm.TransactionsColl. BindLedger then sets columns, grouping
 * and print templates for those rows. btnExtract_Click can repeat Extract once per branch by
 * swapping Utility.Instance.LoginCompany and restoring it afterwards.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Threading.Tasks;
using System.Windows;
using System.Windows.Controls;
using System.Windows.Input;
using System.Windows.Markup;
using Business.Data;
using DevExpress.Xpf.Bars;
using DevExpress.Xpf.Grid;
using DevExpress.XtraReports.UI;
using Common.Utilities;
using System.Diagnostics;
using System.Globalization;
using NLog;
using InventoryPlus.ViewModel;
using InventoryPlus.Library;
using InventoryPlus.GeneralSettings;
using InventoryPlus.Views.Sales;

namespace InventoryPlus.Views.Reports
{
	/// <summary>
	/// Interaction logic for GeneralReport.xaml
	/// </summary>
	public partial class GledgerReport : Page
	{
		/// <summary>
		/// NLog logger for this class; it is written to only when a purchase row is opened from the
		/// grid.
		/// </summary>
		private static Logger logger = LogManager.GetCurrentClassLogger();

		/// <summary>
		/// Created by ViewModelFactory and also set as DataContext; the grid, print and fetch code
		/// all read its HeadsColl, GroupColl, ShowOnlyBalance and TransactionsColl.
		/// </summary>
		public GeneralLedgerViewModel Vm { get; set; }

		/// <summary>
		/// The view model is created here so bindings see it from the start, while data loading and
		/// grid setup wait for the Loaded event.
		/// </summary>
		public GledgerReport()
		{
			InitializeComponent();
			this.Loaded += GeneralReport_Loaded;
			Vm = ViewModelFactory.GetGeneralLedgerViewModel();
			this.DataContext = Vm;
		}

		/// <summary>
		/// Loads heads, defaults the from-date to the first day of the login month and shows the
		/// custom-field columns that are in use. A login date on the 17th of a month gives the 1st
		/// of the same month and year.
		/// </summary>
		void GeneralReport_Loaded(object sender, RoutedEventArgs e)
		{
			// Makes the page's formatting of dates and numbers follow the current culture instead
			// of the WPF default language.
			this.Language = XmlLanguage.GetLanguage(CultureInfo.CurrentCulture.IetfLanguageTag);
			Vm.LoadContent();
			this.txtFromDate.EditValue = new DateTime(Utility.Instance.LoginDate.Year, Utility.Instance.LoginDate.Month, 1);
			// Starts from an empty list rather than null, so code that reads TransactionsColl
			// before the first extract sees zero rows.
			Vm.TransactionsColl = new List<General_Ledger>();
			grdledger.GroupBy(grdledger.Columns[ResourceTable.GetString(21766)]);
			// Each of the five custom head fields gets its column shown only when at least one
			// head has a non-empty value for it; nothing here hides these columns again.
			if (Vm.HeadsColl.Count(s1 => string.IsNullOrEmpty(s1.fld1) == false) > 0)
			{
				grdledger.Columns["colfld1"].Visible = true;
				grdledger.Columns["colfld1"].Visible = true;
			}
			if (Vm.HeadsColl.Count(s1 => string.IsNullOrEmpty(s1.fld2) == false) > 0)
			{
				grdledger.Columns["colfld2"].Visible = true;
				grdledger.Columns["colfld2"].Visible = true;
			}
			if (Vm.HeadsColl.Count(s1 => string.IsNullOrEmpty(s1.fld3) == false) > 0)
			{
				grdledger.Columns["colfld3"].Visible = true;
				grdledger.Columns["colfld3"].Visible = true;
			}
			if (Vm.HeadsColl.Count(s1 => string.IsNullOrEmpty(s1.fld4) == false) > 0)
			{
				grdledger.Columns["colfld4"].Visible = true;
				grdledger.Columns["colfld4"].Visible = true;
			}
			if (Vm.HeadsColl.Count(s1 => string.IsNullOrEmpty(s1.fld5) == false) > 0)
			{
				grdledger.Columns["colfld5"].Visible = true;
				grdledger.Columns["colfld5"].Visible = true;
			}
		}

		/// <summary>
		/// Binds TransactionsColl to the grid and sets which columns show in detail mode versus
		/// balance-only mode (Vm.ShowOnlyBalance). It then picks print templates and fixes column
		/// order through SetColumnVisible. It runs after every extract, so the settings made here
		/// replace those from the previous run.
		/// </summary>
		private void BindLedger()
		{
			grdledger.Columns[ResourceTable.GetString(21875)].Visible = false;
			grdledger.Columns[ResourceTable.GetString(21880)].Visible = true;
			grdledger.Columns[ResourceTable.GetString(21829)].Visible = false;
			grdledger.Columns[ResourceTable.GetString(21834)].Visible = true;
			grdledger.Columns[ResourceTable.GetString(21837)].Visible = false;
			grdledger.Columns[ResourceTable.GetString(21840)].Visible = true;
			grdledger.Columns[ResourceTable.GetString(21850)].Visible = true;

			// Detail mode: the grouping on the column ungrouped below is removed, so rows are
			// listed without it.
			if (Vm.ShowOnlyBalance == false)
			{
				grdledger.ItemsSource = Vm.TransactionsColl;
				grdledger.Columns[ResourceTable.GetString(21840)].Visible = true;
				grdledger.UngroupBy(grdledger.Columns[ResourceTable.GetString(21837)]);
				grdledger.Columns[ResourceTable.GetString(21834)].Visible = true;
				grdledger.Columns[ResourceTable.GetString(21880)].Visible = true;
				grdledger.Columns[ResourceTable.GetString(21829)].Visible = false;
				grdledger.Columns[ResourceTable.GetString(21850)].Visible = true;
				grdledger.Columns[ResourceTable.GetString(21875)].Visible = false;
				grdledger.Columns[ResourceTable.GetString(21837)].Visible = false;
			}
			else
			{
				// Balance-only mode hides the detail columns and also removes that grouping.
				grdledger.ItemsSource = Vm.TransactionsColl;
				grdledger.Columns[ResourceTable.GetString(21850)].Visible = false;
				grdledger.Columns[ResourceTable.GetString(21837)].Visible = true;
				grdledger.Columns[ResourceTable.GetString(21880)].Visible = false;
				grdledger.Columns[ResourceTable.GetString(21875)].Visible = false;
				grdledger.UngroupBy(grdledger.Columns[ResourceTable.GetString(21837)]);
				grdledger.Columns[ResourceTable.GetString(21840)].Visible = false;
				grdledger.Columns[ResourceTable.GetString(21834)].Visible = false;
				grdledger.Columns[ResourceTable.GetString(21829)].Visible = false;
			}

			// In detail mode with the group filter, both columns are ungrouped and the grid is
			// then grouped again by the one column, which leaves that column as the only grouping
			// of the two.
			if (chkFilterByGroup.IsChecked == true && Vm.ShowOnlyBalance == false)
			{
				grdledger.UngroupBy(grdledger.Columns[ResourceTable.GetString(21875)]);
				grdledger.UngroupBy(grdledger.Columns[ResourceTable.GetString(21837)]);
				grdledger.GroupBy(grdledger.Columns[ResourceTable.GetString(21837)]);
			}

			// Printing is enabled only when rows exist. Template category 35 is used for daybook,
			// 14 for detail and 15 for balance. The chooser appears only when more than one
			// template comes back; otherwise btnPrint_Click falls back to the same default id.
			if (this.Vm.TransactionsColl.Count() > 0)
			{
				btnPrint.IsEnabled = true;
				List<ChoiceList> Templates = new List<ChoiceList>();
				if (chkDaybook.IsChecked == true)
					Templates = Utility.Instance.GetReportTemplates(35);
				else if (Vm.ShowOnlyBalance == false)
					Templates = Utility.Instance.GetReportTemplates(14);
				else
					Templates = Utility.Instance.GetReportTemplates(15);
				// Hidden first so a chooser from an earlier extract does not stay on screen.
				grdCustomReports.Visibility = Visibility.Hidden;
				if (Templates.Count() > 1)
				{
					grdCustomReports.ItemsSource = Templates;
					grdCustomReports.Visibility = Visibility.Visible;
				}
			}
			else
			{
				btnPrint.IsEnabled = false;
			}
			SetColumnVisible();
		}

		/// <summary>
		/// Places eleven columns at fixed VisibleIndex positions after every bind, so their order
		/// does not depend on the visibility toggles made before it.
		/// </summary>
		private void SetColumnVisible()
		{
			grdledger.Columns[ResourceTable.GetString(21930)].VisibleIndex = 1;
			grdledger.Columns[ResourceTable.GetString(21943)].VisibleIndex = 10;
			grdledger.Columns[ResourceTable.GetString(21944)].VisibleIndex = 13;
			grdledger.Columns[ResourceTable.GetString(21890)].VisibleIndex = 11;
			grdledger.Columns[ResourceTable.GetString(21898)].VisibleIndex = 14;
			grdledger.Columns[ResourceTable.GetString(21914)].VisibleIndex = 15;
			grdledger.Columns[ResourceTable.GetString(21919)].VisibleIndex = 9;
			grdledger.Columns[ResourceTable.GetString(21985)].VisibleIndex = 8;
			grdledger.Columns[ResourceTable.GetString(21998)].VisibleIndex = 12;
			grdledger.Columns[ResourceTable.GetString(22001)].VisibleIndex = 4;
			grdledger.Columns[ResourceTable.GetString(22004)].VisibleIndex = 7;
		}

		/// <summary>
		/// Does a single Extract for the current company unless the all-branches box is both
		/// checked and visible. Otherwise it extracts once per branch and stamps each row's
		/// company_id with that branch. It then restores the original company and binds the
		/// combined list. DoubleClickAction later skips rows whose company_id differs from the
		/// login company.
		/// </summary>
		private async void btnExtract_Click(object sender, RoutedEventArgs e)
		{
			// The company column is hidden up front and shown again only after a multi-branch
			// extract when EnableMultipleBranch is on.
			grdledger.Columns[ResourceTable.GetString(22015)].Visible = false;
			if (chkIncludeAllBranchesTransactions.IsChecked.GetValueOrDefault(false) == false || chkIncludeAllBranchesTransactions.Visibility != Visibility.Visible)
			{
				await Extract();
				return;
			}

			// Extract reads LoginCompany for every fetch, so the original value is saved here and
			// restored after the loop, even when an exception ends the loop early.
			long loginCompany = Utility.Instance.LoginCompany;
			var allTransactions = new List<General_Ledger>();
			try
			{
				foreach (Branch_Info branch in Utility.Instance.Branches)
				{
					Utility.Instance.LoginCompany = branch.id;
					// A fresh list per branch: if Extract returns without fetching, the empty list
					// keeps the previous branch's rows from being added twice.
					Vm.TransactionsColl = new List<General_Ledger>();
					// Extract binds the grid after each branch; the bind after the loop replaces
					// that with all branches together.
					await Extract();
					Vm.TransactionsColl.ForEach(s => s.company_id = Utility.Instance.LoginCompany);
					allTransactions.AddRange(Vm.TransactionsColl);
				}
			}
			catch
			{
			}
			Utility.Instance.LoginCompany = loginCompany;
			Vm.TransactionsColl = allTransactions;
			BindLedger();
			if (InventoryPlus.GeneralSettings.PropertySettings.Instance.EnableMultipleBranch == true)
			{
				grdledger.Columns[ResourceTable.GetString(22015)].Visible = true;
			}
		}

		/// <summary>
		/// Loads a report layout by template id: the chooser's selection when the chooser is
		/// visible and has a selection, else 35 for daybook, 14 for detail or 15 for balance.
		/// Daybook binds the whole report to the rows. Other modes bind one named detail band to
		/// the company header and another to the rows. The built document is shown in the shared
		/// preview window.
		/// </summary>
		private void btnPrint_Click(object sender, RoutedEventArgs e)
		{
			UiHelper.BeginBusyCheck();
			var lstHeadInfo = new List<company_Info>();
			lstHeadInfo.Add(InventoryPlus.Library.Utility.Instance.GetCompanyInfo());
			// The single header entry carries the date range from the two date editors into the
			// report.
			lstHeadInfo.FirstOrDefault().from_date = txtFromDate.DateTime;
			lstHeadInfo.FirstOrDefault().to_date = txtToDate.DateTime;
			XtraReport xrpt = InventoryPlus.Library.Utility.Instance.CreatePrintableReport();
			System.IO.Stream ms = null;
			bool isDaybook = chkDaybook.IsChecked.GetValueOrDefault(false);
			if (isDaybook)
			{
				long templateId = 35;
				if (grdCustomReports.Visibility == Visibility.Visible && grdCustomReports.SelectedItem != null)
					templateId = ((ChoiceList)grdCustomReports.SelectedItem).id;
				ms = InventoryPlus.Library.Utility.Instance.GetReportStream(templateId);
			}
			else if (Vm.ShowOnlyBalance == false)
			{
				long templateId = 14;
				if (grdCustomReports.Visibility == Visibility.Visible && grdCustomReports.SelectedItem != null)
					templateId = ((ChoiceList)grdCustomReports.SelectedItem).id;
				ms = InventoryPlus.Library.Utility.Instance.GetReportStream(templateId);
			}
			else
			{
				long templateId = 15;
				if (grdCustomReports.Visibility == Visibility.Visible && grdCustomReports.SelectedItem != null)
					templateId = ((ChoiceList)grdCustomReports.SelectedItem).id;
				ms = InventoryPlus.Library.Utility.Instance.GetReportStream(templateId);
			}
			xrpt.LoadLayout(ms);
			if (chkDaybook.IsChecked.GetValueOrDefault(false))
			{
				// The company title is copied onto every row first. Only rows whose dr_cr is
				// exactly the empty string are then left out; a null dr_cr is not equal to
				// string.Empty, so those rows stay.
				Vm.TransactionsColl.ForEach(s => { s.title = lstHeadInfo.FirstOrDefault().title; });
				xrpt.DataSource = Vm.TransactionsColl.Where(s => s.dr_cr != string.Empty).ToList();
			}
			else
			{
				(xrpt.Bands[ResourceTable.GetString(21957)] as DetailReportBand).DataSource = lstHeadInfo;
				(xrpt.Bands[ResourceTable.GetString(21978)] as DetailReportBand).DataSource = Vm.TransactionsColl;
			}

			DxPreview Preview = DxPreview.GetInstance();
			// The document is built before being handed to the preview, so the preview receives
			// generated pages.
			xrpt.CreateDocument();
			Preview.PreviewControl.DocumentSource = xrpt;
			Preview.IsPopupWindow = true;
			Preview.Show();
		}

		private void grdLedger_MouseDoubleClick(object sender, MouseButtonEventArgs e)
		{
			DoubleClickAction();
		}

		/// <summary>
		/// Opens the source document of the focused row, chosen by its department value: a voucher,
		/// purchase or sales screen. Rows that are not General_Ledger, or that belong to another
		/// company after a multi-branch extract, are ignored. Each target screen is filled in its
		/// LoadCompletedEvent handler, which runs only after that screen finishes loading. ex2 is
		/// the document number and invoice_date the date.
		/// </summary>
		void DoubleClickAction()
		{
			var row = grdledger.GetFocusedRow();
			if (row == null)
				return;
			if (grdledger.GetFocusedRow() as General_Ledger == null)
				return;

			General_Ledger SelectedItem = grdledger.GetFocusedRow() as General_Ledger;
			if (SelectedItem.company_id != Utility.Instance.LoginCompany)
				return;

			if (SelectedItem.department == ResourceTable.GetString(21540) || SelectedItem.department == ResourceTable.GetString(21546) || SelectedItem.department == ResourceTable.GetString(21544))
			{
				Voucher vchr = new Voucher();
				vchr.LoadCompletedEvent += () =>
				{
					UiHelper.BeginBusyCheck();
					if (SelectedItem.department == "Receipts")
						vchr.rbtnReceipt.IsChecked = true;
					if (SelectedItem.department == "Payment")
						vchr.rbtnPayment.IsChecked = true;
					if (SelectedItem.department == "Journal Voucher")
						vchr.rbtnJournal.IsChecked = true;
					// ex2 is parsed with Convert.ToInt64, so a non-numeric value throws inside the
					// load handler.
					vchr.txtNumber.EditValue = Convert.ToInt64(SelectedItem.ex2);
					// A missing invoice_date falls back to the current time on this path.
					vchr.Vm.loadVoucher(Convert.ToInt64(SelectedItem.ex2), SelectedItem.invoice_date.GetValueOrDefault(System.DateTime.Now), SelectedItem.department);
					if (SelectedItem.department == "Receipts")
					{
						vchr.RefreshDueScreen();
					}
					vchr.cmbHeadsBy.Focus();
				};
				this.NavigationService.Navigate(vchr);
			}

			if (SelectedItem.department == ResourceTable.GetString(21550) || SelectedItem.department == ResourceTable.GetString(21555))
			{
				Purchase purchase = new Purchase();
				purchase.LoadCompletedEvent += () =>
				{
					UiHelper.BeginBusyCheck();
					string vchPrefix = ResourceTable.GetString(21665);
					if (SelectedItem.department == "Purchase")
					{
						vchPrefix = ResourceTable.GetString(21665);
						purchase.rbtnPurchase.IsChecked = true;
					}
					if (SelectedItem.department == "Purchase Return")
					{
						vchPrefix = ResourceTable.GetString(21673);
						purchase.rbtnPurchaseReturn.IsChecked = true;
					}
					logger.Info(string.Format(ResourceTable.GetString(21679), SelectedItem.ex2, SelectedItem.invoice_date));
					// With no argument, GetValueOrDefault gives DateTime.MinValue for a missing
					// invoice_date, unlike the voucher path above.
					DateTime invoiceDate = SelectedItem.invoice_date.GetValueOrDefault();
					// For a row posted to the purchase head, the trader is found by searching a
					// voucher number built from the separator, the invoice year, ex2 and the
					// prefix, giving 0 when nothing matches. Other rows take the TranderColl entry
					// whose head_id equals the row's head.
					if (SelectedItem.head_id == Utility.Instance.PurchaseHeadId)
					{
						string vchFormat = InvPlusDbHelper.Instance.Separator + ResourceTable.GetString(21659) + InvPlusDbHelper.Instance.Separator + ResourceTable.GetString(21729);
						string vchNo = string.Format(vchFormat, invoiceDate.Date.Year, SelectedItem.ex2, vchPrefix);
						purchase.Vm.SelectedPurchaseHeader.trander_id = purchase.Vm.SearchInvoice(vchNo, 1).Select(s => s.TraderId).DefaultIfEmpty(0).FirstOrDefault();
					}
					else
					{
						purchase.Vm.SelectedPurchaseHeader.trander_id = purchase.Vm.TranderColl.Where(s => s.head_id == SelectedItem.head_id).FirstOrDefault().head_id;
					}
					purchase.Vm.SelectedPurchaseHeader.invoice_date = invoiceDate.Date;
					purchase.Vm.SelectedPurchaseHeader.ex1 = SelectedItem.ex2;
					purchase.Vm.SelectedPurchaseHeader.ex3 = vchPrefix;
					purchase.LoadPurchase();
					purchase.txtInvDate.DateTime = invoiceDate.Date;
					purchase.txtRefNo.Focus();
					purchase.Vm.PurchaseType = SelectedItem.ex4;
				};
				this.NavigationService.Navigate(purchase);
			}

			if (SelectedItem.department == ResourceTable.GetString(21552) || SelectedItem.department == ResourceTable.GetString(21558))
			{
				// Sales rows open in a modal dialog sized to this page rather than through
				// navigation; ShowDialog blocks until the dialog closes.
				var dlgSales = new InventoryPlus.Views.Sales.SalesDlg();
				SalesEntry sales = new SalesEntry();
				sales.LoadCompletedEvent += () =>
				{
					UiHelper.BeginBusyCheck();
					sales.btnOpenNewSalesWindow.Visibility = Visibility.Hidden;
					if (SelectedItem.department == "Sales")
					{
						// The sales type is set before FindSale so the lookup uses this row's
						// department.
						sales.Vm.SalesType = "Sales";
					}
					if (SelectedItem.department == "Sales Return")
					{
						sales.Vm.SalesType = "Sales Return";
					}
					sales.Vm.RefreshInfoCustomer(sales.Vm.PaymentType == "Cash", true);
					sales.Vm.FindSale(Convert.ToInt64(SelectedItem.ex2), SelectedItem.invoice_date.GetValueOrDefault(), SelectedItem.department);
				};
				sales.IsPopupWindow = true;
				dlgSales.Width = this.ActualWidth;
				dlgSales.Height = this.ActualHeight;
				dlgSales.Content = sales;
				dlgSales.ShowDialog();
			}
		}

		/// <summary>
		/// Picking a party checks the party filter and disables reconcile. For a party whose under
		/// value is 26, the method returns early and leaves the reconcile panel and grid visibility
		/// as they were. Any other party hides the panel and shows the grid.
		/// </summary>
		private void cmbParty_SelectedIndexChanged(object sender, RoutedEventArgs e)
		{
			chkFilterByParty.IsChecked = true;
			btnReconsile.IsEnabled = false;
			var party = cmbParty.EditValue as Heads;
			if (party == null || party.under == 26)
				return;
			pnlReconcile.Visibility = Visibility.Hidden;
			grdledger.Visibility = Visibility.Visible;
		}

		private void GeneralReport_KeyUp(object sender, KeyEventArgs e)
		{
			// Enter acts the same as double-clicking the focused row.
			if (e.Key == Key.Enter)
				DoubleClickAction();
		}

		private void btnPrintGrid_ItemClick(object sender, ItemClickEventArgs e)
		{
			UiHelper.PrintGrid(grdledger, Window.GetWindow(this));
		}

		/// <summary>
		/// With the party filter, one party's ledger comes straight from the reporting service;
		/// with no party selected it returns before binding, so the grid keeps its earlier rows.
		/// Otherwise the head list starts as all heads. It is then narrowed by the ledger
		/// selection, or replaced by the heads under the selected groups. If both boxes are
		/// checked, the group filter wins because it is applied last.
		/// </summary>
		private async Task Extract()
		{
			UiHelper.BeginBusyCheck();
			if (chkFilterByParty.IsChecked == true)
			{
				if (cmbParty.SelectedItem == null)
					return;
				var parties = new List<long>();
				parties.Add(Convert.ToInt64(cmbParty.SelectedItem));
				Vm.TransactionsColl = ReportingServiceClient.Instance.GetAllLedgersDetails(parties, txtFromDate.DateTime, txtToDate.DateTime, Vm.ShowOnlyBalance, Utility.Instance.LoginCompany);
			}
			else
			{
				var headColl = Vm.HeadsColl.Select(s => s.head_id).ToList();
				if (chkAllFilterByLedger.IsChecked == true)
				{
					if (cbHeads.SelectedItem != null)
					{
						var lstHeads = new List<long>();
						// The multi-select value is cast to List<object>, and only ids that also
						// exist in HeadsColl are kept.
						foreach (object itm in cbHeads.SelectedItem as List<object>)
						{
							lstHeads.Add(Convert.ToInt64(itm));
						}
						headColl = Vm.HeadsColl.Where(s => lstHeads.Contains(s.head_id)).Select(s => s.head_id).ToList();
					}
				}

				if (chkFilterByGroup.IsChecked == true)
				{
					if (cbGroups.SelectedItem != null)
					{
						var filterBygroupHeadIds = new List<long>();
						foreach (var itm in (cbGroups.SelectedItem as List<object>))
						{
							// Selecting groups 5 and 7 collects every head whose under value is 5
							// or 7.
							foreach (Heads head in Vm.HeadsColl.Where(s => s.under == Convert.ToInt64(itm)))
							{
								filterBygroupHeadIds.Add(head.head_id);
							}
						}
						headColl = filterBygroupHeadIds.ToList();
					}
				}

				// The dates are read on the UI thread before the worker starts, because WPF
				// controls cannot be read from the background thread.
				DateTime fromDate = txtFromDate.DateTime;
				var swatch = new Stopwatch();
				dxProgress.Visibility = Visibility.Visible;
				// cnt is a double so the percentage does not truncate: 30 reports against 120
				// heads gives 30 / 120 * 100 = 25, where integer division would give 0.
				double cnt = 0;
				// Progress<T> posts its callbacks to the synchronization context captured when it
				// is created, here the UI thread; only the view-model fetch path receives it.
				var progress = new Progress<string>(ShowProgress);
				progress.ProgressChanged += (senderProg, value) =>
				{
					cnt = cnt + 1;
					Dispatcher.Invoke(new Action(() =>
					{
						dxProgress.ToolTip = cnt.ToString() + ResourceTable.GetString(21709) + headColl.Count.ToString() + ResourceTable.GetString(21715) + value;
						dxProgress.Value = cnt / headColl.Count() * 100;
					}), new object[0]);
				};
				DateTime toDate = txtToDate.DateTime;
				var transactionsColl = new List<General_Ledger>();
				Action<IEnumerable<long>> action = new Action<IEnumerable<long>>((currentItem) =>
				{
					if (ReportingServiceClient.Instance.IsServiceAvailable == false)
					{
						var ledgerColl = Vm.GetAllLedgersDetails(currentItem, fromDate, toDate, Utility.Instance.LoginCompany, progress);
						// Parallel.ForEach runs the action concurrently and List<T> is not
						// thread-safe, so every AddRange is done under the lock.
						lock (transactionsColl)
							transactionsColl.AddRange(ledgerColl);
					}
					else
					{
						var ledgerColl = ReportingServiceClient.Instance.GetAllLedgersDetails(currentItem, fromDate, toDate, Vm.ShowOnlyBalance, Utility.Instance.LoginCompany);
						lock (transactionsColl)
							transactionsColl.AddRange(ledgerColl);
					}
				});
				swatch.Start();

				await Task.Run(() =>
				{
					// Each item that headColl.Batch(89) yields is passed to action as one fetch
					// call, and the await keeps the UI responsive while the batches run.
					Parallel.ForEach(headColl.Batch(89), action);
				});

				// Group names are filled in only when groups were loaded.
				if (Vm.GroupColl.Count() > 0)
				{
					transactionsColl.ForEach(SetGroupName);
				}
				Vm.TransactionsColl = transactionsColl;
				swatch.Stop();
				TimeSpan elapsed = swatch.Elapsed;
				string time;
				// TimeSpan.Minutes and Seconds are components, so 75 seconds gives Minutes 1 and
				// Seconds 15, and any whole hours are not shown.
				if (elapsed.Minutes > 0)
					time = string.Format(ResourceTable.GetString(21721), elapsed.Minutes, elapsed.Seconds);
				else
					time = string.Format(ResourceTable.GetString(21713), elapsed.Seconds);
				dxProgress.ToolTip = "ledger Reports Fetched in " + time;
			}

			BindLedger();
			// The progress bar stays visible for one second after binding before it is hidden.
			await Task.Delay(1000);
			dxProgress.Visibility = Visibility.Hidden;
		}

		private void ShowProgress(string data)
		{
			dxProgress.EditValue = data;
		}

		/// <summary>
		/// Writes the name of the group entry whose head_id matches the row into mailing_address; a
		/// null head_id is matched as 0, and no match gives the empty string.
		/// </summary>
		private void SetGroupName(General_Ledger s)
		{
			s.mailing_address = Vm.GroupColl.Where(grp => grp.head_id == s.head_id.GetValueOrDefault(0)).Select(sh => sh.head).DefaultIfEmpty("").FirstOrDefault();
		}

		private void chkAllZeroLedger_Checked(object sender, RoutedEventArgs e)
		{
			// Events raised before the page has loaded are ignored, so the other filter boxes are
			// not reset during initialization.
			if (this.IsLoaded == false)
			{ return; }
			SetFilterWithIsChecked(sender as CheckBox);
		}

		private void chkAllZeroLedger_Click(object sender, RoutedEventArgs e)
		{
			if (this.IsLoaded == false)
			{ return; }
			SetFilterWithIsChecked(sender as CheckBox);
		}

		/// <summary>
		/// The sender is identified by its CommandParameter rather than its control name, and the
		/// other three filter boxes are cleared. The all-branches box is hidden and cleared on
		/// every call. It is shown again only for the party filter when EnableMultipleBranch is on.
		/// </summary>
		private void SetFilterWithIsChecked(CheckBox chkbox)
		{
			chkIncludeAllBranchesTransactions.Visibility = System.Windows.Visibility.Hidden;
			chkIncludeAllBranchesTransactions.IsChecked = false;
			if (chkbox.CommandParameter.ToString() == "chkAllZeroLedger")
			{
				chkAllFilterByLedger.IsChecked = false;
				chkFilterByGroup.IsChecked = false;
				chkFilterByParty.IsChecked = false;
			}
			if (chkbox.CommandParameter.ToString() == "chkAllFilterByLedger")
			{
				chkAllLedger.IsChecked = false;
				chkFilterByGroup.IsChecked = false;
				chkFilterByParty.IsChecked = false;
			}
			if (chkbox.CommandParameter.ToString() == "chkFilterByGroup")
			{
				chkAllLedger.IsChecked = false;
				chkAllFilterByLedger.IsChecked = false;
				chkFilterByParty.IsChecked = false;
			}
			if (chkbox.CommandParameter.ToString() == "chkFilterByParty")
			{
				chkAllLedger.IsChecked = false;
				chkAllFilterByLedger.IsChecked = false;
				chkFilterByGroup.IsChecked = false;
				if (InventoryPlus.GeneralSettings.PropertySettings.Instance.EnableMultipleBranch == true)
				{
					chkIncludeAllBranchesTransactions.Visibility = System.Windows.Visibility.Visible;
				}
			}
		}
	}
}
