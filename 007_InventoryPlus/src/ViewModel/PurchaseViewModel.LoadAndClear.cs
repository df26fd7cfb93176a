/*
 * Loads a stored purchase transaction into the view model, resets it to a blank transaction,
 * refreshes supporting data and queues new line items. loadPurchase re-reads the header and its
 * lines, filtering by the current company, division, transaction id and PurchaseType. It then
 * deep-copies both into OldSelectedPurchaseHeader and OldPurchaseInvoice. ClearScreen replaces
 * both the current state and the old state with empty objects. Refresh runs four background tasks
 * and raises the item bindings only after all of them finish.
 */
using Business.Data;
using Common.Utilities;
using DevExpress.Spreadsheet;
using InventoryPlus.Library;
using InventoryPlus.Service;
using InventoryPlus.View;
using ModelBase;
using NLog;
using System;
using System.Collections.Concurrent;
using System.Collections.ObjectModel;
using System.Linq;
using System.Threading.Tasks;

namespace InventoryPlus.ViewModel
{
    public partial class PurchaseViewModel : DevExpress.Mvvm.BindableBase
    {
        public void loadPurchase()
        {
            logger.Debug("LoadPurchase Entering");
            IsNew = false;
            if (SelectedPurchaseHeader != null)
            {
                //Get Hdr object
                IsNew = SelectedPurchaseHeader.transaction_id == 0;

                // Single quotes in PurchaseType are doubled so the value stays inside its string
                // literal in the filter. If no row matches, the header becomes null and the else
                // branch runs.
                SelectedPurchaseHeader = RepositoryServiceRouter.Instance
                    .GetPurchase_header($"Company_id = {Library.Utility.Instance.CompanyId} and IS_DELETED=0 and Division_id = {Library.Utility.Instance.Division_id} and transaction_id={SelectedPurchaseHeader.transaction_id} and transaction_type='{PurchaseType?.Replace("'", "''")}'").FirstOrDefault();
                //Get line items for PR AND PRE
                if (SelectedPurchaseHeader != null)
                {
                    PurchaseInvoice = RepositoryServiceRouter.Instance
                      .GetPurchase_invoice($"Company_id = {Library.Utility.Instance.CompanyId} and IS_DELETED=0 and Division_id = {Library.Utility.Instance.Division_id} and transaction_id = {SelectedPurchaseHeader.transaction_id} and transaction_type = '{PurchaseType?.Replace("'", "''")}'")
                      .ToObservableCollection();

                    // A null TAX_AMT gives Tax 0. TaxId is looked up from the same raw amount.
                    PurchaseInvoice.ForEach(s =>
                    {
                        s.Tax = s.TAX_AMT ?? 0;
                        s.TaxId = Library.Utility.Instance.GetTaxIdByTaxAmt(s.TAX_AMT);
                    });

                    // Raised after the tax values are set, so the bound totals read the loaded
                    // lines.
                    RaisePropertyChanged("TotalAmount");
                    RaisePropertyChanged("TotalTax");
                    // Items are fetched in one call for the distinct ITEM_ID values rather than
                    // once per line.
                    var itemColl = RepositoryServiceRouter.Instance.GetItemByIds(PurchaseInvoice.Select(s => s.ITEM_ID).Distinct());
                    var invoiceLocId = SelectedPurchaseHeader.location_id;
                    // Each iteration writes only its own line, so the lines can be filled
                    // concurrently.
                    Parallel.ForEach(PurchaseInvoice, itm =>
                    {
                        // Lines are matched to items by name, not by ITEM_ID. A line with no
                        // matching name gets a null ItemObj.
                        itm.ItemObj = itemColl.Where(s => s.ItemName == itm.Item_name).FirstOrDefault();
                    });
                    // A missing (zero) location falls back to DefaultPriceId.
                    if (invoiceLocId == 0) { invoiceLocId = DefaultPriceId; }
                    // For example, a stored location_id of 0 with DefaultPriceId 3 ends as 3.
                    SelectedPurchaseHeader.location_id = invoiceLocId;
                }
                else
                {
                    //Check SDP
                    RepositoryServiceRouter.Instance.CheckExistsSDP(PurchaseInvoice);
                }
                // selectedLocation is also the location given to lines added by
                // AddNewPurchaseInvoice.
                selectedLocation = 1;
                RaisePropertyChanged("selectedLocation");
                if (OldPurchaseInvoice != null)
                    RepositoryServiceRouter.Instance.CheckExistsSDP(OldPurchaseInvoice);
                if (OldPurchaseInvoice != null) // To check SDP in edit mode
                    RepositoryServiceRouter.Instance.CheckExistsSDP(OldPurchaseInvoice);
                // Deep copies are taken after all adjustments above, so later edits to the current
                // objects leave the snapshots unchanged.
                OldSelectedPurchaseHeader = SelectedPurchaseHeader.DeepClone();
                OldPurchaseInvoice = PurchaseInvoice.DeepClone();
            }
            else
            {
                logger.Debug("LoadPurchase No Data in SelectedPurchaseHeader");
            }
            logger.Debug("LoadPurchase Leaving");
        }

        public void ClearScreen()
        {
            // The blank header takes its type, location and company from the current settings, so
            // new lines and later saves start from them.
            SelectedPurchaseHeader = new Purchase_header
            {
                login_date = InventoryPlus.Library.Utility.Instance.LoginDate,
                remark = "",
                reference = "",
                salesman_id = Convert.ToInt64(Library.Utility.Instance.CurrentIdentity),
                transaction_type = PurchaseType,
                location_id = DefaultPriceId,
                company_id = Library.Utility.Instance.CompanyId,
            };

            PurchaseInvoice = new ObservableCollection<Purchase_invoice>();
            RepositoryServiceRouter.Instance.CheckExistsSDP(PurchaseInvoice);
            TotalAmount = 0;
            TotalTax = 0;
            TotalDiscount = 0;

            // Old state is reset to empty objects rather than null, so loadPurchase's non-null
            // checks on OldPurchaseInvoice succeed afterwards.
            OldSelectedPurchaseHeader = new Purchase_header();
            OldPurchaseInvoice = new ObservableCollection<Purchase_invoice>();
            RaisePropertyChanged("OldPurchaseInvoice");
            RaisePropertyChanged("TotalAmount");
        }

        public async void Refresh()
        {
            // The four tasks run concurrently. Only the stock retrace orders its own steps,
            // clearing the database cache before tracing.
            var sdpCheck = Task.Factory.StartNew(() => RepositoryServiceRouter.Instance.CheckExistsSDP(PurchaseInvoice));
            var stockRetrace = Task.Factory.StartNew(() =>
            {
                DatabaseProvider.ClearDatabaseCache();
                new InventoryCalculation().TraceTransaction(1);
            });

            var layoutBuild = Task.Factory.StartNew(() => { BuildReportLayoutAsync(); });
            var customFieldsLoad = Task.Factory.StartNew(() => { LoadPurchaseCustomFields(); });
            // RefreshItemBinding runs only after all four tasks have completed.
            await Task.WhenAll(sdpCheck, stockRetrace, layoutBuild, customFieldsLoad);

            RefreshItemBinding();
        }

        public void RefreshItemBinding()
        {
            RaisePropertyChanged("ItemList");
            RaisePropertyChanged("ItemCostDateTable");
        }


        public async Task BuildReportLayoutAsync()
        {
        }

        public void LoadPurchaseCustomFields()
        {
            // The same master list is read twice and filtered with different argument pairs, one
            // for header fields and one for detail fields.
            CustomfieldPurchaseHeaderColl = ServiceFactory.MasterData.GetCustomFieldMaster(false).Filter(1, 22);
            CustomfieldPurchaseDetailsColl = ServiceFactory.MasterData.GetCustomFieldMaster(false).Filter(23, 27);
        }

        public void AddNewPurchaseInvoice(string PurchaseType)
        {
            // New lines go to pendingInvoices, not PurchaseInvoice, and take the current
            // selectedLocation.
            pendingInvoices.Add(new Purchase_invoice
            {
                Division_id = 0,
                transaction_type = PurchaseType,
                Tax = 0,
                location_id = selectedLocation,
                company_id = Library.Utility.Instance.CompanyId,
            });
            // Uses the parameter, which hides the PurchaseType property of the same name.
            SelectedPurchaseHeader.transaction_type = PurchaseType;
            RaisePropertyChanged("RemarkReadOnly");
            SelectedPurchaseHeader.salesman_id = Convert.ToInt64(Library.Utility.Instance.CurrentIdentity);
            SelectedPurchaseHeader.login_id = Convert.ToInt64(Library.Utility.Instance.CurrentIdentity);
        }
    }
}
