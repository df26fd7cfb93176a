/*
 * Backs the sales screen's payment-mode buttons, invoice templates, printers and locations, and
 * loads or reshapes the invoice lines held in SalesInvoice. InitializeSalesAsync acts only while
 * SalesInvoice holds exactly one row. For a header whose estimation status is not Still, it
 * fetches the customer and SelectCustomerAsync rebuilds the invoice from the estimation lines,
 * keeping the earlier debit and credit totals as two closing rows. ConvertSalesToSalesReturn
 * recosts each line from stock, drops zero-amount lines and retargets SelectedSalesHeader as a
 * sales return. The methods share SalesInvoice, SelectedSalesHeader and PaymentModeButtonColl.
 */
using Business.Data;
using Common.Utilities;
using DevExpress.Mvvm.POCO;
using InventoryPlus.Library;
using InventoryPlus.Service;
using LocalResources;
using Newtonsoft.Json;
using System;
using System.Collections.Generic;
using System.Collections.ObjectModel;
using System.Data.SqlClient;
using System.Linq;
using System.Net.Http;
using System.Security.Cryptography;
using System.Threading.Tasks;
using System.Windows;

namespace InventoryPlus.ViewModel
{
    public partial class SalesViewModel : DevExpress.Mvvm.BindableBase, IDisposable
    {
        public Payment_mode SelectedPaymentModeButton
        {
            get { return cardPaymentMode; }
            set
            {
                cardPaymentMode = value;
                RaisePropertyChanged("SelectedPaymentModeButton");
            }
        }

        public ObservableCollection<Payment_mode> PaymentModeButtonColl
        {
            get { return otherPaymentModes; }
            set
            {
                otherPaymentModes = value;
                RaisePropertyChanged("PaymentModeButtonColl");
            }
        }

        public ObservableCollection<Reports_Info> InvoiceTemplateColl
        {
            get { return invoiceTemplates; }
            set
            {
                invoiceTemplates = value;
                RaisePropertyChanged("InvoiceTemplateColl");
            }
        }

        /// <summary>
        /// Has no setter and raises no change notice, so the list is read from Utility on each get.
        /// </summary>
        public List<string> PrinterColl
        {
            get { return Utility.Instance.RegisteredNames; }
        }

        /// <summary>
        /// Each read queries master data again and returns a new collection.
        /// </summary>
        public ObservableCollection<Locations> LocationsColl
        {
            get
            {
                return ServiceFactory.MasterData.GetLocations(false).ToObservableCollection();
            }
        }

        public long selectedLocation
        {
            get { return pendingLedgerId; }
            set
            {
                // Zero is stored as 1, so setting 0 reads back 1. Any other value is kept as
                // given.
                pendingLedgerId = value != 0 ? value : 1;

                RaisePropertyChanged("");
            }
        }

        private async Task SelectCustomerAsync(Heads customer)
        {
            var result = await this.GetPhysicalSalesItemStockFromEstimation(SelectedSalesHeader.id);
            var stockColl = await GetPhysicalSalesItemStock_new(customer);

            foreach (var item in result)
            {
                // Estimation history is uploaded for each estimation line, but only when
                // SetEstimation_history returns something.
                var uploadEsthist = SetEstimation_history(item, item.headId, customer.id);

                if (uploadEsthist != null)
                    ServiceFactory.WcfClient.UploadEstimationHistory(Bini.SelectItems(uploadEsthist));
            }

            // Both totals are taken before Clear empties the invoice. They are re-added as the two
            // closing rows after the item lines.
            decimal debitTotal = SalesInvoice.Where(s => s.EntryType == EntryType.Debit).Sum(s => s.DebitAmnt);
            decimal creditTotal = SalesInvoice.Where(s => s.EntryType == EntryType.Credit).Sum(s => s.CreditAmnt);

            SalesInvoice.Clear();

            foreach (var inv in result)
            {
                var stockItem = stockColl.Where(n => n.Item_id == inv.Item_id).FirstOrDefault();

                // An estimation line with no matching stock item is left out. Numbering stays
                // gapless because Count only grows for added lines.
                if (stockItem == null)
                    continue;

                Sales_Ledger line = new Sales_Ledger();
                // Serial_no and id both come from Count + 1, so lines are numbered 1, 2, 3 in the
                // order they are added.
                line.Serial_no = SalesInvoice.Count + 1;
                line.EntryType = EntryType.Debit;
                line.Deleted = DeletedType.No;
                line.Item_id = inv.Item_id;
                line.Quantity = inv.Quantity;
                line.Godown_id = inv.Godown_id;
                line.Rack_id = inv.Rack_id;
                line.Batch = inv.Batch;
                line.Batch_nano_id = inv.nano_id;
                line.Tax_id = inv.Tax_id;
                line.Tax_percent = inv.Tax_percent;
                line.Tax_amnt = inv.Tax_amnt;

                line.itemTransId = inv.id;
                // estq and Bill_qty both start at the estimation quantity.
                line.estq = inv.Quantity;
                line.Bill_qty = inv.Quantity;

                line.Discount = inv.Discount;
                line.RackStockQty = 0;
                line.MRP = inv.MRP;

                line.id = SalesInvoice.Count + 1;
                line.Unit_id = inv.Unit_id;
                line.Unit_conversion = inv.Unit_conversion;
                line.Stock_conversion = inv.Stock_conversion;

                line.itemStock = stockItem.Stock;
                line.CostRate = stockItem.SalesRate;
                line.AddlDiscount = inv.AddlDiscount;

                SalesInvoice.Add(line);
            }

            // With three item lines, the debit total row gets serial 4 and the credit total row
            // gets serial 5.
            SalesInvoice.Add(new Sales_Ledger() { Serial_no = SalesInvoice.Count + 1, EntryType = EntryType.Debit, DebitAmnt = debitTotal, Deleted = DeletedType.No });
            SalesInvoice.Add(new Sales_Ledger() { Serial_no = SalesInvoice.Count + 1, EntryType = EntryType.Credit, CreditAmnt = creditTotal, Come_from_area = (long)EntryType.Debit, Deleted = DeletedType.No });

            // Totals are recalculated first, then temporary rack stock is read into the rebuilt
            // invoice.
            CalcualteTotalAmount();

            DataBaseHelper.GetTempRackStockForEstimation(SelectedSalesHeader.id, SalesInvoice);
        }

        public async Task InitializeSalesAsync()
        {
            // Returns at once unless the invoice holds exactly one row.
            if (SalesInvoice.Count != 1)
                return;

            // Estimations in the Still status keep their lines and only get rack stock loaded.
            if (SelectedSalesHeader.EstimationStatus != (int)EstimationStatus.Still)
            {
                var customer = await ServiceFactory.WcfClient.GetHeadsByIdAsync(SelectedSalesHeader.Cust_Id);

                await SelectCustomerAsync(customer);
            }
            else
                DataBaseHelper.GetTempRackStockForEstimation(SelectedSalesHeader.id, SalesInvoice);
        }

        public async Task onLoadOthersAsync()
        {
            List<Task> tasks = new List<Task>();

            // The MRP and discount lookup and the tray fetch run at the same time. trays.Result
            // rethrows if the fetch failed, and WhenAll then rethrows as well.
            tasks.Add(DataBaseHelper.GetMultipleMRPAndMaximumDiscount(SalesInvoice));

            tasks.Add(ServiceFactory.WcfClient.GetTrays().ContinueWith((trays) =>
                    ServiceFactory.DataManager.UpdateMasterCollection(Bini.SelectItems(trays.Result))));

            await Task.WhenAll(tasks);
        }

        public void PaymentModeQuickLinkButtonRefresh()
        {
            // For a non-cash payment type, every mode except id 1 is offered. For cash, only the
            // cash modes are offered.
            if (PaymentType != Business.Data.PaymentMethod.Cash.ToString())
            {
                PaymentModeButtonColl = ServiceFactory.MasterData.GetPaymentModes(false).Where(s=>s.id != 1).ToObservableCollection();
            }
            else
            {
                PaymentModeButtonColl = ServiceFactory.MasterData.GetPaymentModes(false).Where(s => s.is_cash_mode).ToObservableCollection();
            }


            // The lowest-id cash mode becomes the cash button. The fallback looks for id 1, which
            // the non-cash list excludes, so there it yields null.
            if (PaymentModeButtonColl.Count(s => s.is_cash_mode) > 0)
            {
                CashPaymentModeButton = PaymentModeButtonColl.Where(s => s.is_cash_mode).OrderBy(s => s.id).FirstOrDefault();
            }
            else
            {
                CashPaymentModeButton = PaymentModeButtonColl.Where(s => s.id == 1).FirstOrDefault();
            }

            RaisePropertyChanged("CashPaymentModeButton");
        }

        public void ConvertSalesToSalesReturn()
        {
            foreach (var item in SalesInvoice)
            {
                // Takes the first cost rate from matching nonzero stock for the same item, godown,
                // batch and company. FirstOrDefault gives 0 when nothing matches, so that line's
                // Cost_amount becomes 0.
                decimal CostRate = RepositoryServiceRouter.Instance.QueryDecimalValue(string.Concat(new string[]
                {
                    "Select Top 1 Cost_rate From ", InvPlusDbHelper.Instance.TablePrefix,
                    "Stock Where Item_id = ", item.Item_id.ToString(),
                    " And Godown_id = ", item.Godown_id.ToString(),
                    " And net_stock != 0", InvPlusDbHelper.Instance.StockCondition,
                    " And isnull(Unit,0) = 0", InvPlusDbHelper.Instance.StockCondition,
                    " And Batch = ", ItemCodeFormatter.ToSqlValue(item.Batch),
                    " And Company_id = ", ViewModelFactory.CompanyId.ToString()
                })).FirstOrDefault();

                // For example, a net_amount of 2 and a cost rate of 50 give a Cost_amount of 100.
                item.Cost_amount = item.net_amount * CostRate;
            }
            // Lines with zero net_amount are removed by assigning a new filtered collection to
            // SalesInvoice.
            SalesInvoice = SalesInvoice.Where(s => s.net_amount != 0M).ToObservableCollection();

            SalesInvoice.ForEach(ApplyLedgerFields);

            SelectedSalesHeader.Date = Utility.Instance.LoginDate;
            SelectedSalesHeader.SalesType = "SalesReturn";
            SelectedSalesHeader.AgainstForm = "";

            // A Cash sales type posts to the cash account. Any other type posts to the sales
            // ledger.
            if (SalesType == "Cash")
                SelectedSalesHeader.Cust_Id = DefaultSettings.CashAccountId;
            else
                SelectedSalesHeader.Cust_Id = DefaultSettings.SalesLedgerId;

            foreach (var item in SalesInvoice)
            {
                // Narration holds a hash of the header id, invoice number and line fields. It is
                // set before CalculateItemAmount recomputes the line.
                item.Narration = Utility.Instance.ComputeBillHash(SelectedSalesHeader.id.ToString(), Convert.ToString(SelectedSalesHeader.InvoiceNo), item.Batch, item.Unit.ToString(), item.Expire, item.Quantity, item.Item_id);
                CalculateItemAmount(item);
            }
            CalcualteTotalAmount();

            IsEdit = false;
        }

        public void RefreshItemSearchColl()
        {
            RaisePropertyChanged("ItemSearchColl");
            RaisePropertyChanged("ItemSearchColl");
        }

        public void RefreshInfoCustomer(bool selectCashAccountAsDefault = true, bool refreshCustomers = false)
        {
            if (selectCashAccountAsDefault)
            {
                // The cash account is selected only when the customer master has at least one
                // customer. Payment buttons are built first if they have not been loaded yet.
                var customerCount = ViewModelFactory.GetCustomerMasterViewModel().CustomerColl.Count();

                if (customerCount > 0)
                {
                    if (PaymentModeButtonColl == null)
                        PaymentModeQuickLinkButtonRefresh();

                    SelectCashAccount();
                    RaisePropertyChanged("SelectedCustomer");
                }
            }

            // This notice is raised whatever the arguments are.
            RaisePropertyChanged("SelectedCustomerBillwiseColl");
        }

        public string GetEstimationRefNoFromLocation(string locId)
        {
            long locationId;
            // A locId that does not parse as a number returns null without running a query.
            if (!long.TryParse(locId, out locationId))
                return null;

            // Returns the first Serial, as text, of the non-deleted estimation headers for this
            // location and company. Returns null when there are none.
            string query = $" select Serial from {InvPlusDbHelper.Instance.TablePrefix}Estimation_header where isnull(Deleted,0) = 0 And location_id = {locationId} And Company_id = {ViewModelFactory.CompanyId}";

            return RepositoryServiceRouter.Instance.GetEstimation_header(query).Select(s=> s.Serial.ToString()).FirstOrDefault();
        }
    }
}
