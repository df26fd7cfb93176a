/*
 * Prints the current sale's bill and resets the view model for a new sale. PrintBill builds the
 * report layout on first use. When a setting allows, it binds bill details and either shows a
 * preview or prints to the default printer, adding watermarked extra copies. It then starts
 * background threads that share one InvoicePrintState. ResetNewSaleAsync replaces the header and
 * line collections, reloads items and company defaults, picks a first customer, recomputes totals,
 * raises change notifications, and passes two plugin members back into this view model through
 * cached dynamic call sites.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Runtime.CompilerServices;
using System.Threading;
using System.Threading.Tasks;
using Business.Data;
using DevExpress.Mvvm;
using InventoryPlus.GeneralSettings;
using InventoryPlus.Library;
using InventoryPlus.Service;
using InventoryPlus.Views;
using Microsoft.CSharp.RuntimeBinder;

namespace InventoryPlus.ViewModel
{
	public partial class SalesViewModel : BindableBase, IDisposable
	{
		/// <summary>
		/// Being async void, callers cannot await it or see its errors, so every failure is caught
		/// and logged inside.
		/// </summary>
		private async void PrintBill()
		{
			// One state object is shared by the print handler and all three threads started below,
			// so bill details and the paper type reach them through it.
			InvoicePrintState state = new InvoicePrintState();
			state.Owner = this;
			logger.Debug(ResourceTable.GetString(90425));
			try
			{
				state.billdetails = null;
				if (BillReport == null)
				{
					// The layout is built only while BillReport is null, so later bills reuse the
					// same report object.
					await BuildReportLayoutAsyc(false);
				}
				// When this setting is null or false, no data is bound and nothing is previewed,
				// printed or notified. The plugin and paper-type threads still start.
				if (dfp.advs(DefaultSettings).HasValue && dfp.advs(DefaultSettings).Value)
				{
					state.billdetails = getBillDetails();
					BillReport.DataSource = state.billdetails;
					if (ejf.agcy(DefaultSettings).HasValue && ejf.agcy(DefaultSettings).Value)
					{
						DxPreview instance = DxPreview.GetInstance();
						BillReport.CreateDocument();
						PreviewBinder.zju(instance.PreviewControl, BillReport);
						PreviewShower.zjy(instance, true);
						instance.Owner = ParentWnd;
						instance.Show();
					}
					else
					{
						BillReport.ShowPrintMarginsWarning = false;
						BillReport.CreateDocument();
						BillReport.Print(Utility.Instance.GetDefaultPrinter(SessionState.Current.Settings?.PrinterName));
						// Worked case: a value of 3 prints once here, then loops copy 1 with
						// WaterMark2ndCopy and copy 2 with WaterMark3ndCopy. Any fourth or later
						// copy uses WaterMarkOriginal.
						if (hga.alvu(SessionState.Current.Settings) > 1)
						{
							for (int copy = 1; copy <= hga.alvu(SessionState.Current.Settings) - 1; copy++)
							{
								if (copy == 1)
								{
									hhu.alzi(hlb.amfw(state.billdetails.FirstOrDefault()), PropertySettings.Instance.WaterMark2ndCopy);
								}
								else if (copy == 2)
								{
									hhu.alzi(hlb.amfw(state.billdetails.FirstOrDefault()), PropertySettings.Instance.WaterMark3ndCopy);
								}
								else
								{
									hhu.alzi(hlb.amfw(state.billdetails.FirstOrDefault()), PropertySettings.Instance.WaterMarkOriginal);
								}
								// The report is rebound and regenerated each pass so the watermark
								// set just before takes effect on that copy.
								BillReport.DataSource = state.billdetails;
								BillReport.CreateDocument();
								BillReport.ShowPrintMarginsWarning = false;
								// The handler delegate is created on the first pass and stored in
								// state, so later passes reuse that same instance.
								BillReport.PrintingSystem.StartPrint += state.PrintHandler ?? (state.PrintHandler = state.PrintWithWatermark);
								BillReport.Print(Utility.Instance.GetDefaultPrinter(SessionState.Current.Settings?.PrinterName));
							}
						}
					}
					// Each worker runs on its own single-threaded-apartment thread, as components
					// needing STA require, so printing returns without waiting for it.
					Thread notificationThread = new Thread(state.SendBillNotifications);
					notificationThread.SetApartmentState(ApartmentState.STA);
					notificationThread.Start();
				}
				Thread pluginThread = new Thread(state.ApplyVisualPlugin);
				pluginThread.SetApartmentState(ApartmentState.STA);
				pluginThread.Start();
				// PaperType is cleared before its thread starts so the worker reads the empty
				// value.
				state.PaperType = "";
				Thread paperTypeThread = new Thread(state.PrintByPaperType);
				paperTypeThread.SetApartmentState(ApartmentState.STA);
				paperTypeThread.Start();
			}
			catch (Exception ex)
			{
				// Errors are logged and swallowed, so the closing debug line always runs.
				logger.Error(ex, ex?.ToString() ?? "");
			}
			logger.Debug(ResourceTable.GetString(90369));
		}

		private async Task ResetNewSaleAsync()
		{
			logger.Debug(ResourceTable.GetString(90383));
			IsEdit = false;
			selectedLocation = SessionState.Current.LocationId;
			Sales_header header = new Sales_header();
			header.Date_ = Utility.Instance.LoginDate;
			// This zero is a placeholder; the payment type is overwritten from company defaults
			// further down.
			header.Payment_type = 0;
			header.Type1 = SalesType;
			header.Amount = 0m;
			header.CounterId = SessionState.Current.CompanyId;
			decimal? cashAmount = hma.amhu(SessionState.Current);
			hmb.amhw(header, cashAmount.GetValueOrDefault(decimal.Zero));
			header.Price_Id = DefaultPriceId;
			SelectedSalesHeader = header;
			SalesInvoice = new System.Collections.ObjectModel.ObservableCollection<Sales_Ledger>();
			// The new collection is passed on right away so its handlers attach before any lines
			// are added.
			hlu.amhi(SalesInvoice);
			DeletedItemsInAmend = new List<Sales_Ledger>();
			hag.alki(SelectedSalesHeader, GetBrokerageId());
			await ServiceFactory.Inventory.LoadAllItemsAsync(false, default(CancellationToken));

			// The lookup key is a resource string followed by the company id, and only the first
			// match is used.
			defaults companyDefaults = RepositoryServiceRouter.Instance.Getdefaults(ResourceTable.GetString(90396) + SessionState.Current.CompanyId.ToString()).FirstOrDefault();
			DefaultSettings.InvoiceTemplateId = companyDefaults.InvoiceTemplateId;
			DefaultSettings.SalesLedgerId = companyDefaults.SalesLedgerId;
			// Sales whose type matches this resource string take the invoice template id as
			// payment type; all others take the sales ledger id.
			if (SalesType == ResourceTable.GetString(90398))
			{
				SelectedSalesHeader.Payment_type = DefaultSettings.InvoiceTemplateId;
			}
			else
			{
				SelectedSalesHeader.Payment_type = DefaultSettings.SalesLedgerId;
			}
			OldSelectedSalesHeader = new Sales_header();
			Counter_cash_received = 0m;
			Counter_cash_returned = 0m;
			PaymentTypeDescriptions = "";
			// Customer loading failures are ignored so the reset still finishes; with no
			// customers, SelectedCustomer keeps its previous value.
			try
			{
				if (ServiceFactory.Accounting.GetCustomers(false).Count() == 0)
				{
					RefreshInfoCustomer(true, false);
				}
				if (ViewModelFactory.GetCustomerMasterViewModel().CustomerColl.Count > 0)
				{
					SelectedCustomer = ViewModelFactory.GetCustomerMasterViewModel().CustomerColl[0];
				}
			}
			catch
			{
			}
			CalcualteTotalAmount();

			// Notifications are raised only after every field is reset, so bound views read the
			// new sale's values.
			RaisePropertyChangedByName(ResourceTable.GetString(90622));
			RaisePropertyChangedByName(ResourceTable.GetString(90542));
			RaisePropertyChangedByName(ResourceTable.GetString(90506));
			RaisePropertyChangedByName(ResourceTable.GetString(90531));
			RaisePropertyChangedByName(ResourceTable.GetString(90149));
			RaisePropertyChangedByName(ResourceTable.GetString(90573));
			RaisePropertyChangedByName(ResourceTable.GetString(90526));
			RaisePropertyChangedByName(ResourceTable.GetString(90603));
			RaisePropertyChangedByName(ResourceTable.GetString(90164));
			try
			{
				if (visualPlugin != null)
				{
					// Each call site is created once and kept in a static field, so later resets
					// reuse the bound call.
					if (DynamicCallSites.AssignOwnerSite == null)
					{
						DynamicCallSites.AssignOwnerSite = CallSite<Action<CallSite, SalesViewModel, object, object>>.Create(Microsoft.CSharp.RuntimeBinder.Binder.InvokeMember(CSharpBinderFlags.InvokeSimpleName | CSharpBinderFlags.ResultDiscarded, ResourceTable.GetString(90117), null, typeof(SalesViewModel), new CSharpArgumentInfo[]
						{
							CSharpArgumentInfo.Create(CSharpArgumentInfoFlags.UseCompileTimeType, null),
							CSharpArgumentInfo.Create(CSharpArgumentInfoFlags.None, null),
							CSharpArgumentInfo.Create(CSharpArgumentInfoFlags.None, null)
						}));
					}
					Action<CallSite, SalesViewModel, object, object> assignTarget = DynamicCallSites.AssignOwnerSite.Target;
					CallSite<Action<CallSite, SalesViewModel, object, object>> assignSite = DynamicCallSites.AssignOwnerSite;
					if (DynamicCallSites.ObjectReadSite == null)
					{
						DynamicCallSites.ObjectReadSite = CallSite<Func<CallSite, object, object>>.Create(Microsoft.CSharp.RuntimeBinder.Binder.GetMember(CSharpBinderFlags.None, ResourceTable.GetString(90130), typeof(SalesViewModel), new CSharpArgumentInfo[]
						{
							CSharpArgumentInfo.Create(CSharpArgumentInfoFlags.None, null)
						}));
					}
					object firstValue = DynamicCallSites.ObjectReadSite.Target(DynamicCallSites.ObjectReadSite, (object)visualPlugin);
					if (DynamicCallSites.ObjectWriteSite == null)
					{
						DynamicCallSites.ObjectWriteSite = CallSite<Func<CallSite, object, object>>.Create(Microsoft.CSharp.RuntimeBinder.Binder.GetMember(CSharpBinderFlags.None, ResourceTable.GetString(90219), typeof(SalesViewModel), new CSharpArgumentInfo[]
						{
							CSharpArgumentInfo.Create(CSharpArgumentInfoFlags.None, null)
						}));
					}
					// Two members read by name from the plugin are passed together to a method
					// invoked by name on this view model; any binding error is swallowed below.
					assignTarget(assignSite, this, firstValue, DynamicCallSites.ObjectWriteSite.Target(DynamicCallSites.ObjectWriteSite, (object)visualPlugin));
				}
			}
			catch
			{
			}
			logger.Debug(ResourceTable.GetString(90225));
		}
	}
}
