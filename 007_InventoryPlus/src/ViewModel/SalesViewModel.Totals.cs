/*
 * Recomputes a sale's totals from its invoice lines and header charges, rounds the net amount by
 * company settings, and keeps the payment rows in step with it. CalcualteTotalAmount drives the
 * flow: it sums the lines, builds and rounds the net amount, adjusts payments, raises change
 * notifications, rebuilds the payment summary through UpdatePaymentDescription and sends text to
 * the customer display through VFDRefresh. The shared state is SalesInvoice, SelectedSalesHeader
 * with its Sales_payments_collection, and PaymentType.
 */
using System;
using System.Collections.ObjectModel;
using System.Diagnostics;
using System.IO.Ports;
using System.Linq;
using System.Threading.Tasks;
using System.Windows;
using Business.Data;
using DevExpress.Mvvm;
using InventoryPlus.Service;
using InventoryPlusPlugIn;
using Newtonsoft.Json;
using NLog;
using LR = LocalResources.LocalizeResources;

namespace InventoryPlus.ViewModel
{
    public partial class SalesViewModel : BindableBase, IDisposable
    {

        /// <summary>
        /// SelectedSalesHeader is dereferenced without a null check, so it must be set before this
        /// runs.
        /// </summary>
        public void CalcualteTotalAmount()
        {
            logger.Trace(string.Format(StringResources.BEGIN, nameof(CalcualteTotalAmount)));

            SubTotal = SalesInvoice.Sum(s => s.Sub_total);
            Tax = SalesInvoice.Sum(s => s.Tax_amount);

            if (Global.Session.Company.EnableItemDiscount)
            {
                // With item discounts on, a line with no Discount_item (null or 0) uses
                // Discount_value per unit, and a line with a positive Discount_item uses that
                // instead. For example, 3 units with Discount_item 2 add 6.
                Discount = SalesInvoice.Where(s => (s.Discount_item ?? 0m) == 0)
                                    .Sum(s => s.Unit * s.Discount_value);
                Discount += SalesInvoice.Where(s => (s.Discount_item ?? 0m) > 0)
                                     .Sum(s => s.Unit * (s.Discount_item ?? 0m));
            }
            else
            {
                Discount = SalesInvoice.Sum(s => s.Unit * s.Discount_value);
            }

            // Gross is line amounts plus tax. A header discount or extra charge above it is reset
            // to zero, so gross 50 with Discount_amount 60 leaves 0.
            decimal grossAmount = (SalesInvoice.Sum(s => s.Amount) + Tax);
            if ((SelectedSalesHeader.Discount_amount ?? 0m) > grossAmount)
                SelectedSalesHeader.Discount_amount = 0;

            if ((SelectedSalesHeader.Extra_charge ?? 0m) > grossAmount)
                SelectedSalesHeader.Extra_charge = 0;

            // Null header charges count as zero, so gross 100 plus freight 5 minus advance 20
            // gives 85.
            decimal netAmount = grossAmount
                                + (SelectedSalesHeader.Freight_charge ?? 0m)
                                + (SelectedSalesHeader.Packing_charge ?? 0m)
                                + (SelectedSalesHeader.Other_charge ?? 0m)
                                + (SelectedSalesHeader.Service_charge ?? 0m)
                                - (SelectedSalesHeader.Discount_amount ?? 0m)
                                - (SelectedSalesHeader.Extra_charge ?? 0m)
                                - (SelectedSalesHeader.Advance_amount ?? 0m);

            // AwayFromZero sends a midpoint such as 10.125 at two places to 10.13.
            SelectedSalesHeader.Net_amount = Math.Round(netAmount, Global.Session.Company.NetRound, MidpointRounding.AwayFromZero);

            if (Global.Session.Company.RoundUpNearestHalf && Global.Session.Company.NetRound > 0)
            {
                // Multiplying by 2 and taking the ceiling rounds up to the next 0.5, for example
                // 10.13 * 2 = 20.26, ceiling 21, / 2 = 10.50. The step is a fixed half whatever
                // NetRound is.
                SelectedSalesHeader.Net_amount = Math.Ceiling((SelectedSalesHeader.Net_amount ?? 0m) * 2m) / 2m;
            }

            // Multiplying by 20 and dividing back gives a 0.05 step with ties to even, for example
            // 10.1234 * 20 = 202.468, rounded to 202, / 20 = 10.10. It runs after the half step
            // when both settings apply.
            if (Global.Session.Company.NetRound == 4 && EnableRoundNetAmountDecimalNearestQuarter)
            {
                SelectedSalesHeader.Net_amount = Math.Round((SelectedSalesHeader.Net_amount ?? 0m) * 20, MidpointRounding.ToEven) / 20;
            }

            // The round-off is taken after every rounding step, so it is the total adjustment, for
            // example 10.50 - 10.13 = 0.37. It is negative when the amount was rounded down.
            SelectedSalesHeader.Round_off = SelectedSalesHeader.Net_amount - netAmount;

            // When the chosen mode already has a payment row, and either a walk-in sale's payments
            // don't match the net amount or a new customer sale pays by wallet, the first row of
            // that mode takes the whole net amount. The first row of any other mode is set to
            // zero, and later rows are left unchanged.
            if (SelectedPaymentModeButton != null)
            {
                if (SelectedSalesHeader.Sales_payments_collection != null && SelectedSalesHeader.Sales_payments_collection.Where(s => s.Payment_id == SelectedPaymentModeButton.Id).Count() > 0)
                {
                    if ((!IsCustomerSelected && SelectedSalesHeader.Sales_payments_collection.Sum(s => s.Amount_payment ?? 0m) != SelectedSalesHeader.Net_amount)
                        || (!IsEdit && IsCustomerSelected && PaymentType == StringResources.PaymentIdWallet))
                    {
                        if (SelectedSalesHeader.Sales_payments_collection.Where(s => s.Payment_id == SelectedPaymentModeButton.Id).Count() > 0)
                        {
                            Sales_payment firstpayment = SelectedSalesHeader.Sales_payments_collection.Where(s => s.Payment_id == SelectedPaymentModeButton.Id).FirstOrDefault();
                            firstpayment.Amount_payment = SelectedSalesHeader.Net_amount;
                        }
                        if (SelectedSalesHeader.Sales_payments_collection.Where(s => s.Payment_id != SelectedPaymentModeButton.Id).Count() > 0)
                        {
                            Sales_payment payment = SelectedSalesHeader.Sales_payments_collection.Where(s => s.Payment_id != SelectedPaymentModeButton.Id).FirstOrDefault();
                            payment.Amount_payment = 0;
                        }
                    }
                }
            }

            // A wallet payment by a customer that still doesn't match the net amount falls back to
            // cash.
            if (IsCustomerSelected && PaymentType == StringResources.PaymentIdWallet)
            {
                if (SelectedSalesHeader.Sales_payments_collection != null)
                {
                    if (SelectedSalesHeader.Sales_payments_collection.Sum(s => s.Amount_payment ?? 0m) != SelectedSalesHeader.Net_amount)
                    {
                        PaymentType = StringResources.PaymentIdCash;
                    }
                }
            }

            // SelectedSalesHeader is raised so that fields bound to the header, such as
            // Net_amount, Round_off and any charge reset above, refresh too.
            RaisePropertyChanged(nameof(NetAmountString));
            RaisePropertyChanged(nameof(SubTotal));
            RaisePropertyChanged(nameof(Tax));
            RaisePropertyChanged(nameof(Discount));
            RaisePropertyChanged(nameof(PaymentType));
            RaisePropertyChanged(nameof(SelectedSalesHeader));

            UpdatePaymentDescription();

            // The first display line carries the total prefix only when the plugin is enabled. The
            // second shows the last invoice line with its amount formatted to NetRound decimals,
            // for example "N2". Any exception here is swallowed, so the totals already set stand.
            try
            {
                string prefix = LR.Total;
                if (!isPluginEnabled)
                    prefix = "";
                string firstLine = prefix + " " + NetAmountString;
                string secondLine = "";
                if (SalesInvoice.Count > 0)
                {
                    secondLine = SalesInvoice[SalesInvoice.Count - 1].Item_name + " " + Global.Session.Currency.Symbol +
                                 SalesInvoice[SalesInvoice.Count - 1].Amount.ToString("N" + Global.Session.Company.NetRound.ToString());
                }
                VFDRefresh(firstLine, secondLine);
            }
            catch
            {
            }
        }

        /// <summary>
        /// Each call starts its own task that is not awaited, so calls made in quick succession may
        /// reach the plugin in any order. When visualPlugin is null the call does nothing.
        /// </summary>
        public void VFDRefresh(string firstLine, string secondLine)
        {
            if (visualPlugin != null)
            {
                new Task(state => visualPlugin.VFDRefresh(firstLine, secondLine), nameof(VFDRefresh)).Start();
            }
        }

        /// <summary>
        /// The heading makes the text non-empty, so ", " goes before every mode, including the
        /// first. Cash rows of 30 and 30 plus a card row of 20 give the heading, then "Cash", 60,
        /// ", Card" and 20 on separate lines, ending with a newline.
        /// </summary>
        public void UpdatePaymentDescription()
        {
            PaymentTypeDescriptions = string.Empty;
            if (SelectedSalesHeader.Sales_payments_collection != null)
            {
                if (SelectedSalesHeader.Sales_payments_collection.Count(s => s.Amount_payment > 0) > 0)
                {
                    PaymentTypeDescriptions = LR.NetAmount + System.Environment.NewLine + LR.Payment;

                    // Only positive amounts are listed, one entry per payment id. Payment modes
                    // are fetched again for each id, and an id with no match gets an empty
                    // description.
                    var paidModeIds = SelectedSalesHeader.Sales_payments_collection.Where(s => s.Amount_payment > 0).Select(s => s.Payment_id).Distinct().ToList();
                    foreach (var paymentId in paidModeIds)
                    {
                        if (PaymentTypeDescriptions.Count() > 0)
                            PaymentTypeDescriptions += ", ";

                        PaymentTypeDescriptions = PaymentTypeDescriptions +
                                                    InventoryPlus.Service.ServiceFactory.MasterData.GetPaymentModes(false).Where(m => m.Id == paymentId).Select(m => m.Description).DefaultIfEmpty("").FirstOrDefault() +
                                                    System.Environment.NewLine +
                                                    SelectedSalesHeader.Sales_payments_collection.Where(s => s.Payment_id == paymentId)
                                                                                                    .Sum(s => s.Amount_payment ?? 0m);
                    }

                    PaymentTypeDescriptions += System.Environment.NewLine;

                    RaisePropertyChanged(nameof(PaymentType));
                }
            }
        }
    }
}
