/*
 * Switches a sale between cash and account payment. The cash path sets the payment type, may fill
 * in a missing customer, then selects the cash payment mode button. The account path sets the
 * type, refreshes the quick-link buttons, may clear paid and received amounts, and recalculates
 * totals.
 */
using Business.Data;
using DevExpress.Mvvm;
using System;
using System.Linq;

namespace InventoryPlus.ViewModel
{
    public partial class SalesViewModel : BindableBase, IDisposable
    {
        public void ConfigCashAccount(bool IsOverrideHeads)
        {
            PaymentType = "Cash";

            // A customer is only filled in when overriding is requested and none is chosen, so an
            // existing selection is kept.
            if (IsOverrideHeads && SelectedCustomer == null)
            {
                var _CustID = DefaultSettings?.DefCustHeadId;
                if (_CustID == null)
                {
                    // With no default customer head, picks the customer whose Head_id equals the
                    // lowest Payment_mode_id among the payment mode buttons; no customer is chosen
                    // if the collection is empty or null.
                    var _ModeID = PaymentModeButtonColl?.OrderBy(o => o.Payment_mode_id).FirstOrDefault()?.Payment_mode_id;
                    SelectedCustomer = ViewModelFactory.GetCustomerMasterViewModel().CustomerColl
                        .Where(s => s.Head_id == _ModeID)
                        .FirstOrDefault();
                }
                else
                {
                    long CustID = _CustID.GetValueOrDefault();
                    // A positive Head_id on the current sales header wins over the default; for
                    // example, default 5 and header 12 gives 12.
                    if ((SelectedSalesHeader?.Head_id ?? 0) > 0)
                    {
                        CustID = SelectedSalesHeader.Head_id;
                    }

                    SelectedCustomer = ViewModelFactory.GetCustomerMasterViewModel().CustomerColl.Where(s => s.Head_id == CustID).FirstOrDefault();
                }
            }

            if (PaymentModeButtonColl != null)
            {
                SelectedPaymentModeButton = CashPaymentModeButton;
            }
        }
        public void SelectCreditTransactionAccount(bool ResetPaidANDReceivedAmount = true)
        {

            PaymentType = "Account";
            PaymentModeQuickLinkButtonRefresh();

            // Received and paid amounts on every payment of the header are zeroed before totals
            // are recalculated.
            if (ResetPaidANDReceivedAmount)
            {
                SelectedSalesHeader?.GetSalesPayment().ForEach(s => 
                { 
                    s.ReceivedAmt = 0;
                    s.PaidAmt = 0;
                });
            }

            CalcualteTotalAmount();
        }
    }
}
