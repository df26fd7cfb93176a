/*
 * Reopens a saved sale for editing by reading its header, lines and payments by bill number, bill
 * date, voucher type and the current user's tenant. It then rebuilds the view model's customer,
 * payment and line state from them. Order matters: the header is read first and a DeepClone of it
 * is kept in OldSelectedSalesHeader, and the later queries also filter on that header's Id.
 * Payment rows are padded for unused modes before the payment type and account are chosen. Each
 * line then gets its item, rate and units, totals are recalculated, service schedules are
 * attached, and messages announce the load.
 */
using DevExpress.Mvvm;
using InventoryPlus.Service;
using InventoryPlus.View;
using Business.Data;
using Common;
using Common.Utilities;
using DevExpress.Mvvm.UI;
using DevExpress.Xpf.Core;
using DevExpress.Xpf.Grid;
using DevExpress.Xpf.LayoutControl;
using InventoryPlus.Reports;
using InventoryPlusPlugIn;
using NLog;
using System;
using System.Collections.Generic;
using System.Collections.ObjectModel;
using System.Linq;
using System.Threading.Tasks;
using System.Windows;
using InventoryPlus.Services;
using static Business.Data.MasterData;
using System.Globalization;

namespace InventoryPlus.ViewModel
{
    public partial class SalesViewModel : BindableBase, IDisposable
    {
		/// <summary>
		/// Only the date part of BillDt is matched, so a time of day has no effect. When no header
		/// matches, it returns with SelectedSalesHeader null, IsEdit false and
		/// OldSelectedSalesHeader null, leaving SalesInvoice and SelectedCustomer as they were.
		/// </summary>
		public void FindSale(long BillNo, DateTime BillDt, string Type)
		{
            logger.Info("Find Sale");
			// If several headers share these keys, FirstOrDefault keeps the first one returned.
			SelectedSalesHeader = ServiceFactory.SalesService.GetSales_Header(DbQueryExpression.Where("B_No", FilterOperator.Equal, BillNo).And("B_Dt", FilterOperator.Equal, BillDt.Date).And("Type", FilterOperator.Equal, Type).And("Tenant_Id",FilterOperator.Equal,CacheService.CurrentUser.Tenant_Id)).FirstOrDefault();
			IsEdit = false;
			OldSelectedSalesHeader = null;
            long priceId = 0;
			if (SelectedSalesHeader == null)
			{
                logger.Info("Find Sale done");
                return;
			}
            OldSelectedSalesHeader = null;
            // The snapshot is taken here, before payment rows are padded or Price_Id is written
            // back below.
            OldSelectedSalesHeader = SelectedSalesHeader.DeepClone();
            if (PaymentModeButtonColl == null)
				PaymentModeQuickLinkButtonRefresh();
			// Falls back to DefaultPriceId when the header has no Price_Id; the value is set on
			// every line and written back to the header after the loop.
			priceId = SelectedSalesHeader.Price_Id.GetValueOrDefault(DefaultPriceId);
            var savedLines =ServiceFactory.SalesService.GetSales_Ledger(DbQueryExpression.Where("B_No", FilterOperator.Equal, BillNo).And("B_Dt", FilterOperator.Equal, BillDt.Date).And("Type", FilterOperator.Equal, Type).And("Sales_Id", FilterOperator.Equal, SelectedSalesHeader.Id).And("Tenant_Id", FilterOperator.Equal, CacheService.CurrentUser.Tenant_Id)).ToList();
			if (savedLines.Count > 0)
				SalesInvoice = new ObservableCollection<Sales_Ledger>(savedLines);
			else
				SalesInvoice = new ObservableCollection<Sales_Ledger>();
			IsEdit = true;

            // A positive Account_Id loads the customer master by that id, clones it and maps it
            // with Tranasactor_Id. Otherwise the customer is looked up by Tranasactor_Id in the
            // customer master view model's list, giving null if it is absent.
            if (SelectedSalesHeader.Account_Id.GetValueOrDefault() > 0)
			{
				var customerMaster = ServiceFactory.BusinessData.GetCustomerMasterById(SelectedSalesHeader.Account_Id.GetValueOrDefault());
				if (customerMaster != null)
				{
					SelectedCustomer = MasterData.CloneCustomerObject(customerMaster);
					MasterData.MapCustomerFromAccT(SelectedCustomer, SelectedSalesHeader.Tranasactor_Id.GetValueOrDefault());
                }
			}
			else
				SelectedCustomer = ViewModelFactory.GetCustomerMasterViewModel().CustomerColl.Where(s => s.Id == SelectedSalesHeader.Tranasactor_Id.GetValueOrDefault()).FirstOrDefault();
            
			SelectedSalesHeader.Sales_Payment = ServiceFactory.SalesService.GetSales_Payment(DbQueryExpression.Where("B_No", FilterOperator.Equal, BillNo).And("B_Dt", FilterOperator.Equal, BillDt.Date).And("Type", FilterOperator.Equal, Type).And("Sales_Id", FilterOperator.Equal, SelectedSalesHeader.Id).And("Tenant_Id", FilterOperator.Equal, CacheService.CurrentUser.Tenant_Id)).ToList();

			PaymentType = PAYMENT_TYPE.CASH;
			// A null customer also takes this branch, since a null Id is never equal to
			// ACC_ID.VALUE.Id. Every payment mode without a saved row gets an empty Sales_payment.
			if (SelectedCustomer?.Id != ACC_ID.VALUE.Id)
			{
				var paymentModeIds = ServiceFactory.MasterData.GetPaymentModes(false).Select(s => s.Id);
				var paidModeIds = SelectedSalesHeader.Sales_Payment.Select(s => s.Pay_Mode_Id);
				foreach (var id in paymentModeIds.Except(paidModeIds))
				{
					SelectedSalesHeader.Sales_Payment.Add(new Sales_payment { Pay_Mode_Id = id });
				}
				SelectCreditTransactionAccount(false);
				// The type becomes CREDIT only when the saved amounts add up exactly to Net_Amt.
				// For example, Net_Amt 1000 with rows of 600 and 400 gives CREDIT, while rows
				// totalling 700 stay CASH.
				if (SelectedSalesHeader.Sales_Payment.Sum(s => s.Amount ?? 0) == SelectedSalesHeader.Net_Amt)
				{
					PaymentType = PAYMENT_TYPE.CREDIT;
				}
			}
			else
			{
				PaymentType = PAYMENT_TYPE.CREDIT;
				// In this branch the type is CREDIT from the start, and the cheque mode is left
				// out of the padding.
				var paymentModeIds = ServiceFactory.MasterData.GetPaymentModes(false).Where(s => s.Id != ACC_ID.CHEQUE).Select(s => s.Id);
				foreach (var id in paymentModeIds.Except(SelectedSalesHeader.Sales_Payment.Select(s => s.Pay_Mode_Id)))
				{
					SelectedSalesHeader.Sales_Payment.Add(new Sales_payment { Pay_Mode_Id = id });
				}
				SelectCashAccount();
			}
			if (PaymentType == PAYMENT_TYPE.CREDIT)
			{
				ConfigCashAccount(false);
			}
            else
            {
                if (SelectedSalesHeader.Sales_Payment != null )
                {
                    if (SelectedSalesHeader.Sales_Payment.Count > 0)
                    {
                        // A positive total of Amount minus Cash_Recd selects the credit
                        // transaction account again. For example, 500 billed against 300 received
                        // leaves 200.
                        if (SelectedSalesHeader.Sales_Payment.Sum(s => (s.Amount ?? 0) - (s.Cash_Recd ?? 0)) > 0)
                        {
                            SelectCreditTransactionAccount(false);
                        }
                    }
                }
            }

            // Items are fetched in one call for the distinct Item_Ids, so the loop below only
            // filters this collection.
            var itemColl = ServiceFactory.ItemData.GetItemByIds(SalesInvoice.Select(s=>s.Item_Id).Distinct());
            // Parallel.ForEach returns only after every line is processed, so CalcualteTotalAmount
            // sees finished lines.
            Parallel.ForEach(SalesInvoice,(itm) =>
            {
                itm.Price_Id =priceId;
                itm.Item = itemColl.Where(s=>s.Id==itm.Item_Id).FirstOrDefault();
                if (itm.Item != null)
                {
                    // The item was matched by the saved Item_Id above; Item_Id is then reset from
                    // Item_Ref_ID, and the rate lookup uses the new id.
                    itm.Item_Id = ItemHelper.GetItemIdForProductKey(itm.Item_Ref_ID);
                    itm.Item_ItemMaster_Rates1 = ItemHelper.GetItemRates(itm.Item_Id).Where(s => s.Price_Id ==itm.Price_Id).FirstOrDefault();
                    if (itm.Item_Master_Units != null)
                        itm.Item_Master_Units.Clear();
                    itm.Item_Master_Units=itm.Item.Item_Master_Units.DeepClone();
                    // If the cloned units are missing or none has the line's Item_Ref_ID as Id,
                    // the list is replaced by one base unit with Conversion 1, Qty 1 and the
                    // item's MRP. Otherwise, if no unit has the item's own UOM_Id, that base unit
                    // is inserted at the front.
                    if (itm.Item_Master_Units==null || itm.Item_Master_Units.Count(s=>s.Id==itm.Item_Ref_ID)==0)
                    {
                        var unitColl = new List<Item_uom>()
                        {
                             new Item_uom {
                                 Id =itm.Item_Ref_ID,
                                 Item_Ref_Id=itm.Item_Ref_ID,
                                 Conversion = 1,
                                 Qty = 1,
                                 MRP = ItemHelper.FindMRP(itm.Item),
                             }

                        };
                        itm.Item_Master_Units= unitColl;
                    }
                    else if(itm.Item_Master_Units.Count(s => s.UOM_Id == itm.Item.UOM_Id) == 0)
					{
						itm.Item_Master_Units.Insert(0,new Item_uom
						{
							Id = itm.Item_Ref_ID,
							Item_Ref_Id = itm.Item_Ref_ID,
							Conversion = 1,
							Qty = 1,
							MRP = ItemHelper.FindMRP(itm.Item),
						});
					}
                    foreach (var uom in itm.Item_Master_Units.ToList())
                    {
                        // The name comes from the unit types by UOM_Id, or is empty when no unit
                        // type matches.
                        uom.UOM_Name = ServiceFactory.Inventory.GetUnitType(false).Where(s => s.Id == uom.UOM_Id).Select(s => s.Name).DefaultIfEmpty("").FirstOrDefault();
                    }
                    
                }
				
				itm.Item_Ref_ID = itm.Item_Ref_ID;
                itm.Rate = Calculations.RoundOffManualRateAmount(itm.Rate);
                // Purchase_Rate is zeroed when the header's Special starts with "1" or its
                // Account_Id equals the VCH_TYPE.PURCHASE_INVOICE value.
                if (SelectedSalesHeader.Special?.StartsWith("1")==true || SelectedSalesHeader.Account_Id==(long)VCH_TYPE.PURCHASE_INVOICE)
                {
                    itm.Purchase_Rate = 0;
                }

                CalculateItemAmount(itm);

			});
			CalcualteTotalAmount();
			SelectedSalesHeader.Price_Id = priceId;
            if (SelectedSalesHeader.Type == VOUCHER_TYPE.SALES_INVOICE)
            {
                // Service lines are those whose Special begins with SERVICE_TYPE.SERVICE; their
                // ledger Ids go into a single In filter.
                var itemIds = SalesInvoice.Where(s=>s.Special != null && s.Special?.Length > 0 && s.Special?[0] == SERVICE_TYPE.SERVICE)
				                  .Select(s => s.Id).ToArray();
                if (itemIds.Length>0)
                {
                    // Result blocks the calling thread until the asynchronous schedule query
                    // completes.
                    var ServiceItemColl = ServiceFactory.QueryShopService.GetServiceScheduleAsync(DbQueryExpression.Where("B_No", FilterOperator.Equal, BillNo)
										.And("B_Dt", FilterOperator.Equal, BillDt.Date)
										.And("Sales_Id", FilterOperator.Equal, SelectedSalesHeader.Id)
										.And("Item_Ledger_Id", FilterOperator.Equal, 0)
                                        .And("Sales_ledger_id",FilterOperator.In,itemIds)
										.And("Tenant_Id", FilterOperator.Equal, CacheService.CurrentUser.Tenant_Id)).Result;
                    if (ServiceItemColl != null && ServiceItemColl.Count() > 0)
                    {
                        foreach (var serviceItm in ServiceItemColl)
                        {
                            // A schedule is attached only to the line whose Id matches its
                            // Sales_ledger_id and whose current schedule has Sales_ledger_id 0.
                            var itm = SalesInvoice.FirstOrDefault(s => s.Id == serviceItm.Sales_ledger_id && s.Service_Schedule.Sales_ledger_id == 0);
                            if (itm != null)
                            {
                                itm.Service_Schedule=serviceItm;
                            }
                        }
                    }
                }
            }
            
			// Both messages go out only after lines, totals and schedules are in place.
			Messenger.Default.Send(this,MessageTokens.InvoiceLoadMessage);
			Messenger.Default.Send(this,MessageTokens.ReCalculateCreditAmount);
			if (String.IsNullOrEmpty(SelectedSalesHeader.SaleOrderBillIds) == false)
			{
				// Lowercasing first matters because ToTitleCase leaves all-uppercase words
				// unchanged. This way each word starts with a capital and the rest is lowercase.
				SelectedSalesHeader.OrderSourceBillMsg = CultureInfo.CurrentCulture.TextInfo.ToTitleCase($"Open Order Bill Nos: {CultureInfo.CurrentCulture.TextInfo.ToLower(SelectedSalesHeader.SaleOrderBillIds)}");
			}
			IsEdit = true;
			if (OldSelectedSalesHeader != null && OldSelectedSalesHeader.Sales_Invoice != null)
            {
                OldSelectedSalesHeader.Sales_Invoice.Clear();
            }
			// The snapshot's lines come from a DeepClone of SalesInvoice taken after the per-line
			// adjustments, while the header snapshot itself was taken before them.
			OldSelectedSalesHeader.Sales_Invoice = SalesInvoice.DeepClone().ToList<Sales_invoice>();
            logger.Info("Find Sale done");
		}
	}    
}
