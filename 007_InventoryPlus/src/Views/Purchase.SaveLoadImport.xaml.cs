/*
 * Handles saving, loading, file-drop import and clearing for a purchase entry page, leaving the
 * data work to Vm. On load the page sets its defaults, re-wires its handlers, queues grid setup on
 * the dispatcher, restores any saved grid layout and refreshes Vm. Save and import are each gated
 * by an access right. An import either runs directly with the single file template or opens a
 * dialog, then copies header fields from the first imported row and recalculates amounts.
 */
using System;
using System.IO;
using System.Linq;
using System.Windows;
using System.Windows.Controls;
using System.Windows.Threading;
using Business.Data;
using Common.Utilities;
using DevExpress.Data;
using InventoryPlus.GeneralSettings;
using InventoryPlus.Library;
using Constants = Business.Data.Constants;
using MessageBox = System.Windows.MessageBox;

namespace InventoryPlus.Views
{
	/// <summary>
	/// Interaction logic for Purchase.xaml
	/// </summary>
	public partial class Purchase : Page
	{
		public async void btnSave_Click(object sender, RoutedEventArgs e)
		{
			// With no invoice rows the method returns before the access check, so an empty grid
			// shows no prompt.
			if (Vm.PurchaseInvoice == null || Vm.PurchaseInvoice.Count() == 0) return;
			// Saving needs the Add right, while the drop import below needs AddNewEdit.
			if (!AccessControlService.Instance.IsGranted(Constants.AccessRights.Add))
			{
				MessageBox.Show(Properties.Resources.Common_NoAccessRights, Properties.Resources.Common_Title, MessageBoxButton.OK, MessageBoxImage.Stop);
				return;
			}
			if (MessageBox.Show(string.Format(Properties.Resources.String_Want_To_Save__, Properties.Resources.String_Purchase, txtInvNo.Text), Properties.Resources.String_InventoryPlus, MessageBoxButton.OKCancel, MessageBoxImage.Error) == MessageBoxResult.Cancel) return;

			UiHelper.BeginBusyCheck();
			await Vm.Save(Operations.OperationSave.AddNew);
			PrepareNextEntry();
		}

		public async void Page_Loaded(object sender, RoutedEventArgs e)
		{
			txtInvDate.DateTime = Utility.Instance.LoginDate;
			Vm.PurchaseType = Properties.Resources.String_Purchase;
			Vm.Tax_On_Free_Qty = PropertySettings.Instance.EnableTaxOnFreeQty;
			// Detaching before attaching stops the handlers from being attached twice when the
			// page loads again.
			DetachEventHandlers();
			AttachEventHandlers();
			// This sets the edit value to the login date set above, so the invoice date stays the
			// login date.
			txtInvDate.EditValue = (DateTime?)Utility.Instance.LoginDate;
			if (grdPurchase.TotalSummary != null)
			{
				// The quantity sum is added only when the grid has no summary, so later loads
				// don't add a duplicate.
				if (grdPurchase.TotalSummary.Count == 0)
					grdPurchase.TotalSummary.Add(SummaryItemType.Sum, Properties.Resources.String_Qty).DisplayFormat = Properties.Resources.String_Total + " {0}";
			}

			// Each step is queued at Loaded priority and awaited in turn, so columns are updated
			// before captions, control settings and layout options are applied.
			await Dispatcher.BeginInvoke(new Action(UpdateGridColumns), DispatcherPriority.Loaded).Task;
			await Dispatcher.BeginInvoke(new Action(ApplyGridCaptions), DispatcherPriority.Loaded).Task;
			await Dispatcher.BeginInvoke(new Action(ApplyControlSettings), DispatcherPriority.Loaded).Task;
			await Dispatcher.BeginInvoke(new Action(ApplyLayoutOptions), DispatcherPriority.Loaded).Task;
			if(Vm.GridLayout is not null)
			{
				if(Vm.GridLayout.PurchaseLayout is not null)
				{
					// A stored layout that fails to restore is ignored, and the grid keeps the
					// setup applied above.
					try
					{
						grdPurchase.RestoreLayoutFromStream(new MemoryStream(Vm.GridLayout.PurchaseLayout));
					}
					catch
					{
						// ignored
					}
				}
			}

			Vm.Refresh();
			cmbTrader.SelectedIndex = 0;
			cmbTrader.Focus();
			loadCompleted?.Invoke();
		}

		private async void btnImport_Drop(object sender, DragEventArgs e)
		{
			if (!AccessControlService.Instance.IsGranted(Constants.AccessRights.AddNewEdit))
			{
				MessageBox.Show(Properties.Resources.Common_NoAccessRights, Properties.Resources.Common_Title, MessageBoxButton.OK, MessageBoxImage.Stop);
				return;
			}
			if (e.Data.GetDataPresent(DataFormats.FileDrop))
			{
				// Only the first dropped file is used.
				var filePath = ((string[])e.Data.GetData(DataFormats.FileDrop))[0];
				if (filePath != null)
				{
					// With exactly one template, the import runs with that template's id, or 0 if
					// the template is null. A null or larger collection opens the import dialog
					// with the file name filled in.
					if (Vm.FileTemplateColl?.Count == 1)
					{
						Vm.PurchaseInvoice = Vm.ImportPurchase(filePath, Vm.FileTemplateColl.FirstOrDefault()?.FileTemplateId ?? 0).Result.ToObservableCollection<Purchase_invoice>();
					}
					else
					{
						var dlg = new PurchaseImport();
						dlg.txtFileName.Text = filePath;
						ViewNav.OpenDialog(dlg);
					}
					// Total receivable, remark and invoice date are copied to the header only when
					// the first row has a value for them. Every row's amount and then the totals
					// are recalculated before Save is enabled.
					if (Vm.PurchaseInvoice != null && Vm.PurchaseInvoice.Count() > 0)
					{
						RefreshButtonStates();
						if (Vm.PurchaseInvoice[0].Total_receivable > 0)
						{
							Vm.SelectedPurchaseHeader.Total_receivable = Vm.PurchaseInvoice[0].Total_receivable;
						}
						if (!string.IsNullOrWhiteSpace(Vm.PurchaseInvoice[0].Remark))
						{
							Vm.SelectedPurchaseHeader.Remark = Vm.PurchaseInvoice[0].Remark;
						}
						if (Vm.PurchaseInvoice[0].Invoice_date != null)
						{
							Vm.SelectedPurchaseHeader.Invoice_date = Vm.PurchaseInvoice[0].Invoice_date ?? DateTime.Now.Date;
						}
						foreach (var itm in Vm.PurchaseInvoice)
						{
							Vm.CalculateItemAmount(itm);
						}
						Vm.CalculateTotalAmount();
						Vm.IsNew = false;
						btnSave.IsEnabled = true;
						btnSave.Focus();
					}
				}
			}
		}

		private async void btnNew_Click(object sender, RoutedEventArgs e)
		{
			if (MessageBox.Show(Properties.Resources.MsgBox_ClearScreen, Properties.Resources.String_InventoryPlus, MessageBoxButton.OKCancel, MessageBoxImage.Question) == MessageBoxResult.Cancel) return;

			await Utility.Instance.PreloadAsync();
			Vm.OnInitialise();
			Vm.ClearScreen();
			ApplyControlSettings();
			PrepareNextEntry();
			// A null collection fails the count check at the drop handler, so the next drop opens
			// the import dialog.
			Vm.FileTemplateColl = null;
		}
	}
}
