/*
 * Loads the sales screen's master data into this view model's collections. Invoice templates are
 * fetched on a background thread. Brokers and discount coupons come from the business master data
 * set, and bank ledger head IDs come from accounting. The first coupon whose name contains a fixed
 * phrase is stored in couponforCash. Any exception is logged and rethrown to the caller.
 */
namespace InventoryPlus.ViewModel {
    using System;
    using System.Linq;
    using System.Collections.Generic;
    using System.Diagnostics;
    using System.Threading.Tasks;
    using System.Windows;
    using System.Windows.Controls;
    using System.Windows.Documents;
    using System.Windows.Media.Animation;

    using DevExpress.Mvvm;
    using DevExpress.Mvvm.POCO;
    using DevExpress.Mvvm.ModuleInjection;
    using DevExpress.Mvvm.UI.Interactivity;
    using DevExpress.Mvvm.Xpf;
    using DevExpress.Mvvm.ViewModel;

    using global::LocalResources;
    using Common.Utilities;
    using Business.Data;
    using Configuration = InventoryPlus.Properties.Settings;
    using InventoryPlus.Service;
    using NLog;
    using InventoryPlus.Library;
    using DevExpress.Xpo;
    using DevExpress.Xpf.Core;
    using DevExpress.Data.Filtering;
    using System.ComponentModel.Design;
    using DevExpress.Data.Async;
    using System.Diagnostics.CodeAnalysis;
    using System.Configuration;
    using System.Runtime.CompilerServices;
    using Newtonsoft.Json;
    using DevExpress.XtraEditors;
    using DevExpress.DataProcessing;
    using DevExpress.Xpf.Printing;
    using DevExpress.XtraPrinting;
    using System.Windows.Threading;

    public partial class SalesViewModel : BindableBase, IDisposable {
        private async Task GetMasterDataAsync () {
            try
            {
                logger.Trace("Loading Sales Master Data Start.");
                // Task.Run moves template retrieval off the calling thread. The result is
                // converted to an observable collection before being awaited and assigned.
                InvoiceTemplateColl = await Task.Run(() => InventoryPlus.Library.Utility.Instance.GetInvoiceTemplates(false).ToObservableCollection());
                var businessMasterData = await Service.ServiceFactory.BusinessData.GetBusinessMasterDataSetAsync(false);

                BrokerColl = businessMasterData.Brokers.ToList();

                 // A null coupon set becomes an empty list, so the filtering below runs on an
                 // empty sequence instead of null.
                 DiscountColl = businessMasterData.Discount_Coupon == null ? new List<Discount_Coupon>() : businessMasterData.Discount_Coupon.ToList();
                if(DiscountColl!=null)
                {
                    // DefaultIfEmpty("") makes couponforCash an empty string when no coupon name
                    // contains the phrase. For example, coupons named only A and B yield "".
                    couponforCash = DiscountColl.Where(s=>s.Discount_Coupon_Name.Contains("شرایط مشتری")).Select(s=>s.Discount_Coupon_Name).DefaultIfEmpty("").FirstOrDefault();
                }
                else
                {
                    DiscountColl = new List<Discount_Coupon>();
                }
                 // Only each bank account's Head_ID is kept. This call is synchronous and runs
                 // after the awaits above complete.
                 BankLedgerColl = ServiceFactory.Accounting.GetBankAccounts(false).Select(f => f.Head_ID).ToList();
                if (BankLedgerColl == null) {
                    BankLedgerColl = new List<long>();
                }
                logger.Trace("Loading Sales Master Data End.");
            }
            catch (Exception ex)
            {
                logger.Error(ex);
                // A bare throw preserves the original stack trace, so the awaiting caller sees the
                // same failure that was logged.
                throw;
            }
        }
    }
}
