/*
 * A WPF page that builds a due-date bill balance report for sales or purchase ledgers over a date
 * range, shows it in one of two grids and prints it through a report template. On load it fills
 * the view model and sets the from date to the first of the working month. Extract picks ledger
 * heads by the sales or purchase radio buttons and asks the reporting service for bill balances,
 * either for all those heads or for the one chosen party. It can also drop non-positive balances,
 * then binds the list to the grid that matches the detailed-view checkbox and reloads the template
 * choices. btnPrint is enabled by SetGridData only when the extract returned rows, and printing
 * reads that grid's ItemsSource, so it prints the last extract. Double-click or Enter on a
 * matching grdChild row opens the Voucher page for that entry.
 */
using System;
using System.Linq;
using System.Windows;
using System.Windows.Controls;
using DevExpress.Xpf.Bars;
using DevExpress.Xpf.Core;
using InventoryPlus.Library;
using InventoryPlus.ViewModel;
using NLog;
using DevExpress.Xpf.Editors;
using DevExpress.Xpf.Grid;
using System.Data;
using System.IO;
using System.Reflection;
using DevExpress.DataAccess.Native.Excel;
using System.Collections.Generic;
using System.Windows.Input;
using System.Windows.Documents;
using System.Windows.Navigation;
using DevExpress.Xpf.Charts;
using DevExpress.Xpf.LayoutControl;
using DevExpress.Xpf.Printing;
using System.Globalization;
using System.Windows.Markup;
using Business.Data;

namespace InventoryPlus.Views.Reports
{
	public partial class DueDateReport: Page
	{
		static NLog.Logger logger = LogManager.GetCurrentClassLogger();
		/// <summary>
		/// View model from the factory; its HeadsColl and BillWise_PaymentColl are the shared state
		/// read and replaced by the loading, extract, grid and print code.
		/// </summary>
		private GeneralLedgerViewModel vm;
		public GeneralLedgerViewModel Vm
		{
			get { return vm; }
			private set { vm = value; }
		}

		public DueDateReport()
		{
			this.InitializeComponent();
			this.Vm = ViewModelFactory.GetGeneralLedgerViewModel();
			this.DataContext = Vm;
			// Loading is deferred to the Loaded event, so it runs once the named controls from
			// InitializeComponent exist.
			this.Loaded+=PersonIncharge_Loaded;
		}
		void PersonIncharge_Loaded(object sender,RoutedEventArgs e)
		{
			// LoadContent runs before HeadsColl is filtered for the party combo below.
			Vm.LoadContent();
			// A working date on the 17th of a month gives the 1st of that same month as the from
			// date.
			txtFromDate.EditValue=new DateTime(Sessions.Current.WorkingDate.Year,Sessions.Current.WorkingDate.Month,1);
			// WPF bindings format with en-US unless Language is set, so this makes dates and
			// numbers follow the current culture.
			this.Language=XmlLanguage.GetLanguage(CultureInfo.CurrentCulture.IetfLanguageTag);
			// An empty list lets grdTransaction bind to something before the first extract.
			Vm.BillWise_PaymentColl=new List<Invoice_BillWise_payment>();
			try
			{
				// Any exception while filtering is swallowed, and the combo then keeps its
				// previous source.
				cmbParty.ItemsSource=Vm.HeadsColl.Where(s=>s.Head_type_Sub_ID==Sessions.Current.SundryDebtorId);
			}
			catch(Exception)
			{
			}
			grdTransaction.ItemsSource=Vm.BillWise_PaymentColl;
			SetCombo();
		}
		/// <summary>
		/// Loads the template choices for the detailed or summary menu; the chooser grid is shown
		/// only when there is more than one choice, and btnPrint_Click reads its selection only
		/// while it is visible.
		/// </summary>
		void SetCombo()
		{
			List<ChoiceList> _lstPersonIncharge = new List<ChoiceList>();
			if(chkDetailedView.IsChecked==true)
				_lstPersonIncharge = Utility.Instance.GetChoiceListByType((int)ScreenMenues.DueDateReportDetailed);
			else
				_lstPersonIncharge = Utility.Instance.GetChoiceListByType((int)ScreenMenues.DueDateReport);
			grdCustomReports.Visibility=System.Windows.Visibility.Hidden;
			grdCustomReports.ItemsSource=_lstPersonIncharge;
			if(_lstPersonIncharge.Count()>1)
			{
				grdCustomReports.Visibility=System.Windows.Visibility.Visible;
			}
		}

		private void Extract()
		{
			UiHelper.BeginBusyCheck();
			string employee="";
			// The filter text is built only for the pending-balance option; otherwise it stays
			// empty.
			if(rbtnShowOnlyPendingBalanceBills.IsChecked==true)
			{
				employee=string.Concat(ResourceTable.GetString(22466),InvPlusDbHelper.Instance.UserName,ResourceTable.GetString(22468));
			}
			// Stays "s" with an empty head list when neither radio button is checked.
			string voucherType="s";
			List<Heads> result=new List<Heads>();
			if(rbtnPurchase.IsChecked==true)
			{
				voucherType="p";
				result=Vm.HeadsColl.Where(s => s.Head_type_Sub_ID==Sessions.Current.SundryCreditorId).ToList();
			}
			if(rbtnSales.IsChecked==true)
			{
				voucherType="s";
				result=Vm.HeadsColl.Where(s => s.Head_type_Sub_ID==Sessions.Current.SundryDebtorId).ToList();
			}
			if(chkAllLedger.IsChecked==true)
			{
				Vm.BillWise_PaymentColl=ReportingServiceClient.Instance.GetAllDueBillBalance(rbtnSales.IsChecked==true,txtFromDate.DateTime,txtToDate.DateTime,result.Select(s=>s.Id).ToList(),voucherType,employee);
			}
			// Runs after the all-ledger query, so when both boxes are checked this party result
			// replaces it; with no party selected the method returns here and the grids keep their
			// earlier data.
			if(chkFilterByParty.IsChecked==true)
			{
				if(cmbParty.SelectedItem==null) return;
				List<long> lstHeader = new List<long>();
				lstHeader.Add(Convert.ToInt64(cmbParty.EditValue));
				// The id is kept only if it exists in HeadsColl, so an unknown id sends an empty
				// list.
				Vm.BillWise_PaymentColl=ReportingServiceClient.Instance.GetAllDueBillBalance(rbtnSales.IsChecked==true,txtFromDate.DateTime,txtToDate.DateTime,Vm.HeadsColl.Where(s=>lstHeader.Contains(s.Id)).Select(s => s.Id).ToList(),voucherType,employee);
			}
			if(chkAllZeroLedger.IsChecked!=true)
			{
				// Only positive balances survive: bills of 120, 0 and -5 leave just the 120 row.
				Vm.BillWise_PaymentColl=Vm.BillWise_PaymentColl.Where(s=>s.BalanceAmount>0).ToList();
			}
			SetGridData();
			SetCombo();
		}

		/// <summary>
		/// Hides both grids, then shows and binds only the one matching chkDetailedView, loads its
		/// saved column layout, and enables printing only when rows exist.
		/// </summary>
		private void SetGridData()
		{
			grdDetailedTransaction.Visibility=System.Windows.Visibility.Hidden;
			grdTransaction.Visibility=System.Windows.Visibility.Hidden;
			if(chkDetailedView.IsChecked==true)
			{
				grdDetailedTransaction.Visibility=System.Windows.Visibility.Visible;
				grdDetailedTransaction.ItemsSource=Vm.BillWise_PaymentColl;
				Utility.GridHelper.SetColumns(grdDetailedTransaction,grdDetailedTransaction.GetGridSetting(ResourceTable.GetString(22057)),false);
			}
			else
			{
				grdTransaction.Visibility=System.Windows.Visibility.Visible;
				grdTransaction.ItemsSource=Vm.BillWise_PaymentColl;
				Utility.GridHelper.SetColumns(grdTransaction,grdTransaction.GetGridSetting(ResourceTable.GetString(22057)),false);
			}
			if(Vm.BillWise_PaymentColl.Count()>0)
			{
				btnPrint.IsEnabled=true;
			}
			else
			{
				btnPrint.IsEnabled=false;
			}
			ShowDetailView();
		}

		void Extract(object sender,RoutedEventArgs e)
		{
			Extract();
		}

		/// <summary>
		/// One handler serves several checkboxes and tells them apart by Content; the IsLoaded
		/// guard skips events raised while the XAML sets initial states. "PopupBubble" clears the
		/// party filter, "Menu" clears both boxes, and "Layout" clears chkAllLedger.
		/// </summary>
		void chkAllLedger_Checked(object sender,RoutedEventArgs e)
		{
			if(!IsLoaded) return;
			CheckBox cb = sender as CheckBox;
			if(cb.Content.ToString()=="PopupBubble")
			{
				chkFilterByParty.IsChecked=false;
			}
			if(cb.Content.ToString()=="Menu")
			{
				chkAllLedger.IsChecked=false;
				chkFilterByParty.IsChecked=false;
			}
			if(cb.Content.ToString()=="Layout")
			{
				chkAllLedger.IsChecked=false;
			}
		}

		void cmbParty_SelectedIndexChanged(object sender,RoutedEventArgs e)
		{
			// Picking a party turns the party filter on.
			chkFilterByParty.IsChecked=true;
		}

		private void grdChild_MouseDoubleClick(object sender,MouseButtonEventArgs e)
		{
			HandleDoubleClick();
		}
		private void grdChild_KeyDown(object sender,KeyEventArgs e)
		{
			if(e.Key==Key.Enter)
				HandleDoubleClick();
		}
		/// <summary>
		/// Only Ledger rows whose VoucherType matches one of two resource strings open a Voucher
		/// page. Its setup runs in the Loaded delegate so the page's controls and view model exist:
		/// it sets the radio mode, number, loads the voucher, refreshes the due screen for one type
		/// and focuses the heads combo.
		/// </summary>
		private void HandleDoubleClick()
		{
			Ledger SelectedItem=null;
			SelectedItem=grdChild.SelectedItem as Ledger;
			if(SelectedItem!=null)
			{
				if(SelectedItem.VoucherType==ResourceTable.GetString(22037)
						||SelectedItem.VoucherType==ResourceTable.GetString(22043))
				{
					Voucher voucher=new Voucher();
					voucher.Loaded+=delegate {
						if(SelectedItem.VoucherType==ResourceTable.GetString(22210))
						{
							voucher.rbtnReceipt.IsChecked=true;
						}
						if(SelectedItem.VoucherType==ResourceTable.GetString(22208))
						{
							voucher.rbtnPayment.IsChecked=true;
						}
						voucher.txtNumber.EditValue=Convert.ToInt64(SelectedItem.Id);
						voucher.Vm.loadVoucher(Convert.ToInt64(SelectedItem.Id),SelectedItem.TransDate??DateTime.Now,SelectedItem.VoucherType);
						if(SelectedItem.VoucherType==ResourceTable.GetString(22210))
						{
							voucher.RefreshDueScreen();
						}
						voucher.cmbHeadsBy.Focus();
					};
					this.NavigationService.Navigate(voucher);
				}
			}
		}

		private void ItemClick(object sender,ItemClickEventArgs e)
		{
			HandleDoubleClick();
		}


		/// <summary>
		/// Repeats the grid choice and binding, but takes the column layout keyed by the table
		/// name; since it runs after SetGridData, this is the layout that ends up applied.
		/// </summary>
		private void ShowDetailView()
		{
			grdDetailedTransaction.Visibility=System.Windows.Visibility.Hidden;
			grdTransaction.Visibility=System.Windows.Visibility.Hidden;
			if(chkDetailedView.IsChecked==true)
			{
				grdDetailedTransaction.Visibility=System.Windows.Visibility.Visible;
				grdDetailedTransaction.ItemsSource=Vm.BillWise_PaymentColl;
				Utility.GridHelper.SetColumns(grdDetailedTransaction,grdDetailedTransaction.GetGridSetting(MetaData.table_Invoice_BillWise_Payment.Name),false);
			}
			else
			{
				grdTransaction.Visibility=System.Windows.Visibility.Visible;
				grdTransaction.ItemsSource=Vm.BillWise_PaymentColl;
				Utility.GridHelper.SetColumns(grdTransaction,grdTransaction.GetGridSetting(MetaData.table_Invoice_BillWise_Payment.Name),false);
			}
		}

		/// <summary>
		/// One handler for both radio buttons, told apart by control Name; it repoints the party
		/// list to creditor or debtor heads without clearing the chosen party.
		/// </summary>
		private void rbtnPurchase_Checked(object sender,RoutedEventArgs e)
		{
			RadioButton rb=sender as RadioButton;
			if(rb==null)
				return;
			if(rb.Name=="rbtnPurchase")
			{
				if(rbtnPurchase.IsChecked==true)
				{
					cmbParty.ItemsSource=Vm.HeadsColl.Where(s => s.Head_type_Sub_ID==Sessions.Current.SundryCreditorId);
				}
			}
			if(rb.Name.Equals("rbtnSales"))
			{

				if(rbtnSales.IsChecked==true)
				{
					cmbParty.ItemsSource=Vm.HeadsColl.Where(s => s.Head_type_Sub_ID==Sessions.Current.SundryDebtorId);
				}
			}
		}

		/// <summary>
		/// Menu items are matched by Content against resource strings. Export file names join a
		/// prefix, the from date, a separator and the to date, in the current culture's short date
		/// format.
		/// </summary>
		private void GridMenuItem_ItemClick(object sender, ItemClickEventArgs e)
		{
			BarButtonItem item=sender as BarButtonItem;
			if(item==null)
				return;
			if(item.Content.ToString()==ResourceTable.GetString(22128))
			{
				UiHelper.PrintGrid(grdTransaction,Window.GetWindow(this));
			}
			if(item.Content.ToString()==ResourceTable.GetString(22081))
			{
				UiHelper.PrintGrid(grdDetailedTransaction,Window.GetWindow(this));
			}
			if(item.Content.ToString()==ResourceTable.GetString(22106))
			{
				UiHelper.ExportGridToFile(grdTransaction,string.Concat(ResourceTable.GetString(22189),txtFromDate.DateTime.ToShortDateString(),ResourceTable.GetString(22150),txtToDate.DateTime.ToShortDateString()));
			}
			if(item.Content.ToString()==ResourceTable.GetString(22081))
			{
				UiHelper.ExportGridToFile(grdDetailedTransaction,string.Concat(ResourceTable.GetString(22189),txtFromDate.DateTime.ToShortDateString(),ResourceTable.GetString(22150),txtToDate.DateTime.ToShortDateString()));
			}
		}

		private void btnPrint_Click(object sender,RoutedEventArgs e)
		{
			UiHelper.BeginBusyCheck();
			Business.Data.company_Info companyInfo=Utility.Instance.GetCompanyInfo();
			DevExpress.XtraReports.UI.XtraReport report=Utility.Instance.CreatePrintableReport();
			companyInfo.PrintDate=DateTime.Now;
			// The template id falls back to the summary menu, switches to the detailed menu, and
			// is overridden by a custom choice only when the chooser grid is visible and has a
			// selection.
			int menu = (int)ScreenMenues.DueDateReport;
			if(chkDetailedView.IsChecked==true)
			{
				menu = (int)ScreenMenues.DueDateReportDetailed;
			}
			if (grdCustomReports.Visibility == System.Windows.Visibility.Visible && grdCustomReports.SelectedItem != null)
			{
				menu = ((ChoiceList)grdCustomReports.SelectedItem).Id;
			}

			Stream templateStream=Utility.Instance.GetReportStream(menu);
			report.LoadLayout(templateStream);
			if(chkDetailedView.IsChecked==true)
			{
				report.DataSource=grdDetailedTransaction.ItemsSource;
			}
			else
			{
				report.DataSource=grdTransaction.ItemsSource;
			}
			PopulateSignatureImages(report, companyInfo);
			DxPreview viewerControl=DxPreview.GetInstance();
			// The document is built before it is given to the preview control.
			report.CreateDocument();
			viewerControl.PreviewControl.DocumentSource=report;
			viewerControl.ShowInTaskBar=true;
			viewerControl.Show();
		}

		/// <summary>
		/// Copies each public company_Info property into the report parameter of the same name,
		/// skipping properties the template has no parameter for; this is how PrintDate, set in
		/// btnPrint_Click, reaches the report.
		/// </summary>
		void PopulateSignatureImages(DevExpress.XtraReports.UI.XtraReport report, Business.Data.company_Info companyInfo)
		{
			PropertyInfo[] p=typeof(Business.Data.company_Info).GetProperties();
			for(int i=0;i<p.Length;i++)
			{
				PropertyInfo item=p[i];
				DevExpress.XtraReports.Parameters.Parameter _param=report.Parameters[item.Name];
				if(_param!=null)
				{
					_param.Value=item.GetValue(companyInfo);
				}
			}
		}
	}
}
